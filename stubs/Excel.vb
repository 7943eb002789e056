' Stand-in for Microsoft Excel, a host program that can't be had here. There is no COM, so
' CreateObject("Excel.Application") in FormGeneral.ConnectExcel creates this class. It holds only the
' members that the export calls late bound, and shows the cells it is given in a window titled as
' Excel's own, so AppActivate("Microsoft Excel") finds it.
Namespace Excel
Public Class Application
    Private ReadOnly Ventana As New System.Windows.Forms.Form
    Private ReadOnly Hojas As New System.Windows.Forms.TabControl
    Public ReadOnly Workbooks As New Workbooks(Me)

    Public Sub New()
        Hojas.Dock = System.Windows.Forms.DockStyle.Fill
        Ventana.Controls.Add(Hojas)
        Ventana.Size = New System.Drawing.Size(800, 300)
        Ventana.Text = "Microsoft Excel"
    End Sub

    ''' <summary>
    ''' Excel's XlWindowState: -4140 is minimized, anything else is taken as normal.
    ''' </summary>
    Public WriteOnly Property WindowState() As Integer
        Set(ByVal Value As Integer)
            If Value = -4140 Then
                Ventana.WindowState = System.Windows.Forms.FormWindowState.Minimized
            Else
                Ventana.WindowState = System.Windows.Forms.FormWindowState.Normal
            End If
        End Set
    End Property

    Public WriteOnly Property Visible() As Boolean
        Set(ByVal Value As Boolean)
            Ventana.Visible = Value
        End Set
    End Property

    ''' <summary>
    ''' Each new workbook gives its name to the window's title and gets one sheet, shown as a tab.
    ''' </summary>
    Friend Function NuevaHoja(ByVal sLibro As String) As Worksheet
        Dim Pagina As New System.Windows.Forms.TabPage("Hoja1")
        Hojas.TabPages.Add(Pagina)
        Hojas.SelectedTab = Pagina
        Ventana.Text = "Microsoft Excel - " & sLibro
        Return New Worksheet(Pagina)
    End Function
End Class

Public Class Workbooks
    Private ReadOnly xExcel As Application
    Private iLibros As Integer

    Friend Sub New(ByVal x As Application)
        xExcel = x
    End Sub

    Public Function Add(Optional ByVal Template As Object = Nothing) As Workbook
        iLibros = iLibros + 1
        Return New Workbook(xExcel.NuevaHoja("Libro" & iLibros))
    End Function
End Class

Public Class Workbook
    Private ReadOnly objWorksheet As Worksheet

    Friend Sub New(ByVal Hoja As Worksheet)
        objWorksheet = Hoja
    End Sub

    ''' <summary>
    ''' A new workbook holds one sheet, so every index gives it.
    ''' </summary>
    Public Function Sheets(ByVal Index As Integer) As Worksheet
        Return objWorksheet
    End Function
End Class

Public Class Worksheet
    Private ReadOnly Pagina As System.Windows.Forms.TabPage
    Private ReadOnly Celdas As New System.Windows.Forms.DataGridView

    Friend Sub New(ByVal Tab As System.Windows.Forms.TabPage)
        Pagina = Tab
        Celdas.Dock = System.Windows.Forms.DockStyle.Fill
        Celdas.AllowUserToAddRows = False
        Pagina.Controls.Add(Celdas)
    End Sub

    Public WriteOnly Property Name() As String
        Set(ByVal Value As String)
            Pagina.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' The grid grows to hold the cell, with Excel's column letters and row numbers as headers.
    ''' </summary>
    Public Function Cells(ByVal Row As Integer, ByVal Column As Integer) As Range
        While Celdas.ColumnCount < Column
            Celdas.ColumnCount = Celdas.ColumnCount + 1
            Celdas.Columns(Celdas.ColumnCount - 1).HeaderText = Chr(64 + Celdas.ColumnCount)
        End While
        While Celdas.RowCount < Row
            Celdas.RowCount = Celdas.RowCount + 1
            Celdas.Rows(Celdas.RowCount - 1).HeaderCell.Value = CStr(Celdas.RowCount)
        End While
        Return New Range(Celdas(Column - 1, Row - 1))
    End Function
End Class

Public Class Range
    Private ReadOnly Celda As System.Windows.Forms.DataGridViewCell

    Friend Sub New(ByVal Cell As System.Windows.Forms.DataGridViewCell)
        Celda = Cell
    End Sub

    Public WriteOnly Property Value() As Object
        Set(ByVal Value As Object)
            Celda.Value = Value
        End Set
    End Property
End Class
End Namespace
