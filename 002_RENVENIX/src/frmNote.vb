' Shows one sticky note: a rich text box loaded from and saved to an RTF file under the
' application startup folder, a header picture for dragging the note between an MDI parent and the
' desktop, a bottom-right grip for resizing, and a context menu for editing, printing and locking.
' The note keeps a reference to frmMain for its notes collection, memoboards, culture, Save and
' the shared frmFormat options window, which has a single frmNote field and is moved to the left
' of whichever note it is attached to. Resizing runs through the isDraging flag, which MouseDown
' sets, MouseMove reads and MouseUp clears. Dragging runs through PictureBox1_MouseDown, which
' builds custom cursors from coor before DoDragDrop, and SetCursorFeedback then shows them. The
' _supressFoco flag is raised around dialogs and drags so txtNote_LostFocus does not call
' frmMain.Save partway through. RM is only set by SetUICulture, so that call must come before
' createContextMenu or any message that reads a resource string.
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Globalization
Imports System.Resources
Imports System.Threading
Imports System.Drawing.Printing
Imports System.IO
Imports RENVENIX.Utils
Public Class frmNote
    ''' <summary>
    ''' Set when a left-button press lands on the bottom-right grip; while true, MouseMove resizes
    ''' the form instead of changing the hover cursor, and MouseUp clears it.
    ''' </summary>
    Public isDraging As Boolean = False
    Dim currentX As Long
    Dim currentY As Long
    Dim x As Integer
    Dim y As Integer
    Dim newPoint As Point = New Point()
    Dim WithEvents dragTimer As System.Windows.Forms.Timer = New System.Windows.Forms.Timer()
    ''' <summary>
    ''' Position of this note in frmMain.notes, counted from 1; btnClose_Click renumbers it, and it
    ''' is compared with frmFormat.frmNote.noteIndex to tell whether the options window belongs to
    ''' this note.
    ''' </summary>
    Public noteIndex As Integer
    ''' <summary>
    ''' Index into frmMain.memoboards; -1 means the note is not on a memoboard, and
    ''' PictureBox1_MouseDown sets it back to -1 when a drag drops the note outside a target.
    ''' </summary>
    Public memoIndex As Integer = -1
    Public frmMain As RENVENIX.frmMain
    ''' <summary>
    ''' File name relative to Application.StartupPath, set through the Path property and deleted
    ''' when the note is closed.
    ''' </summary>
    Dim strPath As String
    ''' <summary>
    ''' Value 1 means an active alarm; btnOptions_Click treats every other value as inactive.
    ''' </summary>
    Public iAlarm As Short = 0
    ''' <summary>
    ''' Used directly as frmFormat.cmbRepeat.SelectedIndex, so it has to be a valid index of that
    ''' combo box.
    ''' </summary>
    Public iRepeat As Integer
    Public dtAlarmDate As Date
    Private MouseIsDown As Boolean = False
    Public isOut As Boolean = True
    ''' <summary>
    ''' moveCursor and nodropCursor are rebuilt at the start of every header drag and chosen by
    ''' SetCursorFeedback according to the drag effect.
    ''' </summary>
    Private moveCursor As Cursor
    Private nodropCursor As Cursor
    Private copyCursor As Cursor
    ''' <summary>
    ''' Offset of the pointer from the note's top-left corner at drag start, in the same coordinate
    ''' space as Left/Top (screen, or MDI client). It places the arrow inside the cursor images and
    ''' puts the pointer back at the same spot on the note after the drop.
    ''' </summary>
    Private coor As Point
    ''' <summary>
    ''' Replaced by each SetUICulture call; GetString on it resolves against the thread's
    ''' CurrentUICulture at the moment of the call.
    ''' </summary>
    Private RM As ResourceManager
    Private bIsMinimized As Boolean = False
    Private iWidthOriginal As Integer
    Private iHeightOriginal As Integer
    ''' <summary>
    ''' Height in pixels of a collapsed note; the width is kept unchanged when collapsing.
    ''' </summary>
    Private iHeightNotaMinimizada As Integer = 70
    Private bFormActivado As Boolean = False
    ''' <summary>
    ''' Friend, so other forms in the assembly can also stop LostFocus from saving.
    ''' </summary>
    Friend _supressFoco As Boolean = False
    Dim printFont As Drawing.Font
    ''' <summary>
    ''' Filled by OnBeginPrint and consumed by OnPrintPage; linesPrinted is the shared cursor into
    ''' it across pages.
    ''' </summary>
    Dim lines() As String
    Dim linesPrinted As Integer

    ''' <summary>
    ''' Win32 call that moves the mouse pointer to screen coordinates; used to centre the pointer on
    ''' the note before a drag and to restore it afterwards.
    ''' </summary>
    Private Declare Function SetCursorPos Lib "user32" Alias "SetCursorPos" (ByVal x As Integer, ByVal y As Integer) As Integer

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()


        'Agregue cualquier inicialización después de la llamada a InitializeComponent().
    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public ReadOnly Property HeightNotaMinimizada() As Integer
        Get
            Return iHeightNotaMinimizada
        End Get
    End Property
    ''' <summary>
    ''' WidthOriginal and HeightOriginal hold the size restored when a collapsed note is expanded;
    ''' EjecutarMaximizarMinimizar and frmNote_Load write them.
    ''' </summary>
    Public Property WidthOriginal() As Integer
        Get
            Return iWidthOriginal
        End Get
        Set(value As Integer)
            iWidthOriginal = value
        End Set
    End Property
    Public Property HeightOriginal() As Integer
        Get
            Return iHeightOriginal
        End Get
        Set(value As Integer)
            iHeightOriginal = value
        End Set
    End Property
    Public Property IsMinimized() As Boolean
        Get
            Return bIsMinimized
        End Get
        Set(value As Boolean)
            bIsMinimized = value
        End Set
    End Property
    Private Sub frmNote_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.PictureBox1.AllowDrop = True
            ' GiveFeedback fires on the drag source during DoDragDrop, so this handler can replace
            ' the system drag cursors with the ones built in DrawPictureCursor.
            AddHandler PictureBox1.GiveFeedback, AddressOf SetCursorFeedback
            ' The size is captured only for a note placed on a memoboard that is not visible.
            ' AndAlso short-circuits, so memoboards is never indexed with -1.
            If memoIndex <> -1 AndAlso Not Me.frmMain.memoboards(memoIndex).visible Then
                Me.WidthOriginal = Width
                Me.HeightOriginal = Height
            End If
            ' Must come before createContextMenu further down, because it creates RM, which the
            ' menu captions are read from.
            Me.SetUICulture(Me.frmMain.strCulture)

            Dim sPath As String
            ' Picks a header image file name from frmMain.vImages at random. With exactly one
            ' name, index 0 is used; with an empty array, indexing 0 throws, and the catch logs
            ' it, so the rest of Load, including createContextMenu, does not run.
            If frmMain.vImages.Length > 1 Then
                ' GetRandomNumber includes both bounds, so 3 names give an index of 0, 1 or 2.
                sPath = "\" & frmMain.vImages(GetRandomNumber(0, frmMain.vImages.Length - 1))

            Else
                sPath = "\" & frmMain.vImages(0)
            End If
            If File.Exists(Application.StartupPath & sPath) Then
                Dim myImage As Bitmap
                Dim binFormatter As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
                Dim fsImg As FileStream

                Dim arrImages As System.Collections.ArrayList
                arrImages = New System.Collections.ArrayList

                ' The file holds a binary-serialized ArrayList, and its first element is cast to
                ' the Bitmap shown in the header.
                fsImg = New FileStream(Application.StartupPath & sPath, FileMode.Open)
                arrImages = CType(binFormatter.Deserialize(fsImg), System.Collections.ArrayList)

                ' The stream is closed once deserialization has finished; the Bitmap taken from
                ' the list afterwards is an object already in memory.
                fsImg.Close()
                fsImg.Dispose()

                myImage = CType(arrImages(0), Bitmap)

                PictureBox1.Image = myImage
            End If
            Me.Focus()

            ' Icon 3 marks a topmost note and icon 2 a normal one, the same pairing btnOnTop_Click
            ' uses when it toggles.
            If Me.TopMost Then
                btnOnTop.Image = imgIcons1.Images(3)
            Else
                btnOnTop.Image = imgIcons1.Images(2)
            End If
            createContextMenu()
        Catch ex As Exception
            WriteLog("Error en Metodo frmNote_Load(): " & Environment.NewLine & ex.Message & Environment.NewLine & ex.StackTrace, ex.Source)
        End Try
    End Sub
    Public Sub SetUICulture(ByVal culture As String)
        ' Created before the Try, so RM exists even when the culture name is rejected; in that
        ' case the thread keeps its previous UI culture.
        RM = New ResourceManager(GetType(frmNote))
        Try
            System.Threading.Thread.CurrentThread.CurrentUICulture = New CultureInfo(culture)
        Catch
            MessageBox.Show("Locale '" & culture & "' isn't supported", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' The confirmation box takes focus from txtNote; without this flag, LostFocus would save
        ' the notes while the user is still deciding.
        _supressFoco = True
        ' Button2 makes No the default, so pressing Enter does not delete the note.
        Dim result As DialogResult = MessageBox.Show(RM.GetString("closeConfirm"), RM.GetString("Confirm"), MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)
        If System.Windows.Forms.DialogResult.Yes = result Then
            Try
                ' If the options window is attached to this note, it is detached and closed before
                ' the note goes away; a failure is only logged and the close continues.
                If Not IsNothing(Me.frmMain.frmFormat.frmNote) AndAlso Me.frmMain.frmFormat.frmNote.noteIndex = Me.noteIndex Then
                    Me.frmMain.frmFormat.frmNote = Nothing
                    Me.frmMain.frmFormat.Close()
                End If
            Catch exFm As Exception
                WriteLog("Error al cerrar el frmFormat: " & Environment.NewLine & exFm.Message & Environment.NewLine & exFm.StackTrace, "frmNote.btnClose_Click()")

            End Try

            If File.Exists(Application.StartupPath & "\" & strPath) Then
                File.Delete(Application.StartupPath & "\" & strPath)
            End If
            Try
                ' Removal errors are logged and the close continues; the loop below then renumbers
                ' the notes that remain, 1 to Count, so four notes minus one become indexes 1, 2
                ' and 3.
                Me.frmMain.notes.Remove(Me.noteIndex)
            Catch exRemove As Exception
                WriteLog("Error al Remover la nota: " & Environment.NewLine & exRemove.Message & Environment.NewLine & exRemove.StackTrace, "frmNote.btnClose_Click()")
            End Try


            For i As Integer = 1 To Me.frmMain.notes.Count
                Me.frmMain.notes(i).noteindex = i
            Next i
            Try
                ' Save runs before Dispose so the stored list no longer contains this note; both
                ' are in one Try, so if Save throws, the form is not disposed.
                Me.frmMain.Save()
                Me.Dispose()
            Catch ex As Exception
                WriteLog("Error al hacer frmMain.Save(): " & Environment.NewLine & ex.Message & Environment.NewLine & ex.StackTrace, "Metodo frmNote.btnClose_Click()")
            End Try

        End If
        ' Reached on both the Yes and No paths, so focus-triggered saving resumes either way.
        _supressFoco = False
    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub frmNote_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        Try
            If Not IsNothing(Me.MdiParent) Then
                ' The grip is the last 5 pixels at the bottom-right. MousePosition is in screen
                ' coordinates, so for an MDI child the parent's Left/Top is subtracted first.
                ' Example without a parent: Left 100 and Width 200 need X >= 295.
                If (MousePosition.X - Me.MdiParent.Left >= Me.Left + Me.Width - 5) And (MousePosition.Y - Me.MdiParent.Top >= Me.Top + Me.Height - 5) Then
                    Me.Cursor = Cursors.SizeNWSE
                    If e.Button = Windows.Forms.MouseButtons.Left Then
                        isDraging = True
                    End If
                End If
            Else
                If (MousePosition.X >= Me.Left + Me.Width - 5) And (MousePosition.Y >= Me.Top + Me.Height - 5) Then
                    Me.Cursor = Cursors.SizeNWSE
                    If e.Button = Windows.Forms.MouseButtons.Left Then
                        isDraging = True
                    End If
                End If
            End If
            x = MousePosition.X - Location.X
            y = MousePosition.Y - Location.Y
        Catch ex As Exception
            WriteLog("Error en Metodo frmNote.frmNote_MouseDown(): " & Environment.NewLine & ex.Message & Environment.NewLine & ex.StackTrace, ex.Source)
        End Try
    End Sub
    Private Sub frmNote_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        Try
            ' Every move over the form clears the button borders and resets the cursor; the grip
            ' checks below set the resize cursor again.
            Me.btnOptions.BorderStyle = BorderStyle.None
            Me.btnOnTop.BorderStyle = BorderStyle.None
            Me.btnClose.BorderStyle = BorderStyle.None
            Me.Cursor = Cursors.Default

            If isDraging Then
                If IsNothing(Me.MdiParent) Then
                    ' The new size is the pointer minus the form origin; for example, Left 100 and
                    ' pointer X 350 give width 250. The MDI branch also subtracts the parent
                    ' origin and 10 extra pixels in height.
                    Me.SetBounds(Location.X, Location.Y, (MousePosition.X - Me.Left), MousePosition.Y - Me.Top)
                Else
                    Me.SetBounds(Location.X, Location.Y, (MousePosition.X - (Me.MdiParent.Left + Me.Left)), (MousePosition.Y - (Me.MdiParent.Top + Me.Top)) - 10)
                End If
                Me.Refresh()
                ' The early return skips the hover-cursor logic below while a resize is in
                ' progress.
                Return
            End If
            If Not IsNothing(Me.MdiParent) Then
                If ((MousePosition.X - Me.MdiParent.Left >= Me.Left + Me.Width - 5) And (MousePosition.Y - Me.MdiParent.Top >= Me.Top + Me.Height - 5)) Then
                    If isDraging Then
                        Me.Cursor = Cursors.SizeNWSE
                        If IsNothing(Me.MdiParent) Then
                            Me.SetBounds(Location.X, Location.Y, (MousePosition.X - Me.Left), MousePosition.Y - Me.Top)
                        Else
                            Me.SetBounds(Location.X, Location.Y, (MousePosition.X - (Me.MdiParent.Left + Me.Left)), (MousePosition.Y - (Me.MdiParent.Top + Me.Top)) - 10)
                        End If
                        Me.Refresh()
                    Else
                        ' The resize cursor is shown only when hovering with no button held, so it
                        ' does not flicker during other drags.
                        If e.Button = Windows.Forms.MouseButtons.None Then
                            Me.Cursor = Cursors.SizeNWSE
                        End If
                    End If
                    Return
                End If
            Else
                If (MousePosition.X >= Me.Left + Me.Width - 5) And (MousePosition.Y >= Me.Top + Me.Height - 5) Then
                    If isDraging Then
                        Me.Cursor = Cursors.SizeNWSE
                        If IsNothing(Me.MdiParent) Then
                            Me.SetBounds(Location.X, Location.Y, (MousePosition.X - Me.Left), MousePosition.Y - Me.Top)
                        Else
                            Me.SetBounds(Location.X, Location.Y, (MousePosition.X - (Me.MdiParent.Left + Me.Left)), (MousePosition.Y - (Me.MdiParent.Top + Me.Top)) - 10)
                        End If
                        Me.Refresh()
                    Else
                        If e.Button = Windows.Forms.MouseButtons.None Then
                            Me.Cursor = Cursors.SizeNWSE
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            WriteLog("Error en Metodo frmNote.frmNote_MouseMove(): " & Environment.NewLine & ex.Message & Environment.NewLine & ex.StackTrace, ex.Source)
        End Try
    End Sub
    Private Sub frmNote_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Child sizes follow the form size: at width 250, Panel1 is 230, txtNote 229 and btnClose
        ' sits at 232. Panel1 is 58 pixels shorter than the form.
        Me.Panel1.Width = Me.Width - 20
        Me.txtNote.Width = Me.Panel1.Width - 1
        Me.btnOnTop.Left = Me.Width - 62
        Me.btnMaximMinimize.Left = Me.Width - 40
        Me.btnClose.Left = Me.Width - 18
        Me.Panel1.Height = Me.Height - 58
        Me.txtNote.Height = Me.Panel1.Height - 1
        Me.PictureBox1.Width = Me.Width - 76
        Me.btnEnviarA.Top = Me.Height - Me.btnEnviarA.Height - 3

    End Sub
    Private Sub btnOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOptions.Click
        Try
            ' Toggles the shared options window. If it belongs to this note, it is closed; if it
            ' belongs to another note, it is re-attached here and loaded with this note's values;
            ' if there is none, a new one is created.
            If Not IsNothing(Me.frmMain.frmFormat.frmNote) Then
                If Me.frmMain.frmFormat.frmNote.noteIndex = Me.noteIndex Then
                    Me._supressFoco = False
                    Me.frmMain.frmFormat.frmNote = Nothing
                    Me.frmMain.frmFormat.Close()
                Else
                    ' Re-attaching keeps the same window and moves it 5 pixels to the left of this
                    ' note; when this note has no alarm, dtpDate keeps whatever date it already
                    ' showed.
                    Me.frmMain.frmFormat.frmNote = Me
                    If Not IsNothing(Me.frmMain.frmFormat) Then
                        Me.frmMain.frmFormat.MdiParent = Me.MdiParent
                        Me.frmMain.frmFormat.Left = Me.Left - Me.frmMain.frmFormat.Width - 5
                        Me.frmMain.frmFormat.Top = Me.Top
                    End If
                    If Me.iAlarm = 1 Then
                        Me.frmMain.frmFormat.chkActive.Checked = True
                        Me.frmMain.frmFormat.dtpDate.Value = Me.dtAlarmDate
                    Else
                        Me.frmMain.frmFormat.chkActive.Checked = False
                    End If
                    Me.frmMain.frmFormat.cmbRepeat.SelectedIndex = Me.iRepeat
                End If

            Else
                ' Focus moves to the new window, so saving on LostFocus is suppressed until the
                ' window is closed through this button.
                Me._supressFoco = True
                Me.frmMain.frmFormat = New frmFormat()
                Me.frmMain.frmFormat.MdiParent = Me.MdiParent
                Me.frmMain.frmFormat.frmNote = Me
                Me.frmMain.frmFormat.Show()
                If Me.iAlarm = 1 Then
                    Me.frmMain.frmFormat.chkActive.Checked = True
                    Me.frmMain.frmFormat.dtpDate.Value = Me.dtAlarmDate
                Else
                    ' A note without an alarm starts the date picker five minutes after the
                    ' current time.
                    Me.frmMain.frmFormat.dtpDate.Value = Now.AddMinutes(5)
                    Me.frmMain.frmFormat.chkActive.Checked = False
                End If
                Me.frmMain.frmFormat.cmbRepeat.SelectedIndex = Me.iRepeat
                If Not IsNothing(Me.frmMain.frmFormat) Then
                    Me.frmMain.frmFormat.Left = Me.Left - Me.frmMain.frmFormat.Width - 5
                    Me.frmMain.frmFormat.Top = Me.Top
                End If
            End If
        Catch ex As Exception
            WriteLog("Error en Metodo frmNote.btnOptions_Click(): " & Environment.NewLine & ex.Message & Environment.NewLine & ex.StackTrace, ex.Source)
        End Try
    End Sub
    Private Sub frmNote_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Try
            ' Draws two diagonal grip marks in the bottom-right corner, with a pen 60% darker than
            ' BackColor; for example, the first runs from (Width-15, Height-3) to (Width-3,
            ' Height-15).
            Dim myGraphics As Graphics = Me.CreateGraphics()
            Dim darkPen As New Pen(setColor(BackColor, 60), 1)
            Dim darkPen3 As New Pen(setColor(BackColor, 60), 2)
            myGraphics.DrawLine(darkPen3, Me.Width - 15, Me.Height - 3, Me.Width - 3, Me.Height - 15)
            myGraphics.DrawLine(darkPen3, Me.Width - 10, Me.Height - 3, Me.Width - 3, Me.Height - 10)
            darkPen.Dispose()
            darkPen3.Dispose()
            myGraphics.Dispose()
        Catch ex As Exception
            WriteLog("Error en Metodo frmNote.frmNote_Paint(): " & Environment.NewLine & ex.Message & Environment.NewLine & ex.StackTrace, ex.Source)
        End Try
        Dim rect As Rectangle = Me.ClientRectangle

        rect.Inflate(0, 0)

        Dim BorderColor As Color = Color.FromArgb(222, 222, 222)

        Dim BorderThickness As Integer = 2

        Dim BorderLine As ButtonBorderStyle = ButtonBorderStyle.Solid

        ' Draws a light grey border, 2 pixels wide, on all four sides of the client area, using
        ' the Graphics passed with the Paint event.
        ControlPaint.DrawBorder(e.Graphics, rect, BorderColor, BorderThickness, BorderLine, BorderColor, BorderThickness, BorderLine, BorderColor, BorderThickness, BorderLine, BorderColor, BorderThickness, BorderLine)

    End Sub
    Public Function setColor(ByVal baseColor As Color, ByVal Percent As Integer) As Color
        ' Each channel loses the whole-number part of Percent% of itself; for example, R 200 at 60
        ' becomes 200 - 120 = 80. A Percent above 100 makes the result negative, and the
        ' conversion to Byte then throws.
        Dim R As Byte = baseColor.R - Int(baseColor.R * (Percent / 100))
        Dim G As Byte = baseColor.G - Int(baseColor.G * (Percent / 100))
        Dim B As Byte = baseColor.B - Int(baseColor.B * (Percent / 100))
        Return Color.FromArgb(R, G, B)
    End Function
    Private Sub lblTitle_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub frmNote_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        ' Ends a grip resize started in frmNote_MouseDown, whichever button is released.
        isDraging = False
    End Sub

    Private Sub buttons_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOnTop.MouseEnter, btnOptions.MouseEnter, btnClose.MouseEnter
    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub btnOnTop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOnTop.Click
        Dim imageThumb As System.Drawing.Image
        ' Toggles TopMost and swaps the button icon for a 16x16 thumbnail: icon 2 when no longer
        ' topmost, icon 3 when topmost.
        If Me.TopMost Then
            imageThumb = imgIcons1.Images(2).GetThumbnailImage(16, 16, Nothing, Nothing)
            btnOnTop.Image = imageThumb
            Me.TopMost() = False
            imageThumb = Nothing
        Else
            imageThumb = imgIcons1.Images(3).GetThumbnailImage(16, 16, Nothing, Nothing)
            btnOnTop.Image = imageThumb
            Me.TopMost() = True
            imageThumb = Nothing
        End If
    End Sub

    Private Sub txtNote_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtNote.MouseUp

    End Sub

    Public Property Path() As String
        Get
            Path = strPath
        End Get
        Set(ByVal Value As String)
            strPath = Value
            ' Setting a path whose file does not exist leaves the current text as it is; a load
            ' error is logged and also leaves the text unchanged.
            If File.Exists(Application.StartupPath & "\" & strPath) Then
                Try
                    Me.txtNote.LoadFile(Application.StartupPath & "\" & strPath, RichTextBoxStreamType.RichText)
                Catch ex As Exception
                    WriteLog("Error al cargar el RTF (" & strPath & "): " & Environment.NewLine & ex.Message & Environment.NewLine & ex.StackTrace, "Property: frmNote.Path")
                End Try
            End If
        End Set
    End Property
    Public Property Alarm() As Short
        Get
            Alarm = iAlarm
        End Get
        Set(ByVal Value As Short)
            iAlarm = Value
            ' Only the value 1 switches frmMain.Timer on; other values do not switch it off.
            If Value = 1 Then
                frmMain.Timer = True
            End If
        End Set
    End Property
    Public Property Repeat() As Integer
        Get
            Repeat = iRepeat
        End Get
        Set(ByVal Value As Integer)
            iRepeat = Value
        End Set
    End Property
    Public Function GetRandomNumber(Optional ByVal Low As Integer = 1, Optional ByVal High As Integer = 100) As Integer

        'Create a New instance of the random class and supply it with a seed -
        '- to eliminate any chance of repeated numbers, the number of ticks is supplied
        Dim R As New Random(DateTime.Now.Ticks Mod Integer.MaxValue)

        'Return a random number between the 'Low' and 'High' values supplied
        Return R.Next(Low, High + 1)

    End Function
    Public Function SaveFile(ByVal FileName As String) As Boolean
        Try
            ' Skips the write when the text box is gone, so this can be called while forms are
            ' being torn down; errors are logged, not thrown.
            If Me.txtNote IsNot Nothing AndAlso Not Me.txtNote.IsDisposed Then
                Me.txtNote.SaveFile(Application.StartupPath & "\" & FileName, RichTextBoxStreamType.RichText)
            End If
        Catch ex As Exception
            WriteLog("Error en Metodo frmNote.SaveFile(): " & Environment.NewLine & ex.Message & Environment.NewLine & ex.StackTrace, ex.Source)
        End Try
    End Function

    Private Sub txtNote_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNote.LostFocus
        ' Saves all notes whenever the text loses focus, except during dialogs or drags that set
        ' _supressFoco, and except while the form is disposing.
        If Not Me._supressFoco AndAlso Not Me.Disposing Then
            Me.frmMain.Save()
        End If
    End Sub

    Private Sub ReleaseCurrentStickyForm()
        ' Acts only for a note that is not an MDI child. It shows a frmNoteDummy at the same
        ' desktop bounds, with a screen capture of the note as its background, and copies TopMost
        ' to it. Only then is the real note hidden and MemoryHelper.ReduceMemory called. The
        ' capture is taken before Me.Hide.
        If (Me.MdiParent Is Nothing) Then
            Dim SFD As frmNoteDummy = New frmNoteDummy()
            SFD.Note = Me
            If (Not (Me.MdiParent Is Nothing)) Then
                SFD.MdiParent = Me.MdiParent
            End If
            SFD.pos = Me.DesktopBounds

            SFD.BackgroundImage = ScreenCaptureHelper.CaptureForm(Me)
            SFD.Show()
            SFD.TopMost = Me.TopMost
            SFD.Refresh()
            Me.Hide()
            MemoryHelper.ReduceMemory()

            SFD.Refresh()
        End If
    End Sub

    Private Sub txtNote_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtNote.MouseDown


    End Sub

    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        Try
            Dim _point As Point
            ' Suppresses LostFocus saving for the whole drag; it is cleared again at the end of
            ' the method, after success or after an exception.
            Me._supressFoco = True
            If IsNothing(Me.MdiParent) Then
                ' coor is measured in the space the note's Left/Top live in: screen coordinates
                ' for a top-level note, parent client coordinates (through PointToClient) for an
                ' MDI child.
                coor.X = Math.Abs(Me.Left - MousePosition.X)
                coor.Y = Math.Abs(Me.Top - MousePosition.Y)
            Else
                Dim pt As Point = Me.MdiParent.PointToClient(MousePosition)
                coor.X = Math.Abs(Me.Left - pt.X)
                coor.Y = Math.Abs(Me.Top - pt.Y)

            End If
            Dim pt1 As Point = Nothing
            If IsNothing(Me.MdiParent) Then
                ' Moves the pointer to the centre of the note before the drag starts; an MDI child
                ' converts the centre from parent client coordinates to screen coordinates first.
                SetCursorPos(Int(Me.Left + (Me.Width / 2)), Int(Me.Top + (Me.Height / 2)))
            Else
                pt1.X = Int(Me.Left + (Me.Width / 2))
                pt1.Y = Int(Me.Top + (Me.Height / 2))
                SetCursorPos(Me.MdiParent.PointToScreen(pt1).X, Me.MdiParent.PointToScreen(pt1).Y)
            End If

            ' Builds the cursors before DoDragDrop so SetCursorFeedback has them from the first
            ' feedback event.
            DrawPictureCursor(sender)

            ' DoDragDrop blocks until the drop or the cancel and passes the form itself as the
            ' data. None means no target accepted the drop, and Move means a target accepted a
            ' move.
            Dim e1 As DragDropEffects = PictureBox1.DoDragDrop(Me, DragDropEffects.All)
            If e1 = DragDropEffects.None Then
                _point.X = MousePosition.X
                _point.Y = MousePosition.Y
                If Not IsNothing(Me.MdiParent) Then
                    ' Dropped with no target and outside the parent's bounds: the note leaves the
                    ' MDI parent, becomes a top-level window centred on the pointer (pointer X 900
                    ' with width 200 gives Left 800), and the pointer is put back at coor on the
                    ' note.
                    If _point.X < Me.MdiParent.Left Or _point.X > Me.MdiParent.Left + Me.MdiParent.Width Or _point.Y < Me.MdiParent.Top Or _point.Y > Me.MdiParent.Top + Me.MdiParent.Height Then
                        Me.MdiParent = Nothing
                        Me.memoIndex = -1
                        Me.Left = Int(_point.X - (Me.Width / 2))
                        Me.Top = Int(_point.Y - (Me.Height / 2))
                        SetCursorPos(Me.Left + coor.X, Me.Top + coor.Y)
                        ' An attached options window follows the note and takes the note's new
                        ' MdiParent; the same block appears after each repositioning below.
                        If Not IsNothing(Me.frmMain.frmFormat) Then
                            If Not IsNothing(Me.frmMain.frmFormat.frmNote) Then
                                If Me.frmMain.frmFormat.frmNote.noteIndex = Me.noteIndex Then
                                    Me.frmMain.frmFormat.MdiParent = Me.MdiParent
                                    Me.frmMain.frmFormat.Left = Me.Left - Me.frmMain.frmFormat.Width - 5
                                    Me.frmMain.frmFormat.Top = Me.Top
                                End If
                            End If

                        End If
                    End If
                Else
                    ' Dropped with no target and no parent: the note is centred on the pointer,
                    ' clamped at 0 so it cannot start above or left of the screen; pointer X 50
                    ' with width 200 gives -50, so Left becomes 0.
                    Me.memoIndex = -1
                    If Int(_point.X - (Me.Width / 2)) < 0 Then
                        Me.Left = 0
                    Else
                        Me.Left = Int(_point.X - (Me.Width / 2))
                    End If
                    If Int(_point.Y - (Me.Height / 2)) < 0 Then
                        Me.Top = 0
                    Else
                        Me.Top = Int(_point.Y - (Me.Height / 2))
                    End If
                    SetCursorPos(Me.Left + coor.X, Me.Top + coor.Y)
                    If Not IsNothing(Me.frmMain.frmFormat) Then
                        If Not IsNothing(Me.frmMain.frmFormat.frmNote) Then
                            If Me.frmMain.frmFormat.frmNote.noteIndex = Me.noteIndex Then
                                Me.frmMain.frmFormat.MdiParent = Me.MdiParent
                                Me.frmMain.frmFormat.Left = Me.Left - Me.frmMain.frmFormat.Width - 5
                                Me.frmMain.frmFormat.Top = Me.Top
                            End If
                        End If

                    End If
                End If
            ElseIf e1 = DragDropEffects.Move Then
                ' An accepted Move only repositions an MDI child, centring it on the pointer in
                ' parent client coordinates; pt2 is converted back to the screen to restore the
                ' pointer at coor. A top-level note is not moved here.
                If Not IsNothing(Me.MdiParent) Then
                    Dim pt2 As Point = Nothing
                    _point.X = MousePosition.X
                    _point.Y = MousePosition.Y
                    Me.Left = Int(Me.MdiParent.PointToClient(_point).X - (Me.Width / 2))
                    Me.Top = Int(Me.MdiParent.PointToClient(_point).Y - (Me.Height / 2))
                    pt2.X = Me.Left + coor.X
                    pt2.Y = Me.Top + coor.Y
                    SetCursorPos(Me.MdiParent.PointToScreen(pt2).X, Me.MdiParent.PointToScreen(pt2).Y)
                    If Not IsNothing(Me.frmMain.frmFormat) Then
                        If Not IsNothing(Me.frmMain.frmFormat.frmNote) Then
                            If Me.frmMain.frmFormat.frmNote.noteIndex = Me.noteIndex Then
                                Me.frmMain.frmFormat.MdiParent = Me.MdiParent
                                Me.frmMain.frmFormat.Left = Me.Left - Me.frmMain.frmFormat.Width - 5
                                Me.frmMain.frmFormat.Top = Me.Top
                            End If
                        End If

                    End If
                End If
            End If

        Catch ex As Exception
            WriteLog("Error en Metodo frmNote.PictureBox1_MouseDown(): " & Environment.NewLine & ex.Message & Environment.NewLine & ex.StackTrace, ex.Source)
        End Try
        Me._supressFoco = False
    End Sub

    Private Sub DrawPictureCursor(ByVal sender As Object)
        Try
            Dim PenObj As Drawing.Pen, Aux As PictureBox, objBitmap As Drawing.Bitmap
            Dim MyGraph As Drawing.Graphics
            Dim MyImage As Drawing.Image
            ' Builds a bitmap the size of the note with a 1-pixel outline in the darkened
            ' BackColor; the PictureBox only carries the image and is disposed at the end.
            Aux = New PictureBox
            Aux.Left = Me.Left
            Aux.Top = Me.Height
            Aux.Width = Me.Width
            Aux.Height = Me.Height
            objBitmap = New Drawing.Bitmap(Aux.ClientSize.Width, Aux.ClientSize.Height)
            MyGraph = Drawing.Graphics.FromImage(objBitmap)
            PenObj = New Drawing.Pen(setColor(Me.BackColor, 60))
            MyGraph.DrawRectangle(PenObj, 0, 0, Me.Width - 1, Me.Height - 1)

            Aux.Image = objBitmap


            MyImage = Aux.Image

            ' Each cursor builder gets its own clone because MakeMoveCursor and MakeNoDropCursor
            ' dispose the bitmap they are given.
            Dim cloneBitmap As Bitmap = CType(MyImage.Clone(), Bitmap)


            MakeMoveCursor(cloneBitmap) ' cursor usado para arrastrar

            cloneBitmap = CType(MyImage.Clone(), Bitmap)
            MakeNoDropCursor(cloneBitmap) ' cursor que será mostrado si se arrastra la nota fuera de una nota

            cloneBitmap = CType(MyImage.Clone(), Bitmap)
            cloneBitmap.Dispose()
            PenObj.Dispose()
            MyGraph.Dispose()
            Aux.Dispose()
            objBitmap.Dispose()
        Catch ex As Exception
            WriteLog("Error en Metodo frmNote.DrawPictureCursor(): " & Environment.NewLine & ex.Message & Environment.NewLine & ex.StackTrace, ex.Source)
        End Try
    End Sub
    Private Sub MakeNoDropCursor(ByVal baseImage As Bitmap)

        Try
            ' Same resolution step as in MakeMoveCursor, so the glyph is drawn at coor in plain
            ' pixels.
            baseImage.SetResolution(96, 96)
            Dim x As Integer = coor.X
            Dim y As Integer = coor.Y
            ' The SizeAll glyph, not the arrow, marks the cursor used when no target accepts the
            ' drop. If GetCursorImage returns Nothing, drawing throws, the outer catch logs it,
            ' and nodropCursor keeps its previous value.
            Dim target As Bitmap = GetCursorImage(Cursors.SizeAll)
            Dim g As Graphics = Graphics.FromImage(baseImage)
            g.DrawImageUnscaled(target, x, y)

            ' Try to create a Cursor. Should work on all platforms except WinCE.
            Try
                nodropCursor = New Cursor(baseImage.GetHicon())
            Catch
                nodropCursor = New Windows.Forms.Cursor(Cursors.Arrow.Handle) ' ¡arrow.Handle, no moveCursorImg.Handle!! 
            End Try

            g.Dispose()
            baseImage.Dispose()
        Catch ex As Exception
            WriteLog("Error en Metodo frmNote.MakeNoDropCursor(): " & Environment.NewLine & ex.Message & Environment.NewLine & ex.StackTrace, ex.Source)
        End Try

    End Sub
    Private Sub MakeMoveCursor(ByVal baseImage As Bitmap)
        Try
            ' Make the image 96dpi; otherwise, Graphics.DrawImage messes with the resolution. 
            baseImage.SetResolution(96, 96)

            ' baseImage is at 96dpi, so work directly with pixel coordinates now.

            Dim x As Integer = coor.X
            ' coor is the grab offset inside the note, so in the cursor image the arrow sits where
            ' the pointer was on the note, relative to the outline.
            Dim y As Integer = coor.Y

            ' Get an original cursor from system.
            Dim target As Bitmap = GetCursorImage(Cursors.Arrow)

            Dim g As Graphics = Graphics.FromImage(baseImage)
            g.DrawImageUnscaled(target, x, y)


            ' Try to create a Cursor. Should work on all platforms except WinCE.
            Try
                moveCursor = New Cursor(baseImage.GetHicon())
            Catch
                moveCursor = New Cursor(Cursors.Arrow.Handle)
            End Try

            g.Dispose()
            ' The caller handed over a clone, so the bitmap is disposed here once the icon handle
            ' has been made from it.
            baseImage.Dispose()
        Catch ex As Exception
            WriteLog("Error en Metodo frmNote.MakeMoveCursor(): " & Environment.NewLine & ex.Message & Environment.NewLine & ex.StackTrace, ex.Source)
        End Try

    End Sub
    ''' <summary>
    ''' Renders the cursor and takes pixel (0,0) as the background colour. It then crops to the
    ''' bounding box (iLeft, iTop, iRight, iBottom) of all other pixels. For example, visible
    ''' pixels in x 0..10 and y 0..18 give an 11x19 bitmap. If every pixel matches the
    ''' background, the width is not positive, the Bitmap constructor throws, and Nothing is
    ''' returned.
    ''' </summary>
    Private Function GetCursorImage(ByVal baseCursor As Cursor) As Bitmap
        Try
            Dim cursBitmap As Bitmap
            Dim cursSize As New Size
            cursSize = baseCursor.Size

            ' The cursor is first drawn into a bitmap of its full nominal size; the scan below
            ' finds the part that actually differs from the corner colour.
            Dim cursImage As Bitmap = New Bitmap(cursSize.Width, cursSize.Height)
            Dim g As Graphics = Graphics.FromImage(cursImage)

            Dim targetBounds As New Rectangle(0, 0, cursSize.Width, cursSize.Height)
            baseCursor.Draw(g, targetBounds)

            ' Finding Top, Left, Bottom, and Right.
            Dim transparent As Color = cursImage.GetPixel(0, 0)

            ' The mins start at the far edge and the maxes at 0, so the first visible pixel sets
            ' all four bounds and every later pixel can only widen them.
            Dim iTop = cursImage.Height
            Dim iRight = 0
            Dim iLeft = cursImage.Width
            Dim iBottom = 0

            For y As Integer = 0 To cursSize.Height - 1
                For x As Integer = 0 To cursSize.Width - 1
                    If Not cursImage.GetPixel(x, y).Equals(transparent) Then
                        If x < iLeft Then
                            iLeft = x
                        End If
                        If x > iRight Then
                            iRight = x
                        End If
                        If y < iTop Then
                            iTop = y
                        End If
                        If y > iBottom Then
                            iBottom = y
                        End If
                    End If
                Next
            Next

            ' Form cursor dimensions.


            Dim cursWidth As Integer = iRight - iLeft + 1
            Dim cursHeight As Integer = iBottom - iTop + 1

            Dim destRect As New Rectangle(0, 0, cursWidth, cursHeight)
            cursBitmap = New Bitmap(cursWidth, cursHeight)
            Dim h As Graphics = Graphics.FromImage(cursBitmap)
            ' Copies just the bounding box to (0, 0) of the new bitmap, which removes the empty
            ' margin around the glyph.
            h.DrawImage(cursImage, destRect, iLeft, iTop, cursWidth, cursHeight, GraphicsUnit.Pixel)
            h.Dispose()
            g.Dispose()
            cursImage.Dispose()

            Return cursBitmap
        Catch ex As Exception
            WriteLog("Error en Metodo frmNote.GetCursorImage(): " & Environment.NewLine & ex.Message & Environment.NewLine & ex.StackTrace, ex.Source)
            Return Nothing
        End Try
    End Function

    Private Sub SetCursorFeedback(ByVal sender As Object, ByVal e As System.Windows.Forms.GiveFeedbackEventArgs)
        ' Turning off default cursors is required for Cursor.Current to stay as set during the
        ' drag. Move gets moveCursor, Copy gets copyCursor, and None, as well as any other or
        ' combined effect, gets nodropCursor.
        e.UseDefaultCursors = False
        Select Case (e.Effect)
            Case DragDropEffects.Move
                Cursor.Current = moveCursor
            Case DragDropEffects.None
                Cursor.Current = nodropCursor
            Case DragDropEffects.Copy
                Cursor.Current = copyCursor
            Case Else
                Cursor.Current = nodropCursor
        End Select
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        ' Hovering over the header shows the move cursor, to signal that it starts a drag.
        Me.Cursor = System.Windows.Forms.Cursors.SizeAll
    End Sub
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)


    End Sub
    Public Sub createContextMenu()
        Dim Cortar As String = RM.GetString("Cortar")
        Dim FormatoNota As String
        Dim Copiar As String = RM.GetString("Copiar")
        Dim Pegar As String = RM.GetString("Pegar")
        Dim SelectAll As String = RM.GetString("SelectAll")
        Dim Undo As String = RM.GetString("Deshacer")
        Dim Redo As String = RM.GetString("Rehacer")
        Dim FechaHora As String = RM.GetString("FechaHora")
        Dim ImprimirNota As String = RM.GetString("ImprimirNota")
        ' The last caption depends on the current ReadOnly state, so rebuilding the menu always
        ' offers the opposite action.
        FormatoNota = IIf(Me.txtNote.ReadOnly, RM.GetString("DesBloquearEscritura"), RM.GetString("BloquearEscritura"))

        ' The menu is cleared and rebuilt on every activation, so captions follow the current
        ' culture. The order is fixed: the lock/unlock item is index 9, counting the "-" separator
        ' at index 5, and BloquearEscritura relies on that index.
        menuText.MenuItems.Clear()
        AddContextMenu(menuText, Cortar, True, Shortcut.CtrlX)
        AddContextMenu(menuText, Copiar, True, Shortcut.CtrlC)
        AddContextMenu(menuText, Pegar, True, Shortcut.CtrlV)
        AddContextMenu(menuText, Undo, True, Shortcut.CtrlZ)
        AddContextMenu(menuText, Redo, True, Shortcut.CtrlShiftZ)
        AddContextMenu(menuText, "-")
        AddContextMenu(menuText, SelectAll, True, Shortcut.CtrlA)
        AddContextMenu(menuText, FechaHora)
        AddContextMenu(menuText, ImprimirNota, True, Shortcut.CtrlP)
        AddContextMenu(menuText, FormatoNota)
        txtNote.ContextMenu = menuText

    End Sub
    Private Sub AddContextMenu(ByVal Menu As ContextMenu, ByVal Caption As String, Optional ByVal IsEnabled As Boolean = True, Optional ByVal SC As System.Windows.Forms.Shortcut = Windows.Forms.Shortcut.None, Optional ByVal Checked As Boolean = False)
        ' A caption of "-" makes a WinForms MenuItem draw as a separator; every item, the
        ' separator included, is routed to CMenuClick.
        Dim mnu As New MenuItem

        mnu.Text = Caption
        mnu.Enabled = IsEnabled
        mnu.Shortcut = SC
        mnu.Checked = Checked

        Menu.MenuItems.Add(mnu)
        AddHandler mnu.Click, AddressOf CMenuClick
    End Sub
    Private Sub CMenuClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Items are identified by their caption, compared with resource strings in the current
        ' culture; this works because the captions came from the same RM. If two resources had the
        ' same text, the first matching branch would run.
        Dim Msg As String = sender.text.ToString()

        If Msg = RM.GetString("Cortar") Then
            txtNote.Cut()
        ElseIf Msg = RM.GetString("Copiar") Then
            txtNote.Copy()
        ElseIf Msg = RM.GetString("Pegar") Then
            txtNote.Paste()
        ElseIf Msg = RM.GetString("SelectAll") Then
            txtNote.Select(0, txtNote.Text.Length)
        ElseIf Msg = RM.GetString("Deshacer") Then
            txtNote.Undo()
        ElseIf Msg = RM.GetString("Rehacer") Then
            txtNote.Redo()
        ElseIf Msg = RM.GetString("FechaHora") Then
            ' The culture "en" is widened to "en-US", and other values are used as they are. The
            ' text appended is the current time in the short date pattern, then a space, then the
            ' short time pattern (en-US gives "M/d/yyyy h:mm tt"). This reads the culture from
            ' My.Forms.frmMain, not from the frmMain field.
            Dim frmCulture As CultureInfo = New CultureInfo(IIf(My.Forms.frmMain.strCulture = "en", "en-US", My.Forms.frmMain.strCulture).ToString())
            Dim DateFormat As String = frmCulture.DateTimeFormat.ShortDatePattern & " " & frmCulture.DateTimeFormat.ShortTimePattern
            txtNote.AppendText(Format(DateTime.Now, DateFormat))
            ' Puts the caret after the appended date, with no selection.
            txtNote.Select(txtNote.Text.Length, 0)
        ElseIf Msg = RM.GetString("ImprimirNota") Then
            ImprimirNota()
        ElseIf Msg = RM.GetString("BloquearEscritura") Then
            BloquearEscritura(True)
        ElseIf Msg = RM.GetString("DesBloquearEscritura") Then
            BloquearEscritura(False)
        End If
    End Sub
    Public Sub BloquearEscritura(ByVal BloquearEscritura As Boolean)
        ' Refreshes RM and rebuilds the menu if it is empty, so the index 9 caption below can be
        ' set. If the menu has fewer items, Item(9) throws and is logged, but ReadOnly has already
        ' been changed.
        Me.SetUICulture(Me.frmMain.strCulture)
        If Me.menuText.MenuItems.Count = 0 Then
            Me.createContextMenu()
        End If
        Try
            If BloquearEscritura Then
                txtNote.ReadOnly = True
                Me.menuText.MenuItems.Item(9).Text = RM.GetString("DesBloquearEscritura")
            Else
                txtNote.ReadOnly = False
                Me.menuText.MenuItems.Item(9).Text = RM.GetString("BloquearEscritura")
            End If
        Catch ex As Exception
            WriteLog("Error al BloquearEscritura: " & Environment.NewLine & ex.Message & Environment.NewLine & ex.StackTrace, "frmNote.BloquearEscritura()")
        End Try

    End Sub
    Public Sub WriteLog(ByVal errMessage As String, ByVal errSource As String)
        ' Logging happens only when frmMain.strWriteLog equals the fixed value compared here;
        ' otherwise errors are dropped without a trace.
        If Me.frmMain.strWriteLog = "GJR" Then
            Dim sLogLine As String
            Dim sDirectory As String = Application.StartupPath & "\log\"

            If Not System.IO.Directory.Exists(sDirectory) Then
                System.IO.Directory.CreateDirectory(sDirectory)
            End If

            sLogLine = "" & DateTime.Now.ToString("dd/MM/yyyy HH:mm:ss") & ": " & errMessage & vbCrLf
            sLogLine += "Source       : " & errSource & vbCrLf
            sLogLine += "--------------------------" & vbCrLf

            ' Appends to one file per day, logapp_ plus ddMMyyyy, in a log subfolder created on
            ' demand; file number 2 is opened and closed within each call.
            FileOpen(2, sDirectory & "logapp_" & DateTime.Now.ToString("ddMMyyyy") & ".log", OpenMode.Append, OpenAccess.ReadWrite, OpenShare.Shared)
            Print(2, sLogLine)
            FileClose(2)
        End If

    End Sub
    Public Sub EjecutarMaximizarMinimizar(ByVal modificarAlto As Boolean)
        ' Collapsing saves the current size and sets the height to 70, leaving the width as it is;
        ' expanding restores the saved width and height. Icon 5 shows while collapsed and icon 4
        ' while expanded.
        If IsMinimized Then
            btnMaximMinimize.Image = imgIcons1.Images(4)
            IsMinimized = False
            Me.Width = WidthOriginal
            Me.Height = HeightOriginal
        Else
            btnMaximMinimize.Image = imgIcons1.Images(5)
            IsMinimized = True
            WidthOriginal = Me.Width
            HeightOriginal = Me.Height
            Me.Height = HeightNotaMinimizada
        End If
        Me.Refresh()
    End Sub
    Private Sub btnMaximMinimize_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnMaximMinimize.Click
        EjecutarMaximizarMinimizar(True)
    End Sub

    Private Sub frmNote_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseEnter
        ' bFormActivado follows whether the pointer is over the note; Enter, Hover and Activated
        ' set it, and Leave and Deactivate clear it.
        If (CursorDentroNota() AndAlso Not bFormActivado) Then
            bFormActivado = True
        End If
    End Sub
    Private Sub frmNote_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseHover
        'En ocasiones no puedo activar desde frmNote_MouseEnter, podría ser por la velocidad del movimiento del mouse
        If (CursorDentroNota() AndAlso Not bFormActivado) Then
            bFormActivado = True
        End If
    End Sub
    Private Sub frmNote_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseLeave
        If (Not CursorDentroNota() AndAlso bFormActivado) Then
            bFormActivado = False
        End If
    End Sub
    Private Sub frmNote_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Activation reloads the culture and rebuilds the context menu, so a language change in
        ' the main form shows up the next time the note gets focus.
        Me.SetUICulture(Me.frmMain.strCulture)
        Me.createContextMenu()
        If (CursorDentroNota() AndAlso Not bFormActivado) Then
            bFormActivado = True
        End If
    End Sub
    Private Sub frmNote_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        If (Not CursorDentroNota() AndAlso bFormActivado) Then
            bFormActivado = False
        End If
    End Sub
    Private Function CursorDentroNota() As Boolean
        Dim punto As Point = Cursor.Position
        ' Compares the screen pointer position with the form's Left/Right/Top/Bottom, counting
        ' points on all four edges as inside.
        If punto.X >= Me.Left And Cursor.Position.X <= Me.Right And Cursor.Position.Y >= Me.Top And Cursor.Position.Y <= Me.Bottom Then
            Return True
        End If
        Return False
    End Function

    Private Sub pbEnviarA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEnviarA.Click
        Cursor.Current = Cursors.WaitCursor

        Try
            ' Opens a single frmFormatEnviarA for this note unless a window with that name is
            ' already open; any exception is swallowed, and the wait cursor is reset afterwards.
            If (frmMain.CheckForExistingWindow("frmFormatEnviarA") = False) Then
                Dim frmEnviarA As New frmFormatEnviarA(Me)
                frmEnviarA.Show()
            End If
        Catch ex As System.Exception

        End Try

        Cursor.Current = Cursors.Default
    End Sub
    Public Function CheckForExistingInstance() As Boolean

        'get all instances of the current process
        Dim ExistingInstance As Boolean = False
        Dim datos As String
        Try
            ' The current process is always in the list, so a count above 1 means another copy
            ' with the same process name is running; if the lookup fails, the result is False.
            If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
                datos = RM.GetString("strInstancia")
                'one is for sure! this process! If it is more than
                'assume another instance is already open.
                MessageBox.Show(datos, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ExistingInstance = True

            End If
        Catch ex As Exception
            WriteLog("Error en Metodo frmNote.CheckForExistingInstance(): " & Environment.NewLine & ex.Message & Environment.NewLine & ex.StackTrace, ex.Source)
            ExistingInstance = False
        End Try
        Return ExistingInstance

    End Function

    Private Sub OnBeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
        Try
            ' Splits the note text at each backslash character into the entries that OnPrintPage
            ' draws one per step.
            Dim lineSeparator() As Char = New Char() {"\"c}

            lines = txtNote.Text.Split(lineSeparator)
            ' Reset at the start of every print job, so printing again starts at the first entry
            ' instead of where the previous job stopped.
            linesPrinted = 0

            Dim i As Integer = 0
            Dim trimTab() As Char = New Char() {"\"c}

            Dim j As String
            For Each j In lines
                lines(i) = j.TrimEnd(trimTab)

                i += 1
            Next
        Catch ex As Exception
            WriteLog("Error al imprimir la nota: " & ex.Message, "frmNote.OnBeginPrint()")
        End Try
    End Sub
    ''' <summary>
    ''' linesPrinted carries over between PrintPage calls, and each entry advances startY by 15. For
    ''' example, with margin top 100 and bottom 1000, 60 entries fill a page before HasMorePages is
    ''' set. PaperSize is reported in portrait orientation, so its width and height are swapped for
    ''' landscape. Each entry is drawn at the startY it has reached.
    ''' </summary>
    Private Sub OnPrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Try
            Dim startX As Integer = e.MarginBounds.Left
            Dim startY As Integer = e.MarginBounds.Top
            ' Text is drawn in the note's own fore colour and font.
            Dim myBrush As Brush = New SolidBrush(txtNote.ForeColor)

            Dim pageSettings As Printing.PageSettings = PrintDocument1.DefaultPageSettings
            Dim borderHeight As Integer = pageSettings.PaperSize.Height - pageSettings.Margins.Top - pageSettings.Margins.Bottom
            Dim borderWidth As Integer = pageSettings.PaperSize.Width - pageSettings.Margins.Left - pageSettings.Margins.Right
            Dim marginLeft As Integer = pageSettings.Margins.Left
            Dim marginTop As Integer = pageSettings.Margins.Top
            pageSettings = Nothing
            If PrintDocument1.DefaultPageSettings.Landscape Then
                Dim tmp As Integer = borderHeight
                borderHeight = borderWidth
                borderWidth = tmp
            End If

            ' DrawString wraps each entry inside this rectangle's width; only Y changes from one
            ' entry to the next.
            Dim rectangleF1 As New RectangleF(marginLeft, marginTop, _
                                              borderWidth, borderHeight)

            Do While (linesPrinted < lines.Length)
                rectangleF1.Y = startY
                e.Graphics.DrawString(lines(linesPrinted), txtNote.Font, myBrush, rectangleF1)
                linesPrinted += 1
                startY += 15

                ' Once startY reaches the bottom margin, the method returns with HasMorePages set,
                ' and the next PrintPage call continues from linesPrinted.
                If startY >= e.MarginBounds.Bottom Then
                    e.HasMorePages = True
                    Return
                Else
                    e.HasMorePages = False
                End If
            Loop
        Catch ex As Exception
            WriteLog("Error al imprimir la nota: " & ex.Message, "frmNote.OnPrintPage()")
        End Try
    End Sub

    Private Sub ImprimirNota()
        Try
            ' Printing starts only when the user confirms the dialog; the chosen printer settings
            ' are then copied to PrintDocument1.
            Dim result As DialogResult = PrintDialog1.ShowDialog()

            If result = DialogResult.OK Then
                PrintDocument1.PrinterSettings = PrintDialog1.PrinterSettings

                ' Print raises BeginPrint once, then PrintPage repeatedly for as long as
                ' HasMorePages is true.
                PrintDocument1.Print()
            End If

        Catch ex As Exception
            WriteLog("Error al imprimir la nota: " & ex.Message, "frmNote.ImprimirNota()")
        End Try
    End Sub
    Public Sub SetearIconoAlarma(ByVal MostrarIconoAlarma As Boolean)
        ' The options button shows icon 6 while an alarm icon is wanted and icon 0 otherwise.
        If MostrarIconoAlarma Then
            Me.btnOptions.Image = Me.imgIcons1.Images.Item(6)
        Else
            Me.btnOptions.Image = Me.imgIcons1.Images.Item(0)
        End If
    End Sub
End Class
