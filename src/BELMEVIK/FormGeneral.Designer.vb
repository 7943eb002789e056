Namespace BELMEVIK
Partial Class FormGeneral
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents MainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ButtonCalcular As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxCDC As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxSS As System.Windows.Forms.CheckBox
    Friend WithEvents LabelMes As System.Windows.Forms.Label
    Friend WithEvents ComboBoxMes As System.Windows.Forms.ComboBox
    Friend WithEvents DataGrid As System.Windows.Forms.DataGrid
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LabelSimboloDecimal As System.Windows.Forms.Label
    Friend WithEvents MenuItemAbrir As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemSalir As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemGuardarComo As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemAyuda As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemWeb As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemNuevo As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemCreditos As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemExportar As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemExportarE As System.Windows.Forms.MenuItem
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LabelIm As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBoxSaturacion As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextBoxValorAbsoluto As System.Windows.Forms.TextBox

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms. 
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormGeneral))
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.MainMenu = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItemNuevo = New System.Windows.Forms.MenuItem
        Me.MenuItemAbrir = New System.Windows.Forms.MenuItem
        Me.MenuItemGuardarComo = New System.Windows.Forms.MenuItem
        Me.MenuItemExportar = New System.Windows.Forms.MenuItem
        Me.MenuItemExportarE = New System.Windows.Forms.MenuItem
        Me.MenuItemSalir = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.MenuItemAyuda = New System.Windows.Forms.MenuItem
        Me.MenuItemCreditos = New System.Windows.Forms.MenuItem
        Me.MenuItemWeb = New System.Windows.Forms.MenuItem
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog
        Me.DataGrid = New System.Windows.Forms.DataGrid
        Me.ButtonCalcular = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBoxCDC = New System.Windows.Forms.TextBox
        Me.CheckBoxSS = New System.Windows.Forms.CheckBox
        Me.ComboBoxMes = New System.Windows.Forms.ComboBox
        Me.LabelMes = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.LabelSimboloDecimal = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.LabelIm = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.TextBoxSaturacion = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.TextBoxValorAbsoluto = New System.Windows.Forms.TextBox
        CType(Me.DataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu
        '
        Me.MainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem6})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemNuevo, Me.MenuItemAbrir, Me.MenuItemGuardarComo, Me.MenuItemExportar, Me.MenuItemSalir})
        Me.MenuItem1.Text = "Archivo"
        '
        'MenuItemNuevo
        '
        Me.MenuItemNuevo.Index = 0
        Me.MenuItemNuevo.Text = "Nuevo"
        '
        'MenuItemAbrir
        '
        Me.MenuItemAbrir.Index = 1
        Me.MenuItemAbrir.Text = "Abrir"
        '
        'MenuItemGuardarComo
        '
        Me.MenuItemGuardarComo.Index = 2
        Me.MenuItemGuardarComo.Text = "Guardar como..."
        '
        'MenuItemExportar
        '
        Me.MenuItemExportar.Index = 3
        Me.MenuItemExportar.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemExportarE})
        Me.MenuItemExportar.Text = "Exportar Resultados"
        '
        'MenuItemExportarE
        '
        Me.MenuItemExportarE.Index = 0
        Me.MenuItemExportarE.Text = "A Excel"
        '
        'MenuItemSalir
        '
        Me.MenuItemSalir.Index = 4
        Me.MenuItemSalir.Text = "Salir"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 1
        Me.MenuItem6.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemAyuda, Me.MenuItemCreditos, Me.MenuItemWeb})
        Me.MenuItem6.Text = "Ayuda"
        '
        'MenuItemAyuda
        '
        Me.MenuItemAyuda.Index = 0
        Me.MenuItemAyuda.Text = "Ayuda"
        '
        'MenuItemCreditos
        '
        Me.MenuItemCreditos.Index = 1
        Me.MenuItemCreditos.Text = "Creditos"
        '
        'MenuItemWeb
        '
        Me.MenuItemWeb.Index = 2
        Me.MenuItemWeb.Text = "Web LanlaTor"
        '
        'DataGrid
        '
        Me.DataGrid.AllowSorting = False
        Me.DataGrid.DataMember = ""
        Me.DataGrid.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid.Location = New System.Drawing.Point(8, 72)
        Me.DataGrid.Name = "DataGrid"
        Me.DataGrid.PreferredColumnWidth = 50
        Me.DataGrid.Size = New System.Drawing.Size(768, 216)
        Me.DataGrid.TabIndex = 0
        '
        'ButtonCalcular
        '
        Me.ButtonCalcular.Location = New System.Drawing.Point(320, 304)
        Me.ButtonCalcular.Name = "ButtonCalcular"
        Me.ButtonCalcular.Size = New System.Drawing.Size(104, 32)
        Me.ButtonCalcular.TabIndex = 1
        Me.ButtonCalcular.Text = "Calcular"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(152, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Capacidad de Campo (CDC):"
        '
        'TextBoxCDC
        '
        Me.TextBoxCDC.Location = New System.Drawing.Point(8, 32)
        Me.TextBoxCDC.Name = "TextBoxCDC"
        Me.TextBoxCDC.Size = New System.Drawing.Size(72, 20)
        Me.TextBoxCDC.TabIndex = 3
        Me.TextBoxCDC.Text = "64,8"
        '
        'CheckBoxSS
        '
        Me.CheckBoxSS.Checked = True
        Me.CheckBoxSS.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxSS.Location = New System.Drawing.Point(8, 24)
        Me.CheckBoxSS.Name = "CheckBoxSS"
        Me.CheckBoxSS.Size = New System.Drawing.Size(144, 32)
        Me.CheckBoxSS.TabIndex = 4
        Me.CheckBoxSS.Text = "El suelo esta saturado al inicio del primer mes"
        '
        'ComboBoxMes
        '
        Me.ComboBoxMes.Items.AddRange(New Object() {"Enero", "Febrero", "Marzo", "Abril", "Mayo", "Junio", "Julio", "Agosto", "Septiembre", "Octubre", "Noviembre", "Diciembre"})
        Me.ComboBoxMes.Location = New System.Drawing.Point(680, 8)
        Me.ComboBoxMes.Name = "ComboBoxMes"
        Me.ComboBoxMes.Size = New System.Drawing.Size(80, 21)
        Me.ComboBoxMes.TabIndex = 5
        Me.ComboBoxMes.Text = "Enero"
        '
        'LabelMes
        '
        Me.LabelMes.Location = New System.Drawing.Point(512, 8)
        Me.LabelMes.Name = "LabelMes"
        Me.LabelMes.Size = New System.Drawing.Size(168, 16)
        Me.LabelMes.TabIndex = 6
        Me.LabelMes.Text = "Primer Mes del Año Hidrologico:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(440, 296)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(312, 16)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "El simbolo decimal que esta usando su sistema operativo es:"
        '
        'LabelSimboloDecimal
        '
        Me.LabelSimboloDecimal.Location = New System.Drawing.Point(440, 312)
        Me.LabelSimboloDecimal.Name = "LabelSimboloDecimal"
        Me.LabelSimboloDecimal.Size = New System.Drawing.Size(100, 16)
        Me.LabelSimboloDecimal.TabIndex = 8
        Me.LabelSimboloDecimal.Text = "LabelSimbolo"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(24, 304)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(144, 16)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "El Indice de Aridez (Im) es:"
        '
        'LabelIm
        '
        Me.LabelIm.Location = New System.Drawing.Point(24, 320)
        Me.LabelIm.Name = "LabelIm"
        Me.LabelIm.Size = New System.Drawing.Size(88, 24)
        Me.LabelIm.TabIndex = 10
        Me.LabelIm.Text = "-"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(440, 336)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(248, 16)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Uselo para la entrada de datos"
        '
        'TextBoxSaturacion
        '
        Me.TextBoxSaturacion.Location = New System.Drawing.Point(176, 32)
        Me.TextBoxSaturacion.Name = "TextBoxSaturacion"
        Me.TextBoxSaturacion.Size = New System.Drawing.Size(48, 20)
        Me.TextBoxSaturacion.TabIndex = 12
        Me.TextBoxSaturacion.Text = "100"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(152, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(104, 16)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "% respecto a CDC"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.TextBoxValorAbsoluto)
        Me.GroupBox1.Controls.Add(Me.CheckBoxSS)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.TextBoxSaturacion)
        Me.GroupBox1.Location = New System.Drawing.Point(160, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(344, 64)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Valores de la reserva para el inicio del año hidrologico"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(256, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 16)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "Valor absoluto"
        '
        'TextBoxValorAbsoluto
        '
        Me.TextBoxValorAbsoluto.Enabled = False
        Me.TextBoxValorAbsoluto.Location = New System.Drawing.Point(272, 32)
        Me.TextBoxValorAbsoluto.Name = "TextBoxValorAbsoluto"
        Me.TextBoxValorAbsoluto.Size = New System.Drawing.Size(48, 20)
        Me.TextBoxValorAbsoluto.TabIndex = 14
        Me.TextBoxValorAbsoluto.Text = "100"
        '
        'FormGeneral
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(784, 353)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.LabelIm)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.LabelSimboloDecimal)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LabelMes)
        Me.Controls.Add(Me.ComboBoxMes)
        Me.Controls.Add(Me.TextBoxCDC)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ButtonCalcular)
        Me.Controls.Add(Me.DataGrid)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu
        Me.Name = "FormGeneral"
        Me.Text = "LanlaTor - Balance Hidrico BELMEVIK v0.1 Beta"
        CType(Me.DataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
