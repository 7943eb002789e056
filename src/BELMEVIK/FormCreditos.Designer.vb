Namespace BELMEVIK
Partial Class FormCreditos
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

    Friend WithEvents LabelPrograma As System.Windows.Forms.Label
    Friend WithEvents LabelWeb As System.Windows.Forms.Label

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms. 
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.LabelPrograma = New System.Windows.Forms.Label
        Me.LabelWeb = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'LabelPrograma
        '
        Me.LabelPrograma.Location = New System.Drawing.Point(16, 16)
        Me.LabelPrograma.Name = "LabelPrograma"
        Me.LabelPrograma.Size = New System.Drawing.Size(288, 16)
        Me.LabelPrograma.TabIndex = 0
        Me.LabelPrograma.Text = "LanlaTor - Balance Hidrico BELMEVIK v0.1 Beta"
        '
        'LabelWeb
        '
        Me.LabelWeb.Location = New System.Drawing.Point(16, 48)
        Me.LabelWeb.Name = "LabelWeb"
        Me.LabelWeb.Size = New System.Drawing.Size(288, 16)
        Me.LabelWeb.TabIndex = 1
        Me.LabelWeb.Text = "http://lanlator.example/"
        '
        'FormCreditos
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(320, 80)
        Me.Controls.Add(Me.LabelWeb)
        Me.Controls.Add(Me.LabelPrograma)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormCreditos"
        Me.Text = "LanlaTor - Creditos"
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
