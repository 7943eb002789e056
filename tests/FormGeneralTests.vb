' Tests driving FormGeneral through its controls and menus, as a user does.
Public Class FormGeneralTests
    <Fact>
    Public Sub StartShowsTheDefaults()
        ' Runs through Main rather than Mostrar, so the window is checked in the state Main leaves
        ' it in; EnMain closes it afterwards and rethrows any failed assertion once Main returns.
        EnMain(Sub(f)
                   Assert.Equal(16, f.Icon.Width)
                   Dim t = Tabla(f)
                   Assert.Equal(2, t.Rows.Count)
                   Assert.Equal(84.4, CDbl(t.Rows(0)(1)))
                   Assert.Equal(11.4, CDbl(t.Rows(1)(1)))
                   ' The absolute value is the field capacity times the saturation percentage over
                   ' 100, so 64.8 at 100 gives 64.8.
                   Assert.Equal("64.8", Control(Of TextBox)(f, "TextBoxCDC").Text)
                   Assert.Equal("100", Control(Of TextBox)(f, "TextBoxSaturacion").Text)
                   Assert.Equal("64.8", Control(Of TextBox)(f, "TextBoxValorAbsoluto").Text)
                   Assert.Equal("el punto (.)", Control(Of Label)(f, "LabelSimboloDecimal").Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub SalirEndsTheProgram()
        EnMain(Sub(f)
                   ' Salir disposes the window itself; EnMain only closes a window that is not yet
                   ' disposed.
                   Menu(f, "Archivo", "Salir")
                   Assert.True(f.IsDisposed)
               End Sub)
    End Sub

    <Fact>
    Public Sub CalcularGivesTheBalance()
        Using f = Mostrar()
            Control(Of Button)(f, "ButtonCalcular").PerformClick()
            Dim t = Tabla(f)
            ' The result rows are P, ETP, P-ETP, R, AR, ETR, E and D, so row 3 is R; column 1 is
            ' the first month and column 13 holds the totals.
            Assert.Equal({"P", "ETP", "P-ETP", "R", "AR", "ETR", "E", "D"}, t.Rows.Cast(Of DataRow)().Select(Function(r) r("Mes")))
            Assert.Equal("TOTAL", t.Columns(13).ColumnName)
            ' January with a full reserve of 64.8: P-ETP is 84.4 - 11.4 = 73.0, the reserve cannot
            ' grow past 64.8, so AR is 0, ETR equals ETP at 11.4, and the whole 73.0 goes to E.
            Assert.Equal({64.8, 0, 11.4, 73.0, 0}, {3, 4, 5, 6, 7}.Select(Function(i) Math.Round(CDbl(t.Rows(i)(1)), 1)))
            ' Column 5 is May: its 25.1 of P against 110.2 of ETP leaves R at 0 after an AR of
            ' -31.5, with D at -53.6.
            Assert.Equal({0, -31.5, 56.6, 0, -53.6}, {3, 4, 5, 6, 7}.Select(Function(i) Math.Round(CDbl(t.Rows(i)(5)), 1)))
            ' LabelIm shows "-" until a calculation has run, as the Nuevo test checks.
            Assert.Equal("-10.579", Control(Of Label)(f, "LabelIm").Text)
        End Using
    End Sub

    <Fact>
    Public Sub TypedReserveGivesTheAbsoluteValueAndAlerts()
        Using f = Mostrar()
            Dim Absoluto = Control(Of TextBox)(f, "TextBoxValorAbsoluto")
            Teclear(f, "TextBoxCDC", "50")
            Assert.Equal("50", Absoluto.Text)
            Teclear(f, "TextBoxSaturacion", "33.3")
            ' 50 × 33.3 / 100 = 16.65.
            Assert.Equal("16.65", Absoluto.Text)

            ' A negative capacity raises an alert and resets the box to 10; with saturation still
            ' 33.3, the absolute value becomes 10 × 33.3 / 100 = 3.33.
            Assert.Equal({"La capacidad de campo no puede ser negativa"}, Respondiendo(Sub() Teclear(f, "TextBoxCDC", "-5")))
            Assert.Equal("10", Control(Of TextBox)(f, "TextBoxCDC").Text)
            Assert.Equal("3.33", Absoluto.Text)

            ' A saturation outside 0 to 100 raises an alert and resets the box to 100.
            Assert.Equal({"El % de la capacidad de campo no puede ser menor que cero ni mayor que 100"}, Respondiendo(Sub() Teclear(f, "TextBoxSaturacion", "150")))
            Assert.Equal("100", Control(Of TextBox)(f, "TextBoxSaturacion").Text)

            ' An empty capacity box counts as zero, not as an error.
            Teclear(f, "TextBoxCDC", "")
            Assert.Equal("0", Absoluto.Text)
        End Using
    End Sub

    <Fact>
    Public Sub UnsaturatedSoilStartsFromAnEmptyReserve()
        Using f = Mostrar()
            ' With the soil not saturated, the starting reserve is 0 and the saturation box is
            ' disabled.
            Control(Of CheckBox)(f, "CheckBoxSS").Checked = False
            Assert.Equal("0", Control(Of TextBox)(f, "TextBoxValorAbsoluto").Text)
            Assert.False(Control(Of TextBox)(f, "TextBoxSaturacion").Enabled)
            Control(Of Button)(f, "ButtonCalcular").PerformClick()
            ' From an empty reserve, January's surplus of 73.0 fills R and AR up to the capacity
            ' of 64.8, and the remaining 73.0 - 64.8 = 8.2 goes to E.
            Assert.Equal({64.8, 64.8, 8.2}, {3, 4, 6}.Select(Function(i) Math.Round(CDbl(Tabla(f).Rows(i)(1)), 1)))
        End Using
    End Sub

    <Fact>
    Public Sub PrimerMesRotatesTheHeaders()
        Using f = Mostrar()
            Dim Mes = Control(Of ComboBox)(f, "ComboBoxMes")
            ' The combo gets the focus first, as Teclear does for text boxes, so the change is
            ' made the way a user would make it.
            f.ActiveControl = Mes
            Mes.SelectedIndex = 9
            Dim t = Tabla(f)
            Assert.Equal({"Oct", "Nov", "Dic", "Ene", "Feb", "Mar", "Abr", "May", "Jun", "Jul", "Ago", "Sep"}, t.Columns.Cast(Of DataColumn)().Skip(1).Select(Function(c) c.ColumnName))
            ' Only the headers rotate: column 1 still holds 84.4, the value it held under Ene.
            Assert.Equal(84.4, CDbl(t.Rows(0)(1)))
        End Using
    End Sub

    <Fact>
    Public Sub NuevoClearsAndCalcularUsesCdc10()
        Using f = Mostrar()
            Control(Of Button)(f, "ButtonCalcular").PerformClick()
            ' Nuevo leaves two zeroed data rows with the 13 month columns, a capacity of 10 at
            ' full saturation, Enero as first month and no LabelIm result.
            Menu(f, "Archivo", "Nuevo")
            Dim t = Tabla(f)
            Assert.Equal(2, t.Rows.Count)
            Assert.Equal(13, t.Columns.Count)
            Assert.All(t.Rows.Cast(Of DataRow)().SelectMany(Function(r) r.ItemArray.Skip(1)), Sub(v) Assert.Equal(0.0, CDbl(v)))
            Assert.Equal({"10", "100", "10"}, {"TextBoxCDC", "TextBoxSaturacion", "TextBoxValorAbsoluto"}.Select(Function(n) Control(Of TextBox)(f, n).Text))
            Assert.Equal("Enero", Control(Of ComboBox)(f, "ComboBoxMes").Text)
            Assert.Equal("-", Control(Of Label)(f, "LabelIm").Text)

            t.Rows(0)(1) = 50
            Control(Of Button)(f, "ButtonCalcular").PerformClick()
            ' With a capacity of 10 and a full reserve, January's P of 50 against an ETP of 0
            ' keeps R at 10 and sends all 50 to E.
            Assert.Equal(10.0, CDbl(t.Rows(3)(1)))
            Assert.Equal(50.0, CDbl(t.Rows(6)(1)))
        End Using
    End Sub

    <Fact>
    Public Sub GuardarComoWritesWhatAbrirReadsBack()
        Dim sRuta = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".txt")
        Using f = Mostrar()
            ' Respondiendo types sRuta into the save dialog and accepts it.
            Respondiendo(Sub() Menu(f, "Archivo", "Guardar como..."), sRuta)
            ' The file holds the twelve P values, then the twelve ETP values, then capacity,
            ' saturated flag, first-month index and saturation, all separated by "|".
            Assert.Equal("84.4|81.3|59.4|51.2|25.1|18.4|1.3|1.7|18.4|56.9|102.4|108.6" & vbCrLf &
                         "11.4|18.8|56.8|84.5|110.2|126.8|151.4|162.2|102.8|73.4|24.3|15.1" & vbCrLf &
                         "64.8|True|0|100", IO.File.ReadAllText(sRuta))

            Dim t = Tabla(f)
            t.Rows(0)(1) = 7
            ' Abrir reloads the file over the edited cell, bringing back 84.4.
            Respondiendo(Sub() Menu(f, "Archivo", "Abrir"), sRuta)
            Assert.Equal(84.4, CDbl(t.Rows(0)(1)))

            ' Only the saturation changes, so the absolute value is recomputed on load: 64.8 × 50
            ' / 100 = 32.4.
            IO.File.WriteAllText(sRuta, IO.File.ReadAllText(sRuta).Replace("64.8|True|0|100", "64.8|True|0|50"))
            Respondiendo(Sub() Menu(f, "Archivo", "Abrir"), sRuta)
            Assert.Equal("32.4", Control(Of TextBox)(f, "TextBoxValorAbsoluto").Text)

            ' A file saying the soil is not saturated loads a reserve of 0, and index 9 selects
            ' Octubre and puts Oct first among the headers.
            IO.File.WriteAllText(sRuta, IO.File.ReadAllText(sRuta).Replace("64.8|True|0|50", "50|False|9|80"))
            Respondiendo(Sub() Menu(f, "Archivo", "Abrir"), sRuta)
            Assert.Equal({"50", "80", "0"}, {"TextBoxCDC", "TextBoxSaturacion", "TextBoxValorAbsoluto"}.Select(Function(n) Control(Of TextBox)(f, n).Text))
            Assert.False(Control(Of CheckBox)(f, "CheckBoxSS").Checked)
            Assert.Equal("Octubre", Control(Of ComboBox)(f, "ComboBoxMes").Text)
            Assert.Equal("Oct", t.Columns(1).ColumnName)
        End Using
        IO.File.Delete(sRuta)
    End Sub

    <Fact>
    Public Sub AbrirRefusesAFileOfAnotherShape()
        Dim sRuta = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".txt")
        Using f = Mostrar()
            ' The first text lacks the ETP line and the second has only eleven P values; Abrir
            ' must refuse both.
            For Each sDatos In {"1|2|3|4|5|6|7|8|9|10|11|12" & vbCrLf & "64.8|True|0|100",
                                "1|2|3|4|5|6|7|8|9|10|11" & vbCrLf & "1|2|3|4|5|6|7|8|9|10|11|12" & vbCrLf & "64.8|True|0|100"}
                IO.File.WriteAllText(sRuta, sDatos)
                Assert.Equal({"El archivo no se corresponde al formato de este programa."}, Respondiendo(Sub() Menu(f, "Archivo", "Abrir"), sRuta))
                ' A refused file leaves the table as it was.
                Assert.Equal(84.4, CDbl(Tabla(f).Rows(0)(1)))
            Next
        End Using
        IO.File.Delete(sRuta)
    End Sub

    <Fact>
    Public Sub ExportarPutsTheResultsInExcel()
        Using f = Mostrar()
            ' Before Calcular, Exportar only shows this message and no Excel window is opened.
            Assert.Equal({"Solo se pueden exportar datos tras realizar operaciones de calculo." & vbCrLf & "Para guardar listas de datos de entrada use la opcion 'Guardar como...'"},
                         Respondiendo(Sub() Menu(f, "Archivo", "Exportar Resultados", "A Excel")))
            Assert.DoesNotContain(Application.OpenForms.Cast(Of Form)(), Function(x) x.Text.StartsWith("Microsoft Excel"))

            Control(Of Button)(f, "ButtonCalcular").PerformClick()
            Menu(f, "Archivo", "Exportar Resultados", "A Excel")
            ' The Excel window is found by its title and disposed at the end of the block.
            Using Excel = Application.OpenForms.Cast(Of Form)().Single(Function(x) x.Text.StartsWith("Microsoft Excel"))
                Dim Hoja = Excel.Controls.OfType(Of TabControl)().Single().TabPages(0)
                Assert.Equal("BELMEVIK", Hoja.Text)
                Dim Celdas = Hoja.Controls.OfType(Of DataGridView)().Single()
                ' The grid indexer takes column first, so Celdas(0, r) walks column A, which holds
                ' the row labels under "Mes".
                Assert.Equal({"Mes", "P", "ETP", "P-ETP", "R", "AR", "ETR", "E", "D"}, Enumerable.Range(0, 9).Select(Function(r) Celdas(0, r).Value))
                Assert.Equal({"Mes", "Ene", "Feb", "Mar", "Abr", "May", "Jun", "Jul", "Ago", "Sep", "Oct", "Nov", "Dic", "TOTAL"}, Enumerable.Range(0, 14).Select(Function(c) Celdas(c, 0).Value))
                ' Column F, row 9 holds May's D and column N, row 8 holds E's total; the last
                ' argument makes the comparison use one decimal place.
                Assert.Equal(-53.6, CDbl(Celdas(5, 8).Value), 1)
                Assert.Equal(244.9, CDbl(Celdas(13, 7).Value), 1)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub CreditosOpensTheCreditsWindow()
        Using f = Mostrar()
            ' Creditos must show a visible credits window with its title set.
            Menu(f, "Ayuda", "Creditos")
            Using Creditos = Application.OpenForms.OfType(Of BELMEVIK.FormCreditos)().Single()
                Assert.True(Creditos.Visible)
                Assert.Equal("LanlaTor - Creditos", Creditos.Text)
            End Using
        End Using
    End Sub
End Class
