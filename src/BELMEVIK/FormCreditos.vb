Namespace BELMEVIK
''' <summary>
''' Credits window opened from Ayuda > Creditos: the program's name, version and web address.
''' </summary>
Public Class FormCreditos

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()
    End Sub 'New

End Class
End Namespace
