'R5, R6, R7, R10: format panel, alarm, printing (no printer under Mono: the print job's own handler), language
Public Class FormatoTests

    ''' <summary>
    ''' Opens the format panel from the note's options button. It checks that frmMain's one shared
    ''' frmFormat is now bound to that note before returning it.
    ''' </summary>
    Private Shared Function AbrirFormato(ByVal f As RENVENIX.frmMain, ByVal nota As RENVENIX.frmNote) As RENVENIX.frmFormat
        Llamar(nota, "btnOptions_Click", nota.btnOptions, Clic())
        Assert.Same(nota, f.frmFormat.frmNote)
        Return f.frmFormat
    End Function

    <Fact> Public Sub R5_ElPanelDaFormatoYRecuerdaLosColores()
        EnUI(Sub()
                 Dim f As RENVENIX.frmMain = NotasTests.ArrancarConNotas()
                 Dim nota As RENVENIX.frmNote = f.notes(1)
                 Dim fmt As RENVENIX.frmFormat = AbrirFormato(f, nota)
                 Assert.NotEqual(-1, fmt.cmbFont.SelectedIndex)
                 ' Chooses a font by name. FindString returns -1 if the font is not listed.
                 fmt.cmbFont.SelectedIndex = fmt.cmbFont.FindString("DejaVu Sans")
                 nota.txtNote.SelectAll()
                 Llamar(fmt, "btnBold_Click", fmt.btnBold, Clic())
                 ' With the whole text selected, the bold button must put \b before the word
                 ' loaded from n1.rtf.
                 Assert.Contains("\b uno", nota.txtNote.Rtf)
                 ' Index 5 of the size list must come out as \fs28, which in RTF half-points is 14
                 ' points.
                 fmt.cmbFontSize.SelectedIndex = 5
                 Assert.Contains("\fs28", nota.txtNote.Rtf)
                 ' The background color must reach both the note form and its text box.
                 Llamar(fmt, "SetearColorFondo", Color.LightBlue)
                 Assert.Equal(Color.LightBlue.ToArgb(), nota.BackColor.ToArgb())
                 Assert.Equal(Color.LightBlue.ToArgb(), nota.txtNote.BackColor.ToArgb())

                 ' Sixteen strings from 100 to 115, one per custom color slot, so the last slot
                 ' holds "115".
                 Poner(fmt, "CustomColors", Enumerable.Range(100, 16).Select(Function(i) i.ToString()).ToArray())
                 Llamar(fmt, "guardarCustomColors")
                 ' Save writes MemoFix.xml, which Tabla then rereads.
                 f.Save()
                 Assert.Equal(16, Tabla("CustomColors").Rows.Count)
                 Assert.Equal(Color.LightBlue.ToArgb().ToString(), Tabla("Notes").Rows(0)("bgColor"))
                 ' A new panel loads its custom colors from the saved data, so slot 16 reading
                 ' "115" shows they survived the save.
                 Dim otro As New RENVENIX.frmFormat
                 Llamar(otro, "cargarCustomColors")
                 Assert.Equal("115", CType(Campo(otro, "CustomColors"), String())(15))
             End Sub)
    End Sub

    <Fact> Public Sub R6_LaAlarmaLevantaLaNotaYSigueLaRepeticion()
        EnUI(Sub()
                 Dim f As RENVENIX.frmMain = NotasTests.ArrancarConNotas()
                 Dim nota As RENVENIX.frmNote = f.notes(1)
                 Dim fmt As RENVENIX.frmFormat = AbrirFormato(f, nota)
                 ' Index 1 of the repeat list behaves as daily: after the alarm fires, the date
                 ' moves one day on.
                 fmt.cmbRepeat.SelectedIndex = 1
                 ' One minute in the past, so the first timer tick finds the alarm due.
                 Dim cuando As Date = Now.AddMinutes(-1)
                 fmt.dtpDate.Value = cuando
                 fmt.chkActive.Checked = True
                 ' Enabling the alarm sets iAlarm to 1 on the note.
                 Llamar(fmt, "chkActive_CheckStateChanged", fmt.chkActive, Clic())
                 Assert.Equal(1S, nota.iAlarm)
                 ' One tick of the alarm timer raises the due note above other windows and moves
                 ' its date to the next repeat.
                 Llamar(f, "tmrAlarm_Tick", Nothing, Clic())
                 ' Seconds are dropped. For example, 10:07:42 is kept as 10:07:00, and one daily
                 ' repeat gives 10:07:00 on the next day.
                 Dim previsto As New Date(cuando.Year, cuando.Month, cuando.Day, cuando.Hour, cuando.Minute, 0)
                 Assert.Equal(previsto.AddDays(1), nota.dtAlarmDate)
                 Assert.True(nota.TopMost)
                 ' Comparing one pixel checks that the options button now shows image 6 of the
                 ' icon list.
                 Assert.Equal(CType(nota.imgIcons1.Images(6), Bitmap).GetPixel(8, 8), CType(nota.btnOptions.Image, Bitmap).GetPixel(8, 8))
             End Sub)
    End Sub

    <Fact> Public Sub R6_ProximaFechaSegunLaRepeticion()
        EnUI(Sub()
                 Dim f As RENVENIX.frmMain = NotasTests.ArrancarConNotas()
                 Dim viernes As New Date(2026, 12, 18, 9, 0, 0)
                 ' Starting from the Friday in viernes: repeat 2 gives the Monday three days on,
                 ' skipping the weekend; 3 gives one week on; 4 the same day a month on; 5 the
                 ' same day a year on.
                 For Each caso As Object() In {New Object() {2, viernes.AddDays(3)}, New Object() {3, viernes.AddDays(7)},
                                               New Object() {4, New Date(2027, 1, 18, 9, 0, 0)}, New Object() {5, New Date(2027, 12, 18, 9, 0, 0)}}
                     Dim args As Object() = {viernes, caso(0), 1S}
                     ' The date is updated in place, so the result is read back from args(0).
                     Llamar(f, "ObtenerProximaFecha", args)
                     Assert.Equal(caso(1), args(0))
                 Next
                 ' From a Thursday, repeat 2 gives the very next day.
                 Dim jueves As Object() = {viernes.AddDays(-1), 2, 1S}
                 Llamar(f, "ObtenerProximaFecha", jueves)
                 Assert.Equal(viernes, jueves(0))
                 ' With repeat 0 the third, short argument goes from 1 to 0.
                 Dim nunca As Object() = {viernes, 0, 1S}
                 Llamar(f, "ObtenerProximaFecha", nunca)
                 Assert.Equal(0S, nunca(2))
             End Sub)
    End Sub

    <Fact> Public Sub R7_ImprimeElTextoPorPartes()
        EnUI(Sub()
                 Dim f As RENVENIX.frmMain = NotasTests.ArrancarConNotas()
                 Dim nota As RENVENIX.frmNote = f.notes(1)
                 ' The backslashes are literal characters here. The assertions below show the
                 ' begin-print handler splitting the text on them.
                 nota.txtNote.Text = "uno\dos\tres"
                 Llamar(nota, "OnBeginPrint", nota.PrintDocument1, New Printing.PrintEventArgs())
                 ' Only the job setup is checked: the three lines are stored and the printed-line
                 ' counter is reset to 0.
                 Assert.Equal(New String() {"uno", "dos", "tres"}, Campo(nota, "lines"))
                 Assert.Equal(0, Campo(nota, "linesPrinted"))
             End Sub)
    End Sub

    <Fact> Public Sub R10_ElIdiomaCambiaMenusYPanelesYSeGuarda()
        EnUI(Sub()
                 Dim f As RENVENIX.frmMain = NotasTests.ArrancarConNotas()
                 ' A new item carrying the language's text is enough, since the handler picks its
                 ' action from the item's text.
                 Llamar(f, "CMenuClick", New MenuItem("Inglés"), Clic())
                 Assert.Equal("en", f.strCulture)
                 Assert.Contains("Show notes", f.menuForm.MenuItems.Cast(Of MenuItem)().Select(Function(m) m.Text))
                 Dim nota As RENVENIX.frmNote = f.notes(1)
                 ' Activating the note rebuilds its text menu in the current language.
                 Llamar(nota, "frmNote_Activated", nota, Clic())
                 Assert.Equal("Cut", nota.menuText.MenuItems(0).Text)
                 Assert.Equal("Date", AbrirFormato(f, nota).lblDate.Text)
                 f.Save()
                 ' The chosen culture is saved in the General table.
                 Assert.Equal("en", Tabla("General").Rows(0)("Cultura"))

                 Dim idioma As New RENVENIX.frmIdioma With {.frmMain = f}
                 idioma.Show()
                 ' Index 2 of the language list selects pt-BR, as the assertion shows.
                 idioma.cboIdioma.SelectedIndex = 2
                 Llamar(idioma, "btnCargar_Click", idioma.btnCargar, Clic())
                 Assert.Equal("pt-BR", f.strCulture)
                 Assert.Contains("Exibir notas", f.menuForm.MenuItems.Cast(Of MenuItem)().Select(Function(m) m.Text))
             End Sub)
    End Sub

End Class
