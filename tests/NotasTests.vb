'R1, R2, R3, R9, R18: start state, new note, keeping a note, the dispenser, the log
Public Class NotasTests

    ''' <summary>
    ''' Contents for MemoFix.xml: one General row, one Campana row, one board with Index 2, and
    ''' three notes whose files ArrancarConNotas writes. Note 2 is read-only and on top; note 3 is
    ''' minimized, on board 2, with Alarm 1 and Repeat 3.
    ''' </summary>
    Public Const MemoFix As String = "<NewDataSet>" &
        "<General><Cultura>es-AR</Cultura><LastUpdater>0</LastUpdater><LastIamAlive>0</LastIamAlive><WriteLog>0</WriteLog><DispenserOnTop>True</DispenserOnTop><Email>yo@correo.com</Email><Country>AR</Country></General>" &
        "<Campana><Id>7</Id><Color>-256</Color><SponsoredMessage>Promo</SponsoredMessage></Campana>" &
        "<Memos><Index>2</Index><Name>Trabajo</Name><Top>150</Top><Left>100</Left><Width>500</Width><Height>400</Height><OnTop>False</OnTop><Visible>False</Visible></Memos>" &
        "<Notes><FileName>n1.rtf</FileName><bgColor>-32</bgColor><Alarm>0</Alarm><AlarmTime>0</AlarmTime><Repeat>0</Repeat><Top>10</Top><Left>20</Left><Width>200</Width><Height>180</Height><Memo>-1</Memo><OnTop>False</OnTop><IsMinimized>False</IsMinimized><ReadOnly>False</ReadOnly></Notes>" &
        "<Notes><FileName>n2.rtf</FileName><bgColor>-16711681</bgColor><Alarm>0</Alarm><AlarmTime>0</AlarmTime><Repeat>0</Repeat><Top>30</Top><Left>240</Left><Width>210</Width><Height>190</Height><Memo>-1</Memo><OnTop>True</OnTop><IsMinimized>False</IsMinimized><ReadOnly>True</ReadOnly></Notes>" &
        "<Notes><FileName>n3.rtf</FileName><bgColor>-16744193</bgColor><Alarm>1</Alarm><AlarmTime>640000000000000000</AlarmTime><Repeat>3</Repeat><Top>5</Top><Left>5</Left><Width>220</Width><Height>200</Height><Memo>2</Memo><OnTop>False</OnTop><IsMinimized>True</IsMinimized><ReadOnly>False</ReadOnly></Notes>" &
        "</NewDataSet>"

    ''' <summary>
    ''' Clears the program files, writes the data file and three RTF notes, then runs the load
    ''' steps. It must be called inside EnUI, like every other form work.
    ''' </summary>
    Public Shared Function ArrancarConNotas() As Object
        Reiniciar()
        Escribir("MemoFix.xml", MemoFix)
        Escribir("n1.rtf", "{\rtf1\ansi uno}")
        Escribir("n2.rtf", "{\rtf1\ansi dos}")
        Escribir("n3.rtf", "{\rtf1\ansi tres}")
        Return Arrancar()
    End Function

    ''' <summary>
    ''' Loads the data file, checks that its fields reached notes, boards and profile, then saves
    ''' and compares the saved notes table with the original.
    ''' </summary>
    <Fact> Public Sub R1_LoKeyGuardadoVuelveYSeGuardaIgual()
        EnUI(Sub()
                 Dim f As RENVENIX.frmMain = ArrancarConNotas()
                 Assert.Equal(3, f.notes.Count)
                 Assert.Equal("uno", CType(f.notes(1), RENVENIX.frmNote).txtNote.Text.Trim())
                 Dim n2 As RENVENIX.frmNote = f.notes(2)
                 Dim n3 As RENVENIX.frmNote = f.notes(3)
                 Assert.Equal(-16711681, n2.BackColor.ToArgb())
                 Assert.True(n2.txtNote.ReadOnly)
                 Assert.True(n2.TopMost)
                 Assert.Same(f.memoboards(2), n3.MdiParent)
                 Assert.Equal("Trabajo", f.memoboards(2).Text)
                 Assert.True(n3.IsMinimized)
                 ' A minimized note is 70 pixels high, whatever height was saved.
                 Assert.Equal(70, n3.Height)
                 Assert.Equal(1S, n3.iAlarm)
                 ' Image 6 on the options button appears with an active alarm, as in the R6 alarm
                 ' test.
                 Assert.Equal(CType(n3.imgIcons1.Images(6), Bitmap).GetPixel(8, 8), CType(n3.btnOptions.Image, Bitmap).GetPixel(8, 8))
                 Assert.Equal(3, n3.Repeat)
                 Assert.Equal("7", f.strCampanaId)
                 Assert.Equal("yo@correo.com", f.strPerfilEmail)
                 ' Loading creates this image file in the program folder.
                 Assert.True(File.Exists(Path.Combine(Dir, "imgAutoGenerate.akd")))
                 Assert.True(f.menuForm.MenuItems.Count > 0)

                 f.Save()
                 Dim antes As New DataSet
                 antes.ReadXml(New StringReader(MemoFix))
                 Dim notas As DataTable = Tabla("Notes")
                 ' Top and Left are left out of the loop; only the first note's Left is checked
                 ' below. Values are compared as strings for all three rows.
                 For i As Integer = 0 To 2
                     For Each col As String In {"FileName", "bgColor", "Alarm", "AlarmTime", "Repeat", "Width", "Height", "Memo", "OnTop", "IsMinimized", "ReadOnly"}
                         Assert.Equal(antes.Tables("Notes").Rows(i)(col).ToString(), notas.Rows(i)(col).ToString())
                     Next
                 Next
                 Assert.Equal("20", notas.Rows(0)("Left").ToString())
                 Assert.Equal("Promo", Tabla("Campana").Rows(0)("SponsoredMessage"))
                 Assert.Equal("Trabajo", Tabla("Memos").Rows(0)("Name"))
             End Sub)
    End Sub

    <Fact> Public Sub R2_DobleClicCreaUnaNotaConElColorDeLaCampana()
        EnUI(Sub()
                 Dim f As RENVENIX.frmMain = ArrancarConNotas()
                 ' A double click on the dispenser picture creates note 4, which takes the Campana
                 ' row's Color (-256) as its background.
                 Llamar(f, "frmMain_DoubleClick", f.PictureBox1, Clic())
                 Assert.Equal(4, f.notes.Count)
                 Assert.Equal(4, f.notes(4).noteIndex)
                 Assert.Equal(-256, f.notes(4).BackColor.ToArgb())
                 ' The new note is saved at once, so the table already has four rows.
                 Assert.Equal(4, Tabla("Notes").Rows.Count)
                 Assert.True(File.Exists(Path.Combine(Dir, f.notes(4).Path)))
             End Sub)
    End Sub

    <Fact> Public Sub R3_LaNotaGuardaSuTextoSeContraeYSeBloquea()
        EnUI(Sub()
                 Dim f As RENVENIX.frmMain = ArrancarConNotas()
                 Dim nota As RENVENIX.frmNote = f.notes(1)
                 nota.txtNote.Text = "texto nuevo"
                 ' Losing focus writes the text into the note's RTF file.
                 Llamar(nota, "txtNote_LostFocus", nota.txtNote, Clic())
                 Assert.Contains("texto nuevo", File.ReadAllText(Path.Combine(Dir, "n1.rtf")))

                 ' The button toggles the height: 70 while minimized, back to the saved 180 when
                 ' restored.
                 Llamar(nota, "btnMaximMinimize_Click", Nothing, Clic())
                 Assert.Equal(70, nota.Height)
                 Llamar(nota, "btnMaximMinimize_Click", Nothing, Clic())
                 Assert.Equal(180, nota.Height)
                 Assert.False(nota.IsMinimized)

                 Llamar(nota, "btnOnTop_Click", Nothing, Clic())
                 Assert.True(nota.TopMost)

                 ' The menu action is found by its Spanish text, matching the es-AR culture of the
                 ' data file.
                 Llamar(nota, "CMenuClick", New MenuItem("Seleccionar todo"), Clic())
                 Assert.Equal(nota.txtNote.Text.Length, nota.txtNote.SelectionLength)
                 nota.txtNote.SelectionFont = New Font(nota.txtNote.Font, FontStyle.Bold)
                 Llamar(nota, "CMenuClick", New MenuItem("Insertar fecha y hora"), Clic())
                 ' The inserted date follows the es-AR short pattern, and the bold check after it
                 ' shows the existing formatting was kept.
                 Assert.Contains(Now.ToString(New Globalization.CultureInfo("es-AR").DateTimeFormat.ShortDatePattern), nota.txtNote.Text)
                 Assert.Contains("\b texto nuevo", nota.txtNote.Rtf)
                 Llamar(nota, "CMenuClick", New MenuItem("Bloquear escritura"), Clic())
                 Assert.True(nota.txtNote.ReadOnly)
                 ' Item 9 of the text menu switches its label between the lock and unlock texts.
                 Assert.Equal("Desbloquear escritura", nota.menuText.MenuItems(9).Text)
                 Llamar(nota, "CMenuClick", New MenuItem("Desbloquear escritura"), Clic())
                 Assert.False(nota.txtNote.ReadOnly)
             End Sub)
    End Sub

    <Fact> Public Sub R9_ElDispensadorSeArrastraYMuestraElManual()
        EnUI(Sub()
                 Dim f As RENVENIX.frmMain = ArrancarConNotas()
                 ' Mouse down at 5,6 inside the picture starts a drag. Each timer tick keeps that
                 ' offset under the cursor, so a cursor at 300,200 puts the form at 295,194.
                 Llamar(f, "PictureBox1_MouseDown", f.PictureBox1, New MouseEventArgs(MouseButtons.Left, 1, 5, 6, 0))
                 Cursor.Position = New Point(300, 200)
                 Llamar(f, "dragTimer_Tick", Nothing, Clic())
                 Assert.Equal(New Point(300 - 5, 200 - 6), f.Location)
                 Llamar(f, "PictureBox1_MouseUp", f.PictureBox1, New MouseEventArgs(MouseButtons.Left, 1, 5, 6, 0))
                 ' Mouse up ends the drag state.
                 Assert.False(Campo(f, "isDraging"))

                 ' The item arrives already checked, so the handler turns the option off: the
                 ' dispenser stops being topmost and False is saved.
                 Llamar(f, "CMenuClick", New MenuItem("Siempre visible") With {.Checked = True}, Clic())
                 Assert.False(f.TopMost)
                 f.Save()
                 Assert.Equal("False", Tabla("General").Rows(0)("DispenserOnTop").ToString())

                 Llamar(f, "CMenuClick", New MenuItem("Manual del usuario"), Clic())
                 ' The manual opens as a new note added last to notes, read-only and 490 pixels
                 ' wide.
                 Dim manual As RENVENIX.frmNote = f.notes(f.notes.Count)
                 Assert.Contains("Manual del usuario", manual.txtNote.Text)
                 Assert.True(manual.txtNote.ReadOnly)
                 Assert.Equal(490, manual.Width)
             End Sub)
    End Sub

    <Fact> Public Sub R18_WriteLogDBGEscribeElLog()
        EnUI(Sub()
                 Reiniciar()
                 ' Only WriteLog changes, to DBG, which makes loading write a daily file under log
                 ' named with the date as ddMMyyyy.
                 Escribir("MemoFix.xml", MemoFix.Replace("<WriteLog>0</WriteLog>", "<WriteLog>DBG</WriteLog>"))
                 Arrancar()
                 Dim log As String = Path.Combine(Dir, "log", "logapp_" & Now.ToString("ddMMyyyy") & ".log")
                 Assert.Contains("Voy a cargar las imagenes", File.ReadAllText(log))
             End Sub)
    End Sub

End Class
