' Lets the user format and schedule a sticky note from a side panel: font, size, style, colour,
' alignment and bullets go straight to the note's rich text box, and the Alarm tab writes an alarm
' flag, date and repeat choice back onto the note. The panel owns no text of its own; every change
' lands on frmNote, which must be assigned before the form loads. Load runs Initialize, then
' SetUICulture, then LoadComboRepeat, and that order matters because the repeat list reads strings
' from the resource manager created by SetUICulture. Custom background colours persist across
' sessions in an XML file beside the executable.
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Resources
Imports System.Globalization
Imports System.Threading


Public Class frmFormat
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The note being edited; Initialize, every handler and LoadComboRepeat read it, so it must be
    ''' set before Show, and btnClose_Click clears it.
    ''' </summary>
    Public frmNote As RENVENIX.frmNote
    ''' <summary>
    ''' Created in SetUICulture and later read by LoadComboRepeat.
    ''' </summary>
    Private RM As ResourceManager
    ''' <summary>
    ''' Base name of the XML file that stores the custom colours, resolved against the startup
    ''' folder.
    ''' </summary>
    Dim xmlName As String = "MemoFix"
    ''' <summary>
    ''' Sixteen slots, one per custom colour square in ColorDialog, held as strings because they
    ''' round-trip through a DataSet column.
    ''' </summary>
    Dim CustomColors(15) As String
    
    Private Sub frmFormat_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Initialize positions the panel from frmNote, so the note must already be assigned.
        Initialize()


        ' Must precede LoadComboRepeat, which uses RM for its label and item texts.
        SetUICulture(frmMain.strCulture)

        'Cargo el combo de repeats
        LoadComboRepeat()

        ' Day-first 24-hour layout by default; only the "en" culture switches to US patterns, for
        ' example M/d/yyyy h:mm tt.
        Dim MyFormat As String = "dd/MM/yyyy HH:mm:ss"

        If frmMain.strCulture = "en" Then
            Dim usCulture As New System.Globalization.CultureInfo("en-US")
            MyFormat = usCulture.DateTimeFormat.ShortDatePattern + " " + usCulture.DateTimeFormat.ShortTimePattern
        End If

        Me.dtpDate.CustomFormat = MyFormat

    End Sub

     Private Sub Initialize()

        'Cargando los fonts del sistema en el combo de fonts.
        Me.cmbFont.Items.AddRange(FontFamily.Families)
        ' The items are FontFamily objects, so the combo shows and values each by its Name
        ' property.
        Me.cmbFont.ValueMember = "Name"
        Me.cmbFont.DisplayMember = "Name"


        'Seleccionando Arial
        If Me.cmbFont.FindString("Arial")<> -1 Then
          
                ' FindString is a case-insensitive prefix search, so the first family whose name
                ' starts with "Arial" is picked; -1 means none matched and the first family is
                ' used instead.
                Me.cmbFont.SelectedIndex = Me.cmbFont.FindString("Arial")

        Else
            Me.cmbFont.SelectedIndex = 0
        End If


        'Selecting font size
        Me.cmbFontSize.SelectedIndex = 2

        ' Docks the panel to the left of the note with a 5-pixel gap, e.g. note Left 300 and panel
        ' Width 200 give Left 95, tops aligned.
        Me.Left =     Me.frmNote.Left - Me.Width - 5
        Me.Top = Me.frmNote.Top

        ' Copies the note's colour onto its text box too, so both already match before the user
        ' picks one.
        SetearColorFondo(Me.frmNote.BackColor)

     

    End Sub

    Public Sub SetUICulture(ByVal culture As String)
        ' Assigned before the Try so RM exists even when the culture is rejected, letting
        ' LoadComboRepeat still run.
        RM = New ResourceManager(GetType(frmFormat))
        Try
            ' An unknown culture name makes the CultureInfo constructor throw, which lands in the
            ' Catch and leaves the labels at their designer text.
            System.Threading.Thread.CurrentThread.CurrentUICulture = New CultureInfo(culture)

            'Sets form objects to the culture
            Me.tabAlarma.Text = RM.GetString("strAlarm")
            Me.tabFormato.Text = RM.GetString("strFormat")
            Me.lblActivate.Text = RM.GetString("lblActivate")
            Me.lblDate.Text = RM.GetString("lblDate")
            
        Catch
            ' Only a message; loading carries on with whatever UI culture the thread already had.
            MessageBox.Show("Locale '" & culture & "' isn't supported", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnBold_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBold.Click
        ' The toolbar button is toggled by hand, so its pressed look tracks clicks rather than the
        ' selection's actual style.
        Me.btnBold.Checked = Not Me.btnBold.Checked
        ' The combo was filled from FontFamily.Families in the same order, so its index picks the
        ' matching family.
        Dim fam As FontFamily = FontFamily.Families(Me.cmbFont.SelectedIndex)
        ' Xor flips only the Bold bit of the current style, e.g. Bold|Italic becomes Italic while
        ' Italic alone becomes Bold|Italic.
        Me.frmNote.txtNote.SelectionFont = New Font(fam.Name, Convert.ToSingle(Me.cmbFontSize.Text), (EstiloSeleccion() Xor FontStyle.Bold))
    End Sub

    Private Sub btnItalic_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnItalic.Click
        Me.btnItalic.Checked = Not Me.btnItalic.Checked
        Dim fam As FontFamily = FontFamily.Families(Me.cmbFont.SelectedIndex)
        ' Same toggle as bold, flipping only the Italic bit.
        Me.frmNote.txtNote.SelectionFont = New Font(fam.Name, Convert.ToSingle(Me.cmbFontSize.Text), (EstiloSeleccion() Xor FontStyle.Italic))
    End Sub

    Private Sub btnUnderline_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUnderline.Click
        Me.btnUnderline.Checked = Not Me.btnUnderline.Checked
        Dim fam As FontFamily = FontFamily.Families(Me.cmbFont.SelectedIndex)
        ' Same toggle as bold, flipping only the Underline bit.
        Me.frmNote.txtNote.SelectionFont = New Font(fam.Name, Convert.ToSingle(Me.cmbFontSize.Text), (EstiloSeleccion() Xor FontStyle.Underline))

    End Sub

    Private Sub cmbFont_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFont.SelectedIndexChanged
        Try
            Dim fam As FontFamily = FontFamily.Families(Me.cmbFont.SelectedIndex)
            ' Convert.ToSingle throws when the size box text isn't a number, for example before a
            ' size is selected during Initialize; the Catch swallows that.
            Me.frmNote.txtNote.SelectionFont = New Font(fam.Name, Convert.ToSingle(Me.cmbFontSize.Text), EstiloSeleccion())
        Catch ex As Exception
            Me.frmNote.Focus()
            Me.frmNote.txtNote.Focus()
        Finally
            ' Runs on success and on failure, handing focus back to the note's text so typing
            ' continues there after a pick.
            Me.frmNote.Focus()
            Me.frmNote.txtNote.Focus()

        End Try
    End Sub

    ''' <summary>
    ''' The selection's style, or the box's style when the selection mixes fonts (SelectionFont is
    ''' then Nothing).
    ''' </summary>
    Private Function EstiloSeleccion() As FontStyle
        Return If(Me.frmNote.txtNote.SelectionFont, Me.frmNote.txtNote.Font).Style
    End Function

    Private Sub cmbFontSize_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFontSize.SelectedIndexChanged
        Try
            Dim fam As FontFamily = FontFamily.Families(Me.cmbFont.SelectedIndex)
            ' Keeps family and style, changing only the size of the selected text.
            Me.frmNote.txtNote.SelectionFont = New Font(fam.Name, Convert.ToSingle(Me.cmbFontSize.Text), EstiloSeleccion())
        Catch ex As Exception
            Me.frmNote.Focus()
            Me.frmNote.txtNote.Focus()
        Finally
            Me.frmNote.Focus()
            Me.frmNote.txtNote.Focus()
        End Try
    End Sub

    Private Sub btnFontColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFontColor.Click
        Dim ColorDialog As New ColorDialog
        If ColorDialog.ShowDialog() = DialogResult.OK Then
            ' Colours only the selected text, unlike the note colour button which repaints the
            ' whole note.
            Me.frmNote.txtNote.SelectionColor = ColorDialog.Color
        End If
    End Sub

    Private Sub btnNoteColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNotecolor.Click
        Dim ColorDialog As New ColorDialog
        ' Reloads the saved squares each time so the dialog opens with the last stored custom
        ' colours.
        cargarCustomColors()
        ' Each stored string is converted to Integer, the form ColorDialog expects for its custom
        ' colours.
        ColorDialog.CustomColors = New Integer(15) {CustomColors(0), CustomColors(1), CustomColors(2), CustomColors(3), CustomColors(4), CustomColors(5), CustomColors(6), CustomColors(7), CustomColors(8), CustomColors(9), CustomColors(10), CustomColors(11), CustomColors(12), CustomColors(13), CustomColors(14), CustomColors(15)}

        If ColorDialog.ShowDialog() = DialogResult.OK Then
            ' Applied before saving, so a failed save still leaves the note recoloured.
            SetearColorFondo(ColorDialog.Color)
            Dim i As Integer
            For i = 0 To ColorDialog.CustomColors.Length - 1
                CustomColors(i) = ColorDialog.CustomColors(i)
            Next
            ' Saved only on OK; squares edited in a cancelled dialog are discarded.
            guardarCustomColors()
        End If
    End Sub

    Private Function ObtenerFecha(ByVal Fecha As Date) As System.DateTime
        ' Rebuilds the value with seconds and milliseconds dropped, e.g. 14:35:47.250 becomes
        ' 14:35:00, so the alarm fires on a whole minute.
        Dim DateNew As Date = New Date(Fecha.Year, Fecha.Month, Fecha.Day, Fecha.Hour, Fecha.Minute, 0)
        Return DateNew
    End Function

    Private Sub dtpDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDate.ValueChanged
        ' Only an active alarm follows the picker; while unchecked, date changes leave the note
        ' alone.
        If chkActive.Checked = True Then
            Me.frmNote.Alarm = 1
            ' LoadComboRepeat setting dtpDate.Value also lands here once the box is checked,
            ' rewriting the same truncated date.
            Me.frmNote.dtAlarmDate = ObtenerFecha(Me.dtpDate.Value)
            If Me.cmbRepeat.SelectedIndex > 0 Then
            End If

        End If
    End Sub

    Private Sub chkActive_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkActive.CheckStateChanged
        If Me.chkActive.Checked Then

            ' Only an inactive note takes the picker's date and repeat; re-checking when Alarm is
            ' already 1, as during load, keeps the stored values.
            If Me.frmNote.Alarm = 0 Then
                Me.frmNote.Alarm = 1
                Me.frmNote.dtAlarmDate = ObtenerFecha(Me.dtpDate.Value)
                If Me.cmbRepeat.SelectedIndex > 0 Then
                    Me.frmNote.Repeat = Me.cmbRepeat.SelectedIndex
                End If
            End If

        Else
            ' Clears the flag but leaves dtAlarmDate on the note.
            Me.frmNote.Alarm = 0
        End If
    End Sub

    Private Sub btnClose_Mouse(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.MouseEnter

    End Sub

    Private Sub btnClose_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnClose.MouseMove

    End Sub

    Private Sub btnClose_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.MouseLeave
        ' sender is late bound, so this works for any control with a BorderStyle property raising
        ' the event.
        sender.BorderStyle = BorderStyle.None
    End Sub

    Private Sub frmFormat_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        Me.btnClose.BorderStyle = BorderStyle.None
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' The note is read before frmNote is cleared below; reversing these steps would
        ' dereference Nothing.
        Me.frmNote.SetearIconoAlarma(Me.chkActive.Checked)
        Me.frmNote._supressFoco = False
        ' Closes through the main form's reference to this panel rather than through Me.
        Me.frmNote.frmMain.frmFormat.Close()
        Me.frmNote = Nothing
        

    End Sub

    Private Sub btnLeft_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLeft.CheckedChanged
        Me.frmNote.txtNote.SelectionAlignment = HorizontalAlignment.Left
    End Sub

    Private Sub btnCenter_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCenter.CheckedChanged
        Me.frmNote.txtNote.SelectionAlignment = HorizontalAlignment.Center
    End Sub

    Private Sub btnRight_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRight.CheckedChanged
        Me.frmNote.txtNote.SelectionAlignment = HorizontalAlignment.Right
    End Sub

    Private Sub btnVinieta_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnVinieta.Click
        ' Toggles bullets for the selected paragraphs.
        Me.frmNote.txtNote.SelectionBullet = Not (Me.frmNote.txtNote.SelectionBullet)
    End Sub

    Private Sub guardarCustomColors()
        Dim myDataSet As DataSet = New DataSet()
        Dim myDataTable As DataTable = New DataTable()
        Dim myDataRow As DataRow
        Dim XmlPath As String
        XmlPath = Application.StartupPath & "\" & xmlName & ".xml"

        ' The existing file is read first so any other tables it holds are written back unchanged.
        If (File.Exists(XmlPath)) Then
            myDataSet.ReadXml(XmlPath)
        End If
        If Not (myDataSet.Tables("CustomColors") Is Nothing) Then
            ' Removing and rebuilding the table guarantees exactly one row per slot, 16 in all,
            ' instead of adding rows to old ones.
            myDataSet.Tables.Remove("CustomColors")
        End If

        'Create new table
        myDataTable.TableName = "CustomColors"
        myDataTable.Columns.Add("Color")
        myDataSet.Tables.Add(myDataTable)

        'Carga el Dataset
        Dim i As Integer
        For i = 0 To CustomColors.Length - 1
            myDataRow = myDataSet.Tables("CustomColors").NewRow()
            myDataRow("Color") = CustomColors(i)
            myDataSet.Tables("CustomColors").Rows.Add(myDataRow)
        Next

        Try
            ' Write failures are ignored; the colours stay in memory for this session.
            myDataSet.WriteXml(XmlPath)
        Catch ex As Exception
        End Try

        myDataSet = Nothing
    End Sub

    Private Sub cargarCustomColors()

        Dim myDataSet As DataSet = New DataSet()
        Dim myDataTable As DataTable = New DataTable()
        Dim myDataRow As DataRow
        Dim i As Integer

        Dim XmlPath As String
        XmlPath = Application.StartupPath & "\" & xmlName & ".xml"

        If (File.Exists(XmlPath)) Then
            myDataSet.ReadXml(XmlPath)
        End If

        ' Without the file or table the array keeps its current values; rows are copied in file
        ' order into slots 0 upward.
        If Not (myDataSet.Tables("CustomColors") Is Nothing) Then
            i = 0
            For Each myDataRow In myDataSet.Tables("CustomColors").Rows
                CustomColors(i) = myDataRow("Color")
                i = i + 1
            Next
        End If

        myDataSet = Nothing
    End Sub

    Private Sub SetearColorFondo(ByVal color As System.Drawing.Color)

        ' Both are set so the text area and the note's frame show one colour.
        Me.frmNote.txtNote.BackColor = color
        Me.frmNote.BackColor = color


    End Sub

    Private Sub TabControl1_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles TabControl1.DrawItem


    End Sub

    ''' <summary>
    ''' Paints one tab header: the selected tab gets the focused colours and a fill inset 4 pixels
    ''' from the left and 2 from the right, e.g. Bounds X 10 and Width 80 give a fill from X 14 with
    ''' width 74.
    ''' </summary>
    Private Sub DrawTab(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs, ByVal FocusedBackColor As System.Drawing.Color, ByVal FocusedForeColor As System.Drawing.Color, ByVal NonFocusedBackColor As System.Drawing.Color, ByVal NonFocusedForeColor As System.Drawing.Color)

        ' sf stringformat is used for text allignment
        Dim sf As New System.Drawing.StringFormat
        ' tabbrush is used to fill the background of the tab
        Dim tabbrush As System.Drawing.Brush
        ' tabtextbrush is used to draw the text of the tab
        Dim tabtextbrush As System.Drawing.Brush
        ' tabfont is the font to use when drawing the tabs text
        Dim tabfont As System.Drawing.Font

        ' here we check whether the tab being drawn is the selected tab
        If e.Index = Me.TabControl1.SelectedIndex Then

            ' we are drawing the selected tab, so we use a regular font
            tabfont = New Font(e.Font, FontStyle.Regular)
            ' and the FocusedBackColor for the brushes
            tabbrush = New System.Drawing.SolidBrush(FocusedBackColor)
            tabtextbrush = New System.Drawing.SolidBrush(FocusedForeColor)
            ' set the backcolor of the corresponding tabpage to the focusedbackcolor
            Me.TabControl1.TabPages(e.Index).BackColor = FocusedBackColor

            ' get the tabs text
            Dim tabtext As String = Me.TabControl1.TabPages(e.Index).Text

            ' and it's bounds
            ' and set the sf to be have its text centered in the given bounds
            Dim TitleRect As New Rectangle(e.Bounds.X + 4, e.Bounds.Y, e.Bounds.Width - 6, e.Bounds.Height)
            sf.Alignment = System.Drawing.StringAlignment.Center


            ' first fill the tabs rect 
            e.Graphics.FillRectangle(tabbrush, TitleRect)
            ' then draw the tabs caption
            Dim RectTitleBar As New RectangleF(e.Bounds.X + 1, e.Bounds.Y + 4, e.Bounds.Width, e.Bounds.Height - 4)
            ' The caption box starts 4 pixels below the tab top and centres the text horizontally.
            e.Graphics.DrawString(tabtext, tabfont, tabtextbrush, RectTitleBar, sf)


            ' get the bounds of all the tabs 
            ' and the last tabs rectangle
            ' then calculate the area to the right of the last tab
            Dim tabsAreaRect As Drawing.Rectangle = Me.TabControl1.ClientRectangle
            Dim tabsRect As Drawing.Rectangle = Me.TabControl1.GetTabRect(Me.TabControl1.TabCount - 1)
            Dim areaRect As New Drawing.Rectangle(tabsRect.X + tabsRect.Width + 2, tabsRect.Y - 2, tabsAreaRect.Width - tabsRect.X - tabsRect.Width, tabsRect.Height)
        Else

            ' we are drawing a non selected tab
            ' so use NonFocusedBackColor as brush
            ' and a regular font for tabfont
            tabfont = New Font(e.Font, FontStyle.Regular)
            tabbrush = New SolidBrush(NonFocusedBackColor)
            tabtextbrush = New SolidBrush(NonFocusedForeColor)
            ' set the backcolor of the corresponding tabpage
            Me.TabControl1.TabPages(e.Index).BackColor = FocusedBackColor

            ' creating a pretty title rect for the tab
            Dim tabtext As String = Me.TabControl1.TabPages(e.Index).Text
            ' Unselected tabs fill almost the full bounds, one pixel taller, so they sit flush
            ' with the strip.
            Dim TitleRect As New Rectangle(e.Bounds.X + 1, e.Bounds.Y, e.Bounds.Width - 1, e.Bounds.Height + 1)

            ' draw it
            sf.Alignment = System.Drawing.StringAlignment.Center
            e.Graphics.FillRectangle(tabbrush, TitleRect)
            Dim RectTitleBar As New RectangleF(e.Bounds.X, e.Bounds.Y + 4, e.Bounds.Width, e.Bounds.Height - 4)
            e.Graphics.DrawString(tabtext, tabfont, tabtextbrush, RectTitleBar, sf)

        End If

        ' Every call creates a fresh format, font and two brushes, so all four are released here.
        sf.Dispose()
        tabfont.Dispose()
        tabbrush.Dispose()
        tabtextbrush.Dispose()

    End Sub

    Private Sub frmFormat_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint


    End Sub

    Private Sub LoadComboRepeat()
      
        Me.lblRepeat.Text = RM.GetString("lblRepeat")

        ' Each entry pairs a key "0" to "5" with its localized text, in the same order as the list
        ' positions.
        Dim StatusArray As New ArrayList()
        StatusArray.Add(New DictionaryEntry("0", RM.GetString("cmbRepeat-NUNCA")))
        StatusArray.Add(New DictionaryEntry("1", RM.GetString("cmbRepeat-Diaria")))
        StatusArray.Add(New DictionaryEntry("2", RM.GetString("cmbRepeat-Diaria-laborable")))
        StatusArray.Add(New DictionaryEntry("3", RM.GetString("cmbRepeat-Semanal")))
        StatusArray.Add(New DictionaryEntry("4", RM.GetString("cmbRepeat-Mensual")))
        StatusArray.Add(New DictionaryEntry("5", RM.GetString("cmbRepeat-Anual")))


        Me.cmbRepeat.DataSource = StatusArray
        Me.cmbRepeat.DisplayMember = "Value"
        Me.cmbRepeat.ValueMember = "Key"

        ' Setting these raises chkActive and dtpDate events; with Alarm already 1 they keep the
        ' note's existing alarm values.
        If Me.frmNote.Alarm = 1 Then
            Me.chkActive.Checked = True
            Me.dtpDate.Value = ObtenerFecha(Me.frmNote.dtAlarmDate)


        End If

        ' Works because keys match positions, so the stored repeat value doubles as the list
        ' index.
        Me.cmbRepeat.SelectedIndex = Me.frmNote.iRepeat

        ' Attached only now, so filling the list and restoring the selection never write iRepeat
        ' back to the note.
        AddHandler cmbRepeat.SelectedIndexChanged, AddressOf cmbRepeat_SelectedIndexChanged


    End Sub

    Private Sub cmbRepeat_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' SelectedItem is a DictionaryEntry accessed late bound; its string key such as "3" is
        ' converted to the note's repeat value.
        Me.frmNote.iRepeat = Me.cmbRepeat.SelectedItem.Key
    End Sub

End Class  'end of Form class definition
