' Drives BELMEVIK's windows as a user does: controls by name, menu items by their text, and an
' answer for each modal window (message box or file dialog) that an action opens.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module Ui
    Function Mostrar() As BELMEVIK.FormGeneral
        Dim f As New BELMEVIK.FormGeneral
        f.Show()
        Return f
    End Function

    ''' <summary>
    ''' Starts the program through Main and runs accion on its window once it is up. What accion
    ''' throws is thrown again once the window is closed and Main has returned.
    ''' </summary>
    Sub EnMain(ByVal accion As Action(Of BELMEVIK.FormGeneral))
        Dim fallo As Exception = Nothing
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               t.Stop()
                               Dim f = Application.OpenForms.OfType(Of BELMEVIK.FormGeneral)().First()
                               Try
                                   accion(f)
                               Catch ex As Exception
                                   fallo = ex
                               End Try
                               If Not f.IsDisposed Then f.Close()
                           End Sub
        t.Start()
        BELMEVIK.FormGeneral.Main()
        If fallo IsNot Nothing Then Throw fallo
    End Sub

    Function Control(Of T As Control)(ByVal f As Form, ByVal sNombre As String) As T
        Return CType(f.Controls.Find(sNombre, True)(0), T)
    End Function

    Function Tabla(ByVal f As Form) As DataTable
        Return CType(Control(Of DataGrid)(f, "DataGrid").DataSource, DataTable)
    End Function

    Sub Menu(ByVal f As Form, ByVal ParamArray sRuta() As String)
        Dim Items = f.Menu.MenuItems
        Dim Item As MenuItem = Nothing
        For Each sTexto In sRuta
            Item = Items.Cast(Of MenuItem)().First(Function(m) m.Text = sTexto)
            Items = Item.MenuItems
        Next
        Item.PerformClick()
    End Sub

    ''' <summary>
    ''' Types sTexto into the box with the focus on it, as a user does.
    ''' </summary>
    Sub Teclear(ByVal f As Form, ByVal sNombre As String, ByVal sTexto As String)
        Dim Caja = Control(Of TextBox)(f, sNombre)
        f.ActiveControl = Caja
        Caja.Text = sTexto
    End Sub

    ''' <summary>
    ''' Runs accion and answers each modal window it opens: a message box is read and accepted, a
    ''' file dialog gets sRuta typed as its file name and is accepted. Returns the messages read.
    ''' </summary>
    Function Respondiendo(ByVal accion As Action, Optional ByVal sRuta As String = Nothing) As List(Of String)
        Dim Mensajes As New List(Of String)
        Dim Vistas As New HashSet(Of Form)
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each d In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso Vistas.Add(x)).ToArray()
                                   Dim Mensaje = d.GetType().GetProperty("UIAMessage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                   If Mensaje IsNot Nothing Then
                                       Mensajes.Add(CStr(Mensaje.GetValue(d, Nothing)))
                                   Else
                                       d.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = sRuta
                                   End If
                                   CType(d.AcceptButton, Button).PerformClick()
                               Next
                           End Sub
        t.Start()
        accion()
        t.Dispose()
        Return Mensajes
    End Function
End Module
