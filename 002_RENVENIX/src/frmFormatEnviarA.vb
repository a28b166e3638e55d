''' <summary>
''' Lets the user choose contacts and a send time, then sends the note held by the owning note form
''' to each contact through a web service. The chosen contact ids live in an ArrayList, which the
''' selection form opened on Shown can fill through the public property. CargarContactos copies the
''' matching rows from clsContacto's contact table into a new table bound to the grid. The send
''' handler sets the timeout and proxy from frmMain, calls PersistNote once per grid row and removes
''' the rows that succeeded. The date picker is held on a five-minute boundary no earlier than the
''' next one after now, and the mouse handlers let the form be dragged by its client area.
''' </summary>
Public Class frmFormatEnviarA

    ''' <summary>
    ''' Selected contact ids; CargarContactos joins them into an IN filter, and the delete link
    ''' removes an id by value before the grid is rebuilt.
    ''' </summary>
    Private oListaEnviarMailA As New ArrayList
    Private oBoContacts As New DataSet
    Private oNota As frmNote
    ''' <summary>
    ''' Send times are rounded up to multiples of this many minutes.
    ''' </summary>
    Private Const INTERVALO_ENVIO As Integer = 5
    ''' <summary>
    ''' Earliest allowed send time, recomputed from the clock by CalcularHoraMinEnvio each time it
    ''' is needed.
    ''' </summary>
    Private oDateMin As DateTime
    Private RM As System.Resources.ResourceManager
    Public strCulture As String = "en"
    'Objects for moving the form
    Private MouseCurrentPos As Point
    Private MouseNewPos As Point
    Private formPos As Point
    'Needed for setting the bool value of theMouseDown with MouseUp and MouseMove events
    Private theMouseDown As Boolean = False
    ''' <summary>
    ''' Web service proxy shared by every send; its timeout and proxy are set again on each send
    ''' click.
    ''' </summary>
    Private ws As New wsSendNote.ServiceSendNote

    Property ListaEnviarMailA() As ArrayList
        Get
            Return oListaEnviarMailA
        End Get
        Set(ByVal value As ArrayList)
            oListaEnviarMailA = value
        End Set
    End Property

    ''' <summary>
    ''' SetUICulture runs before InitializeComponent so the thread culture is already set when the
    ''' designer loads its resources; Nota is the note whose text, colour, position and alarm get
    ''' sent.
    ''' </summary>
    Sub New(ByRef Nota As frmNote)
        SetUICulture()
        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        oNota = Nota
    End Sub

    Private Sub frmFormatEnviarA_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Clears the open-window flag on frmMain that Load sets.
        frmMain.VentanaAbiertaFormatEnvarA = False
    End Sub

    Private Sub frmFormatEnviarA_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetUITextos()
        CalcularHoraMinEnvio()
        ' Day-first format by default; for culture "en" it becomes the en-US short date and short
        ' time patterns, e.g. "M/d/yyyy h:mm tt".
        Dim sDateFormat As String = "dd/MM/yyyy HH:mm:ss"
        If frmMain.strCulture = "en" Then
            Dim usCulture As New System.Globalization.CultureInfo("en-US")
            sDateFormat = usCulture.DateTimeFormat.ShortDatePattern & " " & usCulture.DateTimeFormat.ShortTimePattern
        End If
        dtpSendDate.CustomFormat = sDateFormat
        ' Starts the picker at the earliest slot; setting Value raises ValueChanged, which leaves
        ' an already aligned value as it is.
        dtpSendDate.Value = oDateMin
        frmMain.VentanaAbiertaFormatEnvarA = True
    End Sub

    Private Sub SetUICulture()
        ' Retrieve the culture from the main form
        ' and apply it to the current thread
        Try
            strCulture = frmMain.Culture
            'if it is the first run.--> es-AR
            If strCulture = "" Then strCulture = "es-AR"
            ' "en" maps to en-US and an empty culture (first run) to es-AR; an unknown name
            ' throws, shows the message and leaves the thread culture unchanged.
            System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(IIf(strCulture = "en", "en-US", strCulture).ToString)
            System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo(IIf(strCulture = "en", "en-US", strCulture).ToString)
        Catch ex As Exception
            MessageBox.Show("Locale '" & strCulture & "' isn't supported", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub SetUITextos()
        ' Force resources to be loaded using the correct culture
        ' otherwise the form will contain strings en-US culture
        Me.RM = New System.Resources.ResourceManager(GetType(frmFormatEnviarA))
        Try
            lblEnviarMailA.Text = RM.GetString("lblEnviarMailA")
            tltTitulos.SetToolTip(lblEnviarMailA, RM.GetString("lblEnviarMailA"))
            lblSendDate.Text = RM.GetString("lblSendDate")
            tltTitulos.SetToolTip(lblSendDate, RM.GetString("lblSendDate"))
            dgvBuscador.Columns("oColFirstName").HeaderText = RM.GetString("ColFirstName")
            dgvBuscador.Columns("oColLastName").HeaderText = RM.GetString("ColLastName")
            dgvBuscador.Columns("oColMail").HeaderText = RM.GetString("ColMail")
            dgvBuscador.Columns("oColCellPhone").HeaderText = RM.GetString("ColCellPhone")
            DirectCast(Me.dgvBuscador.Columns("colBorrar"), System.Windows.Forms.DataGridViewLinkColumn).Text = RM.GetString("ColBorrar")
            tltTitulos.SetToolTip(pbIconoEnviarA, RM.GetString("IconoEnviarA"))
            tltTitulos.SetToolTip(pbSelDest, RM.GetString("SelDest"))
            tltTitulos.SetToolTip(btnUserInformation, RM.GetString("mnuPerfilUsuario"))
        Catch ex As Exception
            MessageBox.Show("Locale '" & strCulture & "' isn't supported", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Public Sub CargarContactos()
        ' Builds a comma list, e.g. ids 3, 7 and 12 give "3,7,12" and the filter "IdContact IN
        ' (3,7,12)".
        Dim StrContactos As String = ""
        For Each sEnviarMailA As Object In oListaEnviarMailA.ToArray
            StrContactos &= IIf(StrContactos <> "", ",", "") & sEnviarMailA.ToString
        Next
        Dim oDrContacto() As System.Data.DataRow = Nothing

        ' All contacts are fetched again on each call, so the grid reflects the current list.
        oBoContacts = clsContacto.GetContacts

        'creo una tabla para el datasource
        Dim oDsContacts As New DataSet
        ' The copy gets the same column names with default string columns and only the selected
        ' rows; if the source has no "Contact" table the grid is not rebound.
        oDsContacts.Tables.Add(New DataTable("Contact"))
        If oBoContacts.Tables("Contact") IsNot Nothing Then

            For Each oDC As DataColumn In oBoContacts.Tables("Contact").Columns
                oDsContacts.Tables("Contact").Columns.Add(New DataColumn(oDC.ColumnName))
            Next
            ' An empty list leaves the copy with columns but no rows, which empties the grid.
            If StrContactos <> "" Then
                oDrContacto = oBoContacts.Tables("Contact").Select("IdContact IN (" & StrContactos & ")")
                Dim oDrNew As System.Data.DataRow
                For Each oDrUser As System.Data.DataRow In oDrContacto

                    oDrNew = oDsContacts.Tables("Contact").NewRow
                    For Each oDC As DataColumn In oDsContacts.Tables("Contact").Columns
                        oDrNew(oDC.ColumnName) = oDrUser(oDC.ColumnName)
                    Next
                    oDsContacts.Tables("Contact").Rows.Add(oDrNew)
                Next
            End If
            ' With auto generation off, only the grid's predefined columns show the bound data.
            dgvBuscador.AutoGenerateColumns = False
            dgvBuscador.DataSource = oDsContacts.Tables("Contact")

        End If
    End Sub

    ''' <summary>
    ''' Joins non-empty parts with one space, e.g. ("First","") gives "First", ("","Last") gives
    ''' "Last" and both give "First Last".
    ''' </summary>
    Private Function GetName(ByVal FirstName As String, ByVal LastName As String) As String
        Dim StrName As String = ""
        If FirstName <> "" Then
            StrName &= FirstName
        End If
        If LastName <> "" Then
            StrName &= IIf(StrName <> "", " ", "") & LastName
        End If
        Return StrName
    End Function

    Private Sub AsyncCB(ByVal ar As System.IAsyncResult)
    End Sub

    Private Sub pbIconoEnviarA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbIconoEnviarA.Click
        ' With no recipients selected, only the must-select message is shown.
        If oListaEnviarMailA.Count > 0 Then
            'Validando Perfil de Usuario
            'si el usuario no puso su perfil o puso mal su email
            If frmMain.strPerfilEmail = "" Or Validaciones.EsMailValido(frmMain.strPerfilEmail) = False Then
                ' A missing or invalid profile email opens the profile form with its email box
                ' focused and stops the send.
                MessageBox.Show(RM.GetString("EMailInvalido"))
                Dim formPerfil As New frmPerfilUsuario
                formPerfil.frmMain = oNota.frmMain
                formPerfil.Show()
                formPerfil.txtEmail.Focus()
                Exit Sub
            End If

            ' The icon is swapped for the sending indicator; Refresh paints it at once because the
            ' loop below holds the UI thread.
            Cursor.Current = Cursors.WaitCursor
            pbIconoEnviarA.Visible = False
            pbSendingNote.Visible = True
            pbSendingNote.Refresh()

            Try
                ' A failure while setting the timeout or proxy is logged and sending still goes
                ' ahead.
                ws.Timeout = frmMain.WebServiceTimeOut

                ' The proxy bypasses local addresses; credentials are attached only when a proxy
                ' user is set.
                If frmMain.strProxy <> "" Then

                    Dim myProxy As New System.Net.WebProxy(frmMain.strProxy, True)
                    If frmMain.strProxyUsr <> "" Then
                        myProxy.Credentials = New System.Net.NetworkCredential(frmMain.strProxyUsr, frmMain.strProxyPass, frmMain.strDominio)
                    End If

                    ws.Proxy = myProxy
                End If
            Catch ex As Exception
                frmMain.WriteLog("No puedo conectarme al webservice: " & ex.Message, "frmFormatEnviarA.pbIconoEnviarA_Click()")
            End Try
            Dim strSubject As String = ""
            Dim NotePersisted As Boolean = False
            Dim DeliveryError As Boolean = False
            Dim oEnviadas As New ArrayList

            ' One PersistNote call per grid row; a thrown call marks a delivery error and the loop
            ' goes on with the next row.
            For Each oDR As DataGridViewRow In dgvBuscador.Rows
                Try
                    ' The resource subject has #nombre# replaced by the sender's profile name.
                    strSubject = RM.GetString("SubjectMail").Replace("#nombre#", GetName(frmMain.strPerfilFirstName, frmMain.strPerfilLastName))
                    ' The send time goes as UTC; the campaign id is prefixed with "0" so an empty
                    ' id converts to 0 and "15" becomes "015", i.e. 15.
                    NotePersisted = ws.PersistNote(wsSendNote.SendType.Mail, GetName(frmMain.strPerfilFirstName, frmMain.strPerfilLastName), frmMain.strPerfilEmail, _
                        GetName(oDR.Cells("oColFirstName").Value.ToString, oDR.Cells("oColLastName").Value.ToString), _
                        oDR.Cells("oColMail").Value.ToString, _
                        strSubject, "", oNota.BackColor.ToArgb.ToString, _
                        oNota.Alarm, oNota.dtAlarmDate, _
                        oNota.Top, oNota.Left, oNota.Width, oNota.Height, oNota.memoIndex, Convert.ToInt16(oNota.TopMost), Convert.ToInt16(oNota.IsMinimized), dtpSendDate.Value.ToUniversalTime, _
                        oNota.Repeat, Convert.ToInt32("0" & frmMain.strCampanaId), oNota.txtNote.Text, frmMain.strCampanaSponsoredMessage)

                    frmMain.WriteLog("Se persistio la nota: " & NotePersisted, "frmFormatEnviarA.pbIconoEnviarA_Click()")
                    ' Successful rows are only collected here and deleted after the loop, so the
                    ' grid's rows are not changed while they are being enumerated.
                    If NotePersisted Then oEnviadas.Add(oDR.DataBoundItem) Else DeliveryError = True

                Catch ex As Exception
                    DeliveryError = True
                    frmMain.WriteLog("No puedo Persistir la nota: " & ex.Message, "frmFormatEnviarA.pbIconoEnviarA_Click()")
                End Try
            Next
            ' Served rows leave the grid, so a retry sends only to the rows that failed.
            For Each oDRV As DataRowView In oEnviadas
                ' The copied rows were added and never accepted, so Delete removes them from the
                ' table and the grid drops them.
                oDRV.Row.Delete()
            Next

            ' The note is reported as sent only when no row failed.
            If NotePersisted And Not DeliveryError Then
                ' NotePersisted holds only the last row's result, so an empty grid or a failed
                ' final row leads to the failure message.
                MsgBox(RM.GetString("MsgEnvioExitoso"))
                Me.Close()
            Else
                If MsgBox(RM.GetString("MsgEnvioFallo"), MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Me.Close()
                Else
                    ' Answering Yes re-runs the whole handler for the rows still in the grid.
                    pbIconoEnviarA_Click(Nothing, Nothing)
                End If

            End If

            ' Restores the send icon once the result message has been closed.
            pbSendingNote.Visible = False
            pbIconoEnviarA.Visible = True
            pbIconoEnviarA.Refresh()

            Cursor.Current = Cursors.Default
        Else
            MsgBox(RM.GetString("MsgDebeSelDestinatarios"))
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub pbSelDest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSelDest.Click
        Cursor.Current = Cursors.WaitCursor
        Dim frmFormatSelDestForm As frmFormatSelDest
        Try
            ' The selection form receives this form; errors while creating or showing it are
            ' ignored.
            frmFormatSelDestForm = New frmFormatSelDest(Me)
            frmFormatSelDestForm.MdiParent = Me.MdiParent
            frmFormatSelDestForm.Show()
        Catch ex As Exception
        End Try
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub dgvBuscador_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvBuscador.CellContentClick
        Dim idContactoFila As Integer = 0
        On Error Resume Next
        ' On a header click (row index -1) or a missing IdContact cell the error is set and the
        ' click is ignored.
        idContactoFila = Convert.ToInt32(dgvBuscador.Rows(e.RowIndex).Cells("IdContact").Value)
        If Err.Number = 0 Then

            ' Index 5 is the delete link column; other columns do nothing.
            If e.ColumnIndex = 5 Then ' es la columna del link "borrar"
                If MsgBox(RM.GetString("MsgQuitarRegistro"), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    ' Removes the id from the list and rebuilds the grid from what remains.
                    oListaEnviarMailA.Remove(idContactoFila)
                    CargarContactos()
                End If

            End If
        End If
    End Sub

    Private Sub CalcularHoraMinEnvio()
        ' Rounds up to the next boundary, e.g. 10:07:42 plus 3 minutes gives 10:10:42; at 10:10 it
        ' adds 5 and gives 10:15, and seconds are kept.
        oDateMin = System.DateTime.Now
        oDateMin = oDateMin.AddMinutes(CalcularMinutosIntervalo(oDateMin))
    End Sub

    Private Function CalcularMinutosIntervalo(ByVal Fecha As Date) As Integer
        Return INTERVALO_ENVIO - (Fecha.Minute Mod INTERVALO_ENVIO)
    End Function

    Private Sub dtpSendDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpSendDate.ValueChanged
        ' The minimum is refreshed because time passes; an aligned value not before it is kept, an
        ' earlier value snaps to it, and otherwise it rounds up, e.g. 14:22 to 14:25, and the
        ' re-raised event then exits.
        CalcularHoraMinEnvio()
        If dtpSendDate.Value >= oDateMin Then
            If dtpSendDate.Value.Minute Mod INTERVALO_ENVIO = 0 Then
                Exit Sub
            End If
        End If

        If dtpSendDate.Value < oDateMin Then
            dtpSendDate.Value = oDateMin
        Else
            dtpSendDate.Value = dtpSendDate.Value.AddMinutes(CalcularMinutosIntervalo(dtpSendDate.Value))
        End If
    End Sub

    Private Sub frmFormatEnviarA_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        'Creamos un rectangulo que bordee el control(formulario)
        Dim rectangle2 As Rectangle = Me.ClientRectangle

        ' A 2-pixel light grey solid border is drawn on all four sides inside the client
        ' rectangle.
        rectangle2.Inflate(0, 0)
        'Creamos el borde de grosor 2 con estilo Solid
        ControlPaint.DrawBorder(e.Graphics, rectangle2, Color.FromArgb(222, 222, 222), 2, ButtonBorderStyle.Solid, Color.FromArgb(222, 222, 222), 2, ButtonBorderStyle.Solid, Color.FromArgb(222, 222, 222), 2, ButtonBorderStyle.Solid, Color.FromArgb(222, 222, 222), 2, ButtonBorderStyle.Solid)

    End Sub

    Private Sub frmFormatEnviarA_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If theMouseDown Then
            ' Moves the form by the screen delta since the last move, e.g. mouse (100,100) to
            ' (110,95) with the form at (300,200) gives (310,195); both saved points then advance.
            Dim mP As Point = MousePosition
            MouseNewPos = MousePosition
            mP.X = MouseNewPos.X - MouseCurrentPos.X + formPos.X
            mP.Y = MouseNewPos.Y - MouseCurrentPos.Y + formPos.Y
            Me.Location = mP
            formPos = mP
            MouseCurrentPos = MouseNewPos
        End If
    End Sub

    Private Sub frmFormatEnviarA_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            theMouseDown = False
        End If
    End Sub

    Private Sub frmFormatEnviarA_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

        If e.Button = Windows.Forms.MouseButtons.Left Then
            theMouseDown = True
            ' Records the starting screen position and form location that MouseMove measures from.
            MouseCurrentPos = MousePosition
            formPos = Me.Location
        End If
    End Sub

    Private Sub frmFormatEnviarA_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
    End Sub

    Private Sub btnUserInformation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUserInformation.Click
        Dim form As New frmPerfilUsuario
        ' The profile form gets the default frmMain instance and shares this form's MDI parent.
        form.frmMain = My.Forms.frmMain
        form.MdiParent = Me.MdiParent
        form.Show()
    End Sub

    Private Sub frmFormatEnviarA_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The selection form opens as soon as this form is first shown.
        pbSelDest_Click(Nothing, Nothing)
    End Sub
End Class
