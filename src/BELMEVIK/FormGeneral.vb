' Runs a Windows Forms calculator for a monthly water balance. The user enters twelve monthly P
' and ETP values in a grid bound to myDataTable, sets the capacity CDC, and chooses whether the
' first month starts with a stored reserve. ButtonCalcular_Click then fills the eight-row array
' dTabla month by month, adds six result rows and a TOTAL column, and writes everything back to
' the grid. The form fields are state shared by the handlers: bEjecutado records whether the
' result rows exist, so LimpiarResultados runs before inputs are reset or reloaded. Inputs travel
' through a three-line text file of |-separated values, and results can be sent to Excel through
' late-bound COM.
Imports System.ComponentModel
Imports System.IO

Namespace BELMEVIK
Public Class FormGeneral

    ''' <summary>
    ''' Entry point that shows the form on the message loop until it closes.
    ''' </summary>
    Public Shared Sub Main()
        System.Windows.Forms.Application.Run(New FormGeneral())
    End Sub 'Main

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()
    End Sub 'New

    ''' <summary>
    ''' Column 0 "Mes" holds the row label and columns 1 to 12 hold the months. Column 13 "TOTAL"
    ''' exists only while bEjecutado is True. Rows 0 and 1 are the inputs; rows 2 to 7 are added by
    ''' the calculation.
    ''' </summary>
    Protected myDataTable As New DataTable("MyDataTable")
    Public NumberDecimalSeparator As String 'Simbolo decimal
    ''' <summary>
    ''' Upper bound for the reserve row in the monthly balance.
    ''' </summary>
    Public CDC As Double 'Capacidad de campo
    ''' <summary>
    ''' True while the TOTAL column and result rows 2 to 7 are in the table. It keeps
    ''' ButtonCalcular_Click from adding them twice and tells LimpiarResultados there is something
    ''' to remove.
    ''' </summary>
    Public bEjecutado As Boolean 'Para saber si se ha ejecutado una vez en la misma sesión
    Public sMes() As String  'Nombres de meses
    ''' <summary>
    ''' The first index follows sApartados, rows 0 to 7. In the second index, 0 is the reserve
    ''' carried into the first month, 1 to 12 are the months in column order, and 13 is the row
    ''' total.
    ''' </summary>
    Public dTabla(7, 13) As Double
    ''' <summary>
    ''' Index into sMes of the month shown in the first data column. It is set by DesplazarMeses and
    ''' read back from saved files.
    ''' </summary>
    Public iMesInicio As Integer
    Public bSaturadoInicio As Boolean
    ''' <summary>
    ''' Reserve carried into the first month when CheckBoxSS is checked. It equals CDC times
    ''' dTantoPorCiento / 100, rounded to three decimals.
    ''' </summary>
    Public dValorAbsoluto As Double
    Public dTantoPorCiento As Double
    Public sApartados() As String
    Public Im As Double
    Public xExcel As Object
    Public objWorksheet As Object
    Public objWorkBook As Object

    Private Sub FormGeneral_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The separator is only reported to the user. Every Double.Parse in this class follows the
        ' current culture, so typed and saved numbers must use this symbol.
        NumberDecimalSeparator = System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator
        If NumberDecimalSeparator = "," Then
            LabelSimboloDecimal.Text = "la coma (,)"
        ElseIf NumberDecimalSeparator = "." Then
            LabelSimboloDecimal.Text = "el punto (.)"
        Else
            LabelSimboloDecimal.Text = "algo muy raro."
        End If

        ReDim sMes(11)
        sMes(0) = "Ene"
        sMes(1) = "Feb"
        sMes(2) = "Mar"
        sMes(3) = "Abr"
        sMes(4) = "May"
        sMes(5) = "Jun"
        sMes(6) = "Jul"
        sMes(7) = "Ago"
        sMes(8) = "Sep"
        sMes(9) = "Oct"
        sMes(10) = "Nov"
        sMes(11) = "Dic"
        iMesInicio = 0

        ' Row labels in dTabla row order. ButtonCalcular_Click and the Excel export index rows by
        ' these positions.
        ReDim sApartados(7)
        sApartados(0) = "P"
        sApartados(1) = "ETP"
        sApartados(2) = "P-ETP"
        sApartados(3) = "R"
        sApartados(4) = "AR"
        sApartados(5) = "ETR"
        sApartados(6) = "E"
        sApartados(7) = "D"

        ' Create a new DataGridTableStyle and set the MappingName
        ' to the name of the table to display.
        Dim myDataGridTableStyle As New DataGridTableStyle
        myDataGridTableStyle.MappingName = "Tabla"

        ' Add the new DataGridTableStyle instance to the 
        ' GridTableStylesCollection of the DataGrid.
        DataGrid.TableStyles.Add(myDataGridTableStyle)

        'Propiedad de la tabla
        Me.DataGrid.CaptionText = "Introduzca datos o modifique solo las filas de P (precipitacion) y ETP (evapotranspiracion potencial)"
        'Columnas
        Dim myDataColumn As DataColumn
        ' Create new DataColumn, set DataType, 
        ' ColumnName and add to collection.    
        myDataColumn = New DataColumn()
        myDataColumn.DataType = System.Type.GetType("System.String")
        myDataColumn.ColumnName = "Mes"
        ' Add the Column to the DataColumnCollection.
        myDataTable.Columns.Add(myDataColumn)
        'Añadimos los 12 meses
        Dim I As Integer
        For I = 0 To 11
            ' Create new DataColumn, set DataType, 
            ' ColumnName and add to collection.    
            myDataColumn = New DataColumn()
            myDataColumn.DataType = System.Type.GetType("System.Double")
            myDataColumn.ColumnName = sMes(I)
            ' Add the Column to the DataColumnCollection.
            myDataTable.Columns.Add(myDataColumn)
        Next
        'Filas 
        Dim myDataRow As DataRow
        ' Only the two input rows are created here. ButtonCalcular_Click appends the other six
        ' from sApartados(2) to sApartados(7).
        For I = 0 To 1 'que es para precipitacion, 
            'He pasado el problema a la definicion de la tabla,
            'qeda mas compacto el programa

            ' Create new DataRow objects and add to DataTable.    
            myDataRow = myDataTable.NewRow()

            myDataRow.Item("Mes") = sApartados(I)
            myDataTable.Rows.Add(myDataRow)
        Next I
        'Rellenamos la tabla con ceros 
        Dim J As Integer
        ' Zeroing every month cell means the calculation never starts from an empty cell in the
        ' input rows.
        For I = 0 To 1
            For J = 0 To 11
                myDataTable.Rows(I).Item(J + 1) = 0
            Next J
        Next I
        ' Bind the DataGrid to the DataTable.
        DataGrid.DataSource = myDataTable

        'Establecemos los valores por defecto
        TextBoxCDC.Text = 64.8
        TextBoxSaturacion.Text = 100
        bSaturadoInicio = CheckBoxSS.Checked
        CDC = System.Double.Parse(TextBoxCDC.Text)
        dTantoPorCiento = System.Double.Parse(TextBoxSaturacion.Text)
        ' With the defaults, 64.8 * 100 / 100 gives 64.8, so the first month can start full.
        dValorAbsoluto = Math.Round((CDC * dTantoPorCiento) / 100, 3)
        TextBoxValorAbsoluto.Text = dValorAbsoluto

        'Rellenamos con datos por defecto
        myDataTable.Rows(0).Item(1) = 84.4
        myDataTable.Rows(0).Item(2) = 81.3
        myDataTable.Rows(0).Item(3) = 59.4
        myDataTable.Rows(0).Item(4) = 51.2
        myDataTable.Rows(0).Item(5) = 25.1
        myDataTable.Rows(0).Item(6) = 18.4
        myDataTable.Rows(0).Item(7) = 1.3
        myDataTable.Rows(0).Item(8) = 1.7
        myDataTable.Rows(0).Item(9) = 18.4
        myDataTable.Rows(0).Item(10) = 56.9
        myDataTable.Rows(0).Item(11) = 102.4
        myDataTable.Rows(0).Item(12) = 108.6
        myDataTable.Rows(1).Item(1) = 11.4
        myDataTable.Rows(1).Item(2) = 18.8
        myDataTable.Rows(1).Item(3) = 56.8
        myDataTable.Rows(1).Item(4) = 84.5
        myDataTable.Rows(1).Item(5) = 110.2
        myDataTable.Rows(1).Item(6) = 126.8
        myDataTable.Rows(1).Item(7) = 151.4
        myDataTable.Rows(1).Item(8) = 162.2
        myDataTable.Rows(1).Item(9) = 102.8
        myDataTable.Rows(1).Item(10) = 73.4
        myDataTable.Rows(1).Item(11) = 24.3
        myDataTable.Rows(1).Item(12) = 15.1

    End Sub
    Private Sub ButtonCalcular_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCalcular.Click

        Dim myDataColumn As DataColumn
        Dim myDataRow As DataRow
        Dim I As Integer
        Dim J As Integer
        ' Create new DataColumn, set DataType, 
        ' ColumnName and add to collection. 
        If bEjecutado = False Then
            myDataColumn = New DataColumn()
            myDataColumn.DataType = System.Type.GetType("System.Double")
            myDataColumn.ColumnName = "TOTAL"
            myDataTable.Columns.Add(myDataColumn)
            For I = 2 To 7 ' P-ETP, R, AR, ETR, E, D para insertar
                ' Create new DataRow objects and add to the DataTable.    
                myDataRow = myDataTable.NewRow()
                myDataRow.Item("Mes") = sApartados(I)
                myDataTable.Rows.Add(myDataRow)
            Next I
        End If
        bEjecutado = True

        'LLenamos la tabla
        For I = 1 To 12
            ' Each grid cell is converted to text and parsed back with the current culture. Row 2
            ' is the monthly difference P - ETP.
            dTabla(0, I) = System.Double.Parse(myDataTable.Rows(0).Item(I))
            dTabla(1, I) = System.Double.Parse(myDataTable.Rows(1).Item(I))
            dTabla(2, I) = dTabla(0, I) - dTabla(1, I)
        Next

        ' Column 0 seeds the recurrence: the month loop reads R and the other rows of the previous
        ' month from column I - 1.
        dTabla(4, 0) = 0
        If CheckBoxSS.Checked Then
            dTabla(3, 0) = dValorAbsoluto
        Else
            dTabla(3, 0) = 0
        End If

        For I = 1 To 12
            ' Surplus month. While the previous R is below CDC, the surplus first refills the
            ' reserve up to CDC. Example: previous R 50, CDC 64.8, P-ETP 30. Since 30 is not below
            ' 14.8, R becomes 64.8, AR 14.8, ETR = ETP, and E = 30 - 14.8 = 15.2.
            If dTabla(2, I) > 0 Then 'Si P-ETP > 0 
                If dTabla(3, I - 1) < CDC Then 'Mes anterior 
                    If dTabla(2, I) < CDC - dTabla(3, I - 1) Then
                        dTabla(3, I) = dTabla(2, I) + dTabla(3, I - 1)
                        dTabla(4, I) = dTabla(2, I)
                        dTabla(5, I) = dTabla(1, I)
                        dTabla(6, I) = 0
                        dTabla(7, I) = 0
                    Else
                        dTabla(3, I) = CDC
                        dTabla(4, I) = CDC - dTabla(3, I - 1)
                        dTabla(5, I) = dTabla(1, I)
                        dTabla(6, I) = dTabla(2, I) - dTabla(4, I)
                        dTabla(7, I) = 0
                    End If
                Else
                    ' The reserve was already at or above CDC, so the whole surplus goes to E.
                    ' With the defaults and a full start, January has P-ETP 84.4 - 11.4 = 73.0: R
                    ' stays 64.8, AR is 0 and E is 73.0.
                    dTabla(3, I) = CDC
                    dTabla(4, I) = 0
                    dTabla(5, I) = dTabla(1, I)
                    dTabla(6, I) = dTabla(2, I)
                    dTabla(7, I) = 0
                End If
            ElseIf dTabla(2, I) < 0 Then 'Si P-ETP < 0
                If dTabla(3, I - 1) > 0 Then 'Mes anterior 
                    If dTabla(3, I - 1) > -dTabla(2, I) Then
                        dTabla(3, I) = dTabla(3, I - 1) + dTabla(2, I)
                        dTabla(4, I) = dTabla(2, I)
                        dTabla(5, I) = dTabla(1, I)
                        dTabla(6, I) = 0
                        dTabla(7, I) = 0
                    Else
                        ' The reserve runs out. Example: previous R 40, P 10, ETP 60. Here ETR is
                        ' 10 + 40 = 50, AR is -40, and D is -60 + 50 = -10, so D is zero or
                        ' negative.
                        dTabla(3, I) = 0
                        dTabla(4, I) = -dTabla(3, I - 1)
                        dTabla(5, I) = dTabla(0, I) + dTabla(3, I - 1)
                        dTabla(6, I) = 0
                        dTabla(7, I) = -dTabla(1, I) + dTabla(5, I)
                    End If
                Else
                    ' No reserve left, so ETR is only P and the whole difference P-ETP goes to D.
                    dTabla(3, I) = 0
                    dTabla(4, I) = 0
                    dTabla(5, I) = dTabla(0, I)
                    dTabla(6, I) = 0
                    dTabla(7, I) = dTabla(2, I)
                End If
            Else
                ' P exactly equals ETP: the reserve carries over unchanged and ETR equals ETP.
                dTabla(3, I) = dTabla(3, I - 1)
                dTabla(4, I) = 0
                dTabla(5, I) = dTabla(1, I)
                dTabla(6, I) = 0
                dTabla(7, I) = 0
            End If
        Next I

        Dim dTot As Double
        dTot = 0
        ' Each row total sums months 1 to 12 only, so the seed in column 0 never counts. The R row
        ' total is a sum of monthly reserves.
        For J = 0 To 7
            For I = 1 To 12
                dTot = dTot + dTabla(J, I)
            Next
            dTabla(J, 13) = dTot
            dTot = 0
        Next

        'calculo de Im
        Im = (100 * dTabla(6, 13) + 60 * dTabla(7, 13)) / dTabla(1, 13)
        LabelIm.Text = Math.Round(Im, 3)

        ' Writes all eight rows and the TOTAL column back. This also overwrites the input rows
        ' with their parsed values.
        For J = 0 To 7
            For I = 1 To 13
                myDataTable.Rows(J).Item(I) = dTabla(J, I)
            Next
        Next
    End Sub


    Private Sub TextBoxCDC_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxCDC.TextChanged
        ' A parse failure jumps to L0, which only acts when the box has been emptied.
        On Error GoTo L0
        ' Only typing in this box updates CDC. When the text is set from code, CDC is left as it
        ' is and only the derived reserve is recomputed below.
        If Me.ActiveControl Is TextBoxCDC Then
            CDC = System.Double.Parse(TextBoxCDC.Text)
            ' Negative values can be typed because the KeyPress filter lets '-' through as
            ' punctuation. They are replaced by 10.
            If CDC < 0 Then
                MsgBox("La capacidad de campo no puede ser negativa")
                CDC = 10
                TextBoxCDC.Text = CDC
                If bSaturadoInicio Then
                    dValorAbsoluto = 10
                    TextBoxValorAbsoluto.Text = dValorAbsoluto
                End If
            End If
        End If
        ' Keeps the initial reserve in step with the capacity whenever the first month starts with
        ' stored water.
        If bSaturadoInicio Then
            dValorAbsoluto = Math.Round((CDC * dTantoPorCiento) / 100, 3)
            TextBoxValorAbsoluto.Text = dValorAbsoluto
        End If
        Exit Sub
L0:     If TextBoxCDC.Text = "" Then
            CDC = 0
            dValorAbsoluto = 0
            TextBoxValorAbsoluto.Text = dValorAbsoluto
        End If
    End Sub


    Private Sub TextBoxCDC_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxCDC.KeyPress
        Dim nKey As Char = e.KeyChar
        ' Accepts digits, control keys such as backspace, and punctuation. Punctuation lets either
        ' decimal symbol through, so a wrong one is rejected only by Double.Parse.
        If Not (Char.IsDigit(nKey) Or Char.IsControl(nKey) Or Char.IsPunctuation(nKey)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBoxSaturacion_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxSaturacion.TextChanged
        On Error GoTo L0
        ' As with CDC, only user typing changes the percentage. Setting dValorAbsoluto here raises
        ' TextBoxValorAbsoluto_TextChanged while this box is still active, which runs the range
        ' check.
        If Me.ActiveControl Is TextBoxSaturacion Then
            dTantoPorCiento = System.Double.Parse(TextBoxSaturacion.Text)
            dValorAbsoluto = Math.Round((CDC * dTantoPorCiento) / 100, 3)
            TextBoxValorAbsoluto.Text = dValorAbsoluto
        End If
        Exit Sub
' Clearing the box zeroes the percentage and the stored reserve instead of leaving the previous
' values.
L0:     If TextBoxSaturacion.Text = "" Then
            dTantoPorCiento = 0
            dValorAbsoluto = 0
            TextBoxValorAbsoluto.Text = dValorAbsoluto
        End If
    End Sub
    Private Sub TextBoxSaturacion_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxSaturacion.KeyPress
        Dim nKey As Char = e.KeyChar
        If Not (Char.IsDigit(nKey) Or Char.IsControl(nKey) Or Char.IsPunctuation(nKey)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBoxValorAbsoluto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxValorAbsoluto.TextChanged
        On Error GoTo L0
        ' The absolute value is re-read on every change, including changes made from code.
        dValorAbsoluto = System.Double.Parse(TextBoxValorAbsoluto.Text)
        ' The check runs only when the change came from typing a percentage. Example: CDC 64.8 and
        ' 150 % give 97.2, which is above CDC, so both boxes are reset to 100 % and 64.8.
        If Me.ActiveControl Is TextBoxSaturacion Then
            If dValorAbsoluto > CDC Or dValorAbsoluto < 0 Then
                MsgBox("El % de la capacidad de campo no puede ser menor que cero ni mayor que 100")
                dTantoPorCiento = 100
                dValorAbsoluto = CDC
                TextBoxSaturacion.Text = dTantoPorCiento
                TextBoxValorAbsoluto.Text = dValorAbsoluto
            End If
        End If
        Exit Sub
L0:
    End Sub

    Private Sub CheckBoxSS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxSS.CheckedChanged
        bSaturadoInicio = CheckBoxSS.Checked

        ' Unchecking disables the percentage box and forces a zero starting reserve. Checking
        ' again recomputes it from the kept CDC and percentage.
        If bSaturadoInicio Then
            TextBoxSaturacion.Enabled = True
            dValorAbsoluto = Math.Round((CDC * dTantoPorCiento) / 100, 3)
            TextBoxValorAbsoluto.Text = dValorAbsoluto
        Else
            TextBoxSaturacion.Enabled = False
            dValorAbsoluto = 0
            TextBoxValorAbsoluto.Text = dValorAbsoluto
        End If
    End Sub

    Private Sub ComboBoxMes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxMes.SelectedIndexChanged
        ' Reacts only to a user selection. Code that sets SelectedIndex calls DesplazarMeses
        ' itself first.
        If Me.ActiveControl Is ComboBoxMes Then
            DesplazarMeses(ComboBoxMes.SelectedIndex)
        End If
    End Sub


    Private Sub MenuItemCreditos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemCreditos.Click
        Dim Windows As System.Windows.Forms.Form
        Windows = New FormCreditos
        Windows.Show()
    End Sub

    Private Sub MenuItemNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemNuevo.Click
        Dim I As Integer
        Dim J As Integer
        ' Result rows are removed first so the table is back to its two input rows before they are
        ' cleared.
        If bEjecutado Then
            LimpiarResultados()
        End If
        'Hay que Limpiar los campos exportados a archivo
        For J = 0 To 1
            For I = 1 To 12
                myDataTable.Rows(J).Item(I) = 0
            Next
        Next
        'GroupBox1
        CDC = 10
        dTantoPorCiento = 100
        CheckBoxSS.Checked = True
        TextBoxCDC.Text = "10"
        TextBoxSaturacion.Text = "100"

        'ComboBoxMes
        DesplazarMeses(0)
        ComboBoxMes.SelectedIndex = 0
        'TextBoxValorAbsoluto
        TextBoxValorAbsoluto.Text = "10"
        'LabelIm
        LabelIm.Text = "-"
    End Sub


    Private Sub MenuItemSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemSalir.Click
        Me.Close()
    End Sub



    Private Sub MenuItemAbrir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemAbrir.Click
        ' Any runtime error, including a failed number or Boolean parse, goes to L1. There it is
        ' reported with its number and description, and Resume L0 ends the routine.
        On Error GoTo L1
        Dim sFichero As String = ""
        Dim sLines() As String
        Dim sColumns() As String
        Dim sLinea As String
        Dim I As Integer
        Dim J As Integer
        Dim OpenFileDialog As New System.Windows.Forms.OpenFileDialog
        With OpenFileDialog
            .CheckFileExists = True
            .CheckPathExists = True
            .Filter = "BELMEVIK txt files (*.txt)|*.txt"
            .Multiselect = False
        End With
        If OpenFileDialog.ShowDialog = DialogResult.OK Then
            'Introduce el nombre del archivo
            sFichero = OpenFileDialog.FileName
            sLinea = ReadTextFile(sFichero)
            ' Split on CRLF must give exactly three pieces, so a trailing line break makes a
            ' fourth piece and the file is rejected. The save routine writes no final line break.
            sLines = Split(sLinea, vbCrLf)
            'Comprueba que el archivo tenga el numero de linias adecuado
            If (UBound(sLines) = 2) Then
                'Funcion para dividirlos entre "|"
                For I = 0 To 1
                    sColumns = Split(sLines(I), "|")
                    ' Each input line must hold exactly twelve values, parsed into dTabla row 0
                    ' (P) or row 1 (ETP) before any control is touched.
                    If (UBound(sColumns) = 11) Then
                        For J = 1 To 12
                            dTabla(I, J) = System.Double.Parse(sColumns(J - 1))
                        Next
                    Else
                        GoTo ErrorAlerta
                    End If
                Next
                ' CDC|Saturado|Mes|Porcentaje
                sColumns = Split(sLines(2), "|")
                If (UBound(sColumns) = 3) Then
                    'El problema es que puede no reconocer numeros si cambia la configuracion o si el archivo ha sido creado
                    'con distinta configuracion
                    CDC = System.Double.Parse(sColumns(0))
                    ' Boolean.Parse accepts the "True" or "False" text that the save routine
                    ' writes from CheckBoxSS.Checked.
                    bSaturadoInicio = System.Boolean.Parse(sColumns(1))
                    iMesInicio = System.Int32.Parse(sColumns(2))
                    dTantoPorCiento = System.Double.Parse(sColumns(3))
                Else
                    GoTo ErrorAlerta
                End If
            Else
                GoTo ErrorAlerta
            End If
        Else
            Exit Sub
        End If
        ' Setting the check box and the text boxes raises their change events only where a value
        ' differs, so the check box handler is run once more to recompute the initial absolute
        ' reserve from the CDC and percentage already read from the file.
        CheckBoxSS.Checked = bSaturadoInicio
        TextBoxCDC.Text = CDC
        TextBoxSaturacion.Text = dTantoPorCiento
        CheckBoxSS_CheckedChanged(CheckBoxSS, EventArgs.Empty)
        ' Result rows are removed before the loaded values go in, so the table is back to its two
        ' input rows. The loaded months are then copied in the same column order they were saved
        ' in.
        If bEjecutado Then
            LimpiarResultados()
        End If
        ' The saved start month relabels the columns; the file values keep their column positions.
        DesplazarMeses(iMesInicio)
        ComboBoxMes.SelectedIndex = iMesInicio
        LabelIm.Text = "-"
        For J = 0 To 1
            For I = 1 To 12
                myDataTable.Rows(J).Item(I) = dTabla(J, I)
            Next
        Next

L0:     Err.Clear()
        Exit Sub
L1:     MsgBox("Error en la extraccion de datos " + Err.Number.ToString + " (" + Err.Description + ") de " + Err.Source, MsgBoxStyle.Critical, "LanlaTor - Alerta")
        Resume L0

' Reached by GoTo on a wrong line or field count. It then leaves through L0 like the error path.
ErrorAlerta:
        MsgBox("El archivo no se corresponde al formato de este programa.", MsgBoxStyle.Critical, "LanlaTor - Alerta")
        GoTo L0
    End Sub


    Private Sub MenuItemGuardarComo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemGuardarComo.Click
        Dim I As Integer
        Dim J As Integer
        Dim myStream As System.IO.Stream
        Dim saveFileDialog1 As New System.Windows.Forms.SaveFileDialog()
        Dim sFichero As String = ""
        Dim sDatos As String = Nothing
        saveFileDialog1.Filter = "BELMEVIK txt files (*.txt)|*.txt"
        saveFileDialog1.FilterIndex = 2
        saveFileDialog1.RestoreDirectory = True

        If saveFileDialog1.ShowDialog() = DialogResult.OK Then
            ' OpenFile creates or truncates the chosen file, and its stream is closed straight
            ' away. The content is written afterwards by WriteTextFile, which opens the same path
            ' again.
            myStream = saveFileDialog1.OpenFile()
            If Not myStream Is Nothing Then
                'Nombre del archivo
                sFichero = saveFileDialog1.FileName
                'Estructura del archivo: 
                ' Datos de la tabla separados por | y saltos de linea
                ' CDC|Saturado|Mes|Porcentaje
                For I = 0 To 1
                    For J = 1 To 12
                        ' The string starts as Nothing, so the first value opens it with no
                        ' separator. Each later row starts on a new line and the other values are
                        ' joined by "|".
                        If sDatos = Nothing Then
                            sDatos = myDataTable.Rows(I).Item(J) & ""
                        Else
                            If J = 1 Then
                                sDatos = sDatos & vbCrLf & myDataTable.Rows(I).Item(J)
                            Else
                                sDatos = sDatos & "|" & myDataTable.Rows(I).Item(J)
                            End If
                        End If
                    Next
                Next

                ' The third line holds CDC, the check box state, the start month index and the
                ' percentage, in the order that MenuItemAbrir_Click expects.
                sDatos = sDatos & vbCrLf & CDC & "|" & CheckBoxSS.Checked & "|" & iMesInicio & "|" & dTantoPorCiento
                myStream.Close()
                WriteTextFile(sFichero, sDatos)
            End If
        End If
    End Sub



    Private Sub MenuItemAyuda_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemAyuda.Click
        Dim DirectorioActual As String
        ' The help page is looked up in the process's current working directory, which may differ
        ' from the program folder.
        DirectorioActual = IO.Directory.GetCurrentDirectory()
        OpenURL("file:///" & DirectorioActual & "/Ayuda.htm")
    End Sub

    Private Sub MenuItemWeb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemWeb.Click
        ' Opens the program's web page in whatever handler the system assigns to the address.
        OpenURL("http://lanlator.example/")
    End Sub
    Private Sub OpenURL(ByVal URL As String)
        On Error GoTo L0

        ' Process.Start hands the address to the shell. Any failure, such as a missing file or no
        ' registered handler, goes to the message below.
        System.Diagnostics.Process.Start(URL)
        Exit Sub

L0:
        MsgBox("No ha sido posible abrir la pagina.", MsgBoxStyle.Critical, "LanlaTor - Alerta")
        Err.Clear()
    End Sub

    Private Sub LimpiarResultados()
        Dim myDataColumns As DataColumnCollection
        Dim I As Integer
        ' Rows added and never accepted are removed outright by Delete. The next result row then
        ' moves to index 2, so deleting index 2 six times removes rows 2 to 7 and keeps P and ETP.
        With myDataTable.Rows
            For I = 0 To 5
                .Item(2).Delete()
            Next
        End With
        myDataColumns = myDataTable.Columns
        myDataColumns.Remove("TOTAL")
        bEjecutado = False
    End Sub

    Private Sub DesplazarMeses(ByVal iMes As Integer)
        Dim I As Integer
        Dim J As Integer

        ' Column names must stay unique, so all month columns first get the temporary names "1" to
        ' "12". Without this, a rename would clash with a month name still held by another column.
        For I = 1 To 12
            myDataTable.Columns(I).ColumnName = I
        Next I
        J = 1
        ' Example: with iMes 9, columns 1 to 12 become Oct, Nov, Dic, Ene and so on through Sep.
        ' Only the headers move; the cell values stay in place.
        For I = iMes To 11
            myDataTable.Columns(J).ColumnName = sMes(I)
            J = J + 1
        Next I
        For I = 0 To iMes - 1
            myDataTable.Columns(J).ColumnName = sMes(I)
            J = J + 1
        Next I
        iMesInicio = iMes
    End Sub



    Public Function ConnectExcel(ByVal x As Object) As Object
        ' Errors are checked by hand after each attempt. If both fail, the function ends without
        ' assigning a result and returns Nothing, which the caller tests.
        On Error Resume Next
        Dim xExcel As Object
        Err.Clear()
        ' Reuses a running Excel instance when there is one and starts a new one otherwise.
        xExcel = GetObject(, "Excel.Application")
        If Err.Number = 0 Then GoTo L5
        Err.Clear()
        xExcel = CreateObject("Excel.Application")
        If Err.Number = 0 Then GoTo L5
        MsgBox("No tienes instalada ninguna version de Excel compatible con este programa.", MsgBoxStyle.Critical, "LanlaTor - Alerta")
        Exit Function
L5:     xExcel.WindowState = -4140 'minimizado
        xExcel.Visible = True
        ConnectExcel = xExcel
    End Function

    Private Sub MenuItemExportarE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemExportarE.Click

        ' dTabla holds results only after a calculation, so the export is refused until bEjecutado
        ' is set.
        If bEjecutado Then

            xExcel = ConnectExcel(1)
            If xExcel Is Nothing Then GoTo salir
            objWorkBook = xExcel.Workbooks.Add(1)
            objWorksheet = objWorkBook.sheets(1)
            objWorksheet.Name = "BELMEVIK"
            Dim I As Integer
            Dim J As Integer
            ' Brings the window with that title to the front before the cells are filled.
            AppActivate("Microsoft Excel")

            J = 1
            ' Header months follow the same rotation as the grid, starting at iMesInicio, so each
            ' header matches the dTabla column below it.
            For I = iMesInicio To 11
                objWorksheet.Cells(1, J + 1).Value = sMes(I)
                J = J + 1
            Next I
            For I = 0 To iMesInicio - 1
                objWorksheet.Cells(1, J + 1).Value = sMes(I)
                J = J + 1
            Next I
            objWorksheet.Cells(1, 14).Value = "TOTAL"
            'Insertamos las etiquetas
            For I = 0 To 7
                objWorksheet.Cells(I + 2, 1).Value = sApartados(I)
            Next
            objWorksheet.Cells(1, 1).Value = "Mes"
            'Insertamos los datos
            For J = 0 To 7
                For I = 1 To 13
                    objWorksheet.Cells(J + 2, I + 1).Value = dTabla(J, I)
                Next
            Next
        Else
            MsgBox( _
                "Solo se pueden exportar datos tras realizar operaciones de calculo." & vbCrLf & "Para guardar listas de datos de entrada use la opcion 'Guardar como...'", _
                MsgBoxStyle.Information, _
                "LanlaTor - Aviso")
        End If
' Clears the form-level COM references whether or not the export ran. The Excel window stays open
' for the user.
salir: On Error Resume Next
        objWorksheet = Nothing
        objWorkBook = Nothing
        xExcel = Nothing
        Err.Clear()
        Exit Sub
L0:     Err.Clear()
        Resume salir
    End Sub


    Public Function ReadTextFile(ByVal path As String) As String
        Dim TextLine As String
        ' Reads the whole file with the reader's default encoding detection. MenuItemAbrir_Click
        ' then splits the text on CRLF.
        Dim myStreamReader As New IO.StreamReader(path)
        TextLine = myStreamReader.ReadToEnd
        myStreamReader.Close()
        Return TextLine
    End Function
    Public Sub WriteTextFile(ByVal path As String, ByVal value As String)
        ' This constructor overwrites any existing file at the path rather than appending to it.
        Dim myStreamWriter As New IO.StreamWriter(path)
        myStreamWriter.Write(value)
        myStreamWriter.Close()
    End Sub

End Class
End Namespace
