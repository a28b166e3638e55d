Imports System.Text
Imports System.Drawing.Drawing2D
Imports Microsoft.Win32
Imports RENVENIX.Utils
Imports System.Globalization
Imports System.Threading

Public Class frmMain

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Flag values for the winmm PlaySound call, combined with Or. PlaySoundFile passes
    ''' SND_FILENAME Or SND_ASYNC, which is &amp;H20000 Or &amp;H1 = &amp;H20001: the name is read
    ''' as a file path, and the call returns at once while the sound plays.
    ''' </summary>
    Public Const SND_SYNC As Integer = &H0
    Public Const SND_ASYNC As Integer = &H1
    Public Const SND_FILENAME As Integer = &H20000
    Public Const SND_RESOURCE As Integer = &H40004
    ''' <summary>
    ''' Declare Auto lets the runtime choose the ANSI or Unicode export of PlaySound. The module
    ''' handle is 0 in every call here because sounds are played from a file path, not from a
    ''' resource.
    ''' </summary>
    Public Declare Auto Function PlaySound Lib "winmm.dll" Alias "PlaySound" (ByVal name As String, ByVal hmod As Integer, ByVal flags As Integer) As Integer

    ''' <summary>
    ''' Filled from Application.ProductName in cargarDatosGenerales and used as the title of the
    ''' duplicate-instance warning.
    ''' </summary>
    Private strNombreProducto As String

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Drag state shared by the MouseDown/MouseUp handlers and dragTimer_Tick. currentX and
    ''' currentY hold where inside the clicked control the left button went down, so the window
    ''' keeps that grip point under the cursor while it moves.
    ''' </summary>
    Dim isDraging As Boolean
    Dim currentX, currentY As Long
    ''' <summary>
    ''' Polled only while isDraging is set, and each Tick moves the window to the cursor. Its
    ''' Interval is never set in this class, so the Windows Forms default decides how often the
    ''' position is refreshed.
    ''' </summary>
    Private WithEvents dragTimer As New System.Windows.Forms.Timer
    Public frmFormat As New frmFormat
    ''' <summary>
    ''' Both are VB Collections, so indexes start at 1. A note's noteIndex and a board's memoIndex
    ''' are set to their position in these collections, and saved notes refer to their board by that
    ''' number. The two must therefore stay in step whenever boards are added or renumbered.
    ''' </summary>
    Public notes As Collection
    Public memoboards As Collection
    ''' <summary>
    ''' Shared state flags. GuardarTodo does nothing while any of the three is True, and Actualizar
    ''' exits when a save or another update is running. bEstaInicializando starts True and is
    ''' cleared only at the end of frmMain_Load, so saves requested while the form is still being
    ''' built are skipped.
    ''' </summary>
    Private Shared bEstaGuardando As Boolean = False
    Private Shared bEstaActualizando As Boolean = False
    Private Shared bEstaInicializando As Boolean = True
    ''' <summary>
    ''' Read by CheckForExistingWindow, which reports the "frmFormatEnviarA" window as already open
    ''' while this is True.
    ''' </summary>
    Public Shared VentanaAbiertaFormatEnvarA As Boolean = False
    ''' <summary>
    ''' Makes the post-update version report in frmMain_Load happen at most once per process.
    ''' </summary>
    Private Shared bUpgVersionInformada As Boolean = False
    ''' <summary>
    ''' Unnamed, so it is local to this process. It serializes GuardarTodo between the UI thread and
    ''' the update thread. Each WaitOne is paired with the ReleaseMutex in GuardarTodo's Finally,
    ''' which has to run on the same thread that acquired the mutex.
    ''' </summary>
    Private Shared MutexGuardarTodo As New System.Threading.Mutex
    Public Event Evento As EventHandler
    ''' <summary>
    ''' File names, without folder, of the *.akd image files in the startup folder. cargarImagenes
    ''' rebuilds the list, and CargarPictureDispenser picks one entry at random.
    ''' </summary>
    Public vImages() As String
    ''' <summary>
    ''' ARGB value read from iBaseCol.dat. 0 means no base colour, because both getBaseColor and
    ''' CrearNota test it against Nothing, which for an Integer is 0.
    ''' </summary>
    Private baseColor As Integer
    Private moveCursor As Cursor
    Private nodropCursor As Cursor
    Private copyCursor As Cursor
    ''' <summary>
    ''' Base name of the settings file. StartupPath\MemoFix.xml is read by cargarDatosGenerales,
    ''' cargarMemos and cargarNotasGuardadas, and GuardarTodo rewrites it whole.
    ''' </summary>
    Dim xmlName As String
    Public strCulture As String
    ''' <summary>
    ''' Recreated by SetUICulture. Every RM.GetString call, including those in
    ''' CheckForExistingInstance and VerificarRegistry during Load, relies on SetUICulture having
    ''' run first.
    ''' </summary>
    Private RM As System.Resources.ResourceManager
    ''' <summary>
    ''' Both dates are stored in MemoFix.xml as tick counts. dLastUpdaterDateTime is compared with
    ''' the server's updater date. dLastIamAlive only ever holds a date at midnight, so the daily
    ''' report is sent once per calendar day.
    ''' </summary>
    Public dLastUpdaterDateTime As Date
    Public dLastIamAlive As Date
    ''' <summary>
    ''' Logging switch: WriteLog writes only when this equals "DBG" in any letter case.
    ''' cargarDatosGenerales sets it to "0" before anything else, so WriteLog never sees it unset
    ''' after that point.
    ''' </summary>
    Public strWriteLog As String
    ''' <summary>
    ''' An empty strProxy means requests go out without an explicit proxy. Credentials are attached
    ''' only when strProxyUsr is not empty, with strDominio as the domain.
    ''' </summary>
    Public strProxy, strProxyUsr, strProxyPass As String
    Public strPerfilFirstName, strPerfilLastName, strPerfilEmail, strPerfilCountry, strPerfilGender, strPerfilAge As String
    Public strCampanaColor, strCampanaId, strCampanaSponsoredMessage As String
    Public strDominio As String
    Public strVersion As String
    ''' <summary>
    ''' Next moment at which tmrUpdate_Tick starts Actualizar. It starts as the default Date (year
    ''' 1), so the first tick after startup always triggers a run. Actualizar then moves it
    ''' HorasProxUpdate hours ahead when the image stage succeeds, or 10 minutes ahead when it
    ''' fails.
    ''' </summary>
    Public updateTime As Date
    Private xmlVersion As String
    Public iHorasProxUpdate As Integer
    ''' <summary>
    ''' Web-service timeout in minutes. The WebServiceTimeOut property converts it to the
    ''' milliseconds that the service proxy's Timeout expects.
    ''' </summary>
    Public iWebServiceTimeOut As Integer
    Public CountriesFileName As String
    Public CellCompaniesFileName As String
    Public ContactsFileName As String
    Public GMTFileName As String

#Region "Propiedades"

    Public ReadOnly Property NombreProducto() As String
        Get
            Return strNombreProducto
        End Get
    End Property

    ''' <summary>
    ''' Setting the culture immediately calls SetUICulture, which rebuilds the resource manager and
    ''' both context menus in the new language. The choice reaches MemoFix.xml only at the next
    ''' GuardarTodo.
    ''' </summary>
    Public Property Culture() As String
        Get
            Return strCulture
        End Get
        Set(ByVal value As String)

            strCulture = value
            SetUICulture()

        End Set
    End Property

    ''' <summary>
    ''' Exposes tmrAlarm's Enabled state, so setting Timer to True starts the alarm checks in
    ''' tmrAlarm_Tick.
    ''' </summary>
    Public Property Timer() As Boolean
        Get
            Return tmrAlarm.Enabled
        End Get
        Set(ByVal value As Boolean)
            tmrAlarm.Enabled = value
        End Set
    End Property

    Public ReadOnly Property HorasProxUpdate() As Integer
        Get
            Return iHorasProxUpdate
        End Get
    End Property

    ''' <summary>
    ''' Converts minutes to milliseconds for the web-service Timeout: with the default of 2 this
    ''' returns 2 * 60 * 1000 = 120000.
    ''' </summary>
    Public ReadOnly Property WebServiceTimeOut() As Integer
        Get
            Return iWebServiceTimeOut * 60 * 1000
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Has no Handles clause; saving on close happens in the OnClosing override instead.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)

    End Sub

    ''' <summary>
    ''' The call order below matters. cargarDatosGenerales creates the notes and memoboards
    ''' collections and reads the culture, and SetUICulture then builds RM, which the instance and
    ''' registry checks need for their messages. Boards are loaded before notes because a note
    ''' attaches to memoboards(memoIndex). cargarImagenes must fill vImages before
    ''' CargarPictureDispenser picks one. Any exception stops the rest of Load and is only logged.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            bEstaInicializando = True

            ' Sizes the window to its background image. A form without a BackgroundImage throws
            ' here, and the outer Catch then skips everything else in Load.
            Me.Size = New Size(Me.BackgroundImage.Width, Me.BackgroundImage.Height)

            ' The update timer is started early, but its Tick is delivered through the message
            ' loop. Actualizar can therefore only begin once Load yields, for example during the
            ' profile dialog's ShowDialog or the DoEvents at the end.
            tmrUpdate.Enabled = True
            cargarDatosGenerales()
            SetUICulture()
            ' Ends the process with End if another process with the same name is already running,
            ' before any saved note or board is rebuilt.
            CheckForExistingInstance()

            ' Routes PictureBox1's drag feedback to SetCursorFeedback so the custom cursors are
            ' used.
            AddHandler PictureBox1.GiveFeedback, AddressOf Me.SetCursorFeedback
            VerificarRegistry()
            PictureBox1.AllowDrop = True

            Dim toolTipSignature As String = RM.GetString("strTooltip")
            ' Taken before cargarNotasGuardadas runs, so the count shown is the number of notes
            ' created so far. GuardarTodo sets the tooltip again after each save.
            tttMain.SetToolTip(Me, toolTipSignature & notes.Count.ToString())

            cargarMemos()
            cargarImagenes()
            getBaseColor()
            cargarNotasGuardadas()
            createContextMenu()

            Dim c_width As Integer = Screen.PrimaryScreen.Bounds.Width
            Dim c_height As Integer = Screen.PrimaryScreen.Bounds.Height

            ' Places the window near the bottom-right corner of the primary screen. On a 1920x1080
            ' screen with a 200x150 window, Left = 1920 - 200 - 25 = 1695 and Top = 1080 - 150 -
            ' 50 = 880.
            Me.Left = c_width - Me.Width - 25
            Me.Top = c_height - Me.Height - 50

            CargarPictureDispenser()

            'Si el usuario no cargo su perfil se le pide
            If strPerfilCountry IsNot Nothing AndAlso strPerfilCountry = "" Then
                ' cargarDatosGenerales sets strPerfilCountry to "" before reading the file, so the
                ' profile dialog opens whenever no country was saved. ShowDialog blocks the rest
                ' of Load until the dialog closes.
                Dim objPerfilUsuario As New frmPerfilUsuario
                objPerfilUsuario.frmMain = Me
                objPerfilUsuario.ShowDialog()
            End If

            'Manejo los argumentos
            Dim args() As String = System.Environment.GetCommandLineArgs
            ' GetCommandLineArgs returns the program path as element 0. A launch with "-version X"
            ' therefore yields three elements: the path, "-version" and "X".
            WriteLog("Se detectaron los sgtes. parametros: ", "frmMain_Load()")
            For Each arg As String In args
                WriteLog("   " & arg, "frmMain_Load()")
            Next

            'Si detecto que se ejecuto luego de una actualizacion, envio la version al webservice
            If bUpgVersionInformada = False AndAlso args.Length = 3 AndAlso args(1) = "-version" Then

                ' Only a launch of exactly the form "program -version X" reaches this block. X
                ' replaces the version read from Version.xml and is reported to the server with
                ' update type 2.
                Try
                    Dim objWS As wsActualizar.Service
                    objWS = New wsActualizar.Service

                    'Obtengo la version de los argumentos, cuando se actualizo por UPDATER
                    strVersion = args(2)
                    Dim oClientInfo As New clientInfo
                    objWS.Timeout = WebServiceTimeOut
                    If strProxy <> "" Then
                        Dim Proxy As New System.Net.WebProxy(strProxy, True)

                        If strProxyUsr <> "" Then
                            Proxy.Credentials = New System.Net.NetworkCredential(strProxyUsr, strProxyPass, strDominio)
                        End If
                        objWS.Proxy = Proxy
                    End If

                    WriteLog("Actualizo version " & strVersion, "frmMain_Load()")
                    ' Writes X to Version.xml, so the next start reads it back and Actualizar's
                    ' comparison with GetLastVersion no longer asks for the same update.
                    GuardarVersion(strVersion)
                    WriteLog("Se envio version por webservice", "frmMain_Load()")
                    WriteLog(" * Datos de la campaña: " & strCampanaId & Environment.NewLine & _
                             " - SponsoredMessage: " & strCampanaSponsoredMessage & Environment.NewLine & _
                             " - serialNumber: " & oClientInfo.serialNumber & Environment.NewLine & _
                             " - processorId: " & oClientInfo.processorId & Environment.NewLine & _
                             " - fecha: " & Format(Now.ToUniversalTime, "dd/MM/yyyy HH:mm") & Environment.NewLine & _
                             " - updateTypes: " & 2 & Environment.NewLine & _
                             " - version: " & Environment.NewLine & _
                             " - machineIP: " & oClientInfo.machineIP & Environment.NewLine & _
                             " - machineName: " & oClientInfo.machineName & Environment.NewLine & _
                             " - machineUserName: " & oClientInfo.machineUserName & Environment.NewLine & _
                             " - PerfilFirstName: " & strPerfilFirstName & Environment.NewLine & _
                             " - PerfilLastName: " & strPerfilLastName & Environment.NewLine & _
                             " - PerfilEmail: " & strPerfilEmail & Environment.NewLine & _
                             " - PerfilCountry: " & strPerfilCountry & Environment.NewLine & _
                             " - PerfilAge: " & strPerfilAge & Environment.NewLine & _
                             " - PerfilGender: " & strPerfilGender & Environment.NewLine & _
                             " - CampanaId: " & 0 & Environment.NewLine & _
                             " - notes.Count: " & 0, "Actualizar()")

                    WriteLog("Actualizo version FIN ws.SaveHistory(): " & objWS.SaveHistory(oClientInfo.serialNumber, oClientInfo.processorId, Format(Now.ToUniversalTime, "dd/MM/yyyy HH:mm"), 2, strVersion, oClientInfo.machineIP, oClientInfo.machineName, oClientInfo.machineUserName, strPerfilFirstName, strPerfilLastName, strPerfilEmail, strPerfilCountry, strPerfilAge, strPerfilGender, 0, 0), "frmMain_Load()")

                    bUpgVersionInformada = True
                    ' Opens the user manual as a note after an update. The CrearNota it calls also
                    ' asks GuardarTodo to save, which is skipped here because bEstaInicializando
                    ' is still True.
                    MostrarManual()

                Catch ex As Exception

                    WriteLog("Actualizo version: error" & Environment.NewLine & _
                             ex.Message & Environment.NewLine & _
                             ex.StackTrace, ex.Source)

                End Try

            End If

            ' Setting Visible to False and back to True removes the tray icon and adds it again,
            ' so it shows even if it was already flagged visible. Failures are logged and do not
            ' stop Load.
            Try
                iconTray.Visible = False
                iconTray.Visible = True
            Catch ex As Exception
                WriteLog("Error al setear el iconTray a True: " & ex.Message & Environment.NewLine & ex.StackTrace, "frmMain_Load()")
            End Try

            ' From here on GuardarTodo is allowed to write. Save requests made earlier were
            ' dropped, not queued.
            bEstaInicializando = False

            System.Windows.Forms.Application.DoEvents()

        Catch ex As Exception

            WriteLog("Error en Metodo frmMain.frmMain_Load(): " & Environment.NewLine & _
                         ex.Message & Environment.NewLine & _
                         ex.StackTrace, ex.Source)

        End Try

    End Sub

    ''' <summary>
    ''' Sets defaults first, so a missing file, table or column still leaves usable values, then
    ''' overlays what MemoFix.xml and Version.xml contain. If a table has several rows, the loops
    ''' keep the last row's values. This method also creates the notes and memoboards collections
    ''' and sets strWriteLog, so it must run before anything that logs or touches those collections.
    ''' </summary>
    Private Sub cargarDatosGenerales()

        Dim objDS As New DataSet
        Dim objDR As DataRow

        strWriteLog = "0"
        strPerfilFirstName = "" : strPerfilLastName = "" : strPerfilEmail = "" : strPerfilCountry = "" : strPerfilAge = "" : strPerfilGender = ""
        xmlName = "MemoFix"
        xmlVersion = "Version"
        strNombreProducto = Application.ProductName
        iWebServiceTimeOut = 2
        iHorasProxUpdate = 24
        ContactsFileName = "Contacts.xml"
        CountriesFileName = "Countries.xml"
        notes = New Collection
        memoboards = New Collection

        Try

            Dim strXML As String = Application.StartupPath & "\" & xmlName & ".xml"
            If System.IO.File.Exists(strXML) Then objDS.ReadXml(strXML)

            If Not objDS.Tables("General") Is Nothing Then
                For Each objDR In objDS.Tables("General").Rows
                    strCulture = LeerCampo(objDR, "Cultura")
                    strProxy = LeerCampo(objDR, "Proxy")
                    strProxyUsr = LeerCampo(objDR, "ProxyUsr")
                    strProxyPass = LeerCampo(objDR, "ProxyPass")
                    strDominio = LeerCampo(objDR, "Dominio")
                    ' Prefixing "0" turns an empty field into "0", which is zero ticks, the
                    ' earliest Date. A stored value such as "12345" becomes "012345", which parses
                    ' to the same number. A missing LastUpdater therefore makes any server updater
                    ' date look newer, and a missing LastIamAlive makes the daily report due.
                    dLastUpdaterDateTime = New Date(CLng("0" & LeerCampo(objDR, "LastUpdater")))
                    dLastIamAlive = New Date(CLng("0" & LeerCampo(objDR, "LastIamAlive")))
                    strWriteLog = LeerCampo(objDR, "WriteLog")
                    If strWriteLog = "" Then strWriteLog = "0"
                    ' GuardarTodo stores TopMost.ToString(), so the saved text is "True" or
                    ' "False". Only an exact "False" turns stay-on-top off; a missing or empty
                    ' value leaves the window on top.
                    Me.TopMost = (LeerCampo(objDR, "DispenserOnTop") <> "False")
                    strPerfilFirstName = LeerCampo(objDR, "FirstName")
                    strPerfilLastName = LeerCampo(objDR, "LastName")
                    strPerfilEmail = LeerCampo(objDR, "Email")
                    strPerfilCountry = LeerCampo(objDR, "Country")
                    strPerfilAge = LeerCampo(objDR, "Age")
                    strPerfilGender = LeerCampo(objDR, "Gender")
                Next
            End If

            If Not objDS.Tables("Campana") Is Nothing Then
                For Each objDR In objDS.Tables("Campana").Rows
                    strCampanaId = LeerCampo(objDR, "Id")
                    strCampanaColor = LeerCampo(objDR, "Color")
                    strCampanaSponsoredMessage = LeerCampo(objDR, "SponsoredMessage")
                Next
            End If

            ' cargar version actual
            objDS = New DataSet
            ' A fresh DataSet is used for Version.xml because that file also has a table named
            ' General. Reading it into the previous DataSet would merge its rows into the settings
            ' table.
            Dim strXMLVersion As String = Application.StartupPath & "\" & xmlVersion & ".xml"
            If System.IO.File.Exists(strXMLVersion) Then objDS.ReadXml(strXMLVersion)
            If Not objDS.Tables("General") Is Nothing Then
                For Each objDR In objDS.Tables("General").Rows
                    strVersion = LeerCampo(objDR, "Version")
                Next
            End If

        Catch ex As Exception
            WriteLog("Error en Metodo frmMain.cargarDatosGenerales(): " & Environment.NewLine & _
                     ex.Message & Environment.NewLine & _
                     ex.StackTrace, ex.Source)
        End Try

    End Sub

    'Un valor que falta en el archivo se lee como ""
    Private Function LeerCampo(ByVal objDR As DataRow, ByVal Campo As String) As String
        ' objDR(Campo) throws when the column does not exist, and a DBNull value converts to "".
        ' Callers get "" in both cases instead of an exception.
        Try
            Return objDR(Campo).ToString()
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Recreates one frmNote per row of the Notes table and shows it. The whole loop shares one
    ''' Try, so the first row with a missing column or an unconvertible value stops that row and all
    ''' later ones, while earlier notes stay open. Values come back from the XML as strings, which
    ''' is why every field goes through CInt, CBool or CLng.
    ''' </summary>
    Private Sub cargarNotasGuardadas()

        Dim objDS As New DataSet
        Dim xmlFile As String = Application.StartupPath & "\" & xmlName & ".xml"

        Try

            If System.IO.File.Exists(xmlFile) Then objDS.ReadXml(xmlFile)
            If objDS.Tables("Notes") Is Nothing Then Exit Sub

            For Each objDR As DataRow In objDS.Tables("Notes").Rows
                Dim oNote As New frmNote
                notes.Add(oNote)
                ' Adding the note before setting noteIndex makes noteIndex equal the note's
                ' 1-based position in notes.
                oNote.noteIndex = notes.Count
                oNote.frmMain = Me
                oNote.Path = objDR("FileName").ToString()
                oNote.BackColor = Color.FromArgb(CInt(objDR("bgColor")))
                oNote.txtNote.BackColor = oNote.BackColor
                oNote.Alarm = CShort(objDR("Alarm"))
                ' GuardarTodo stores AlarmTime as Ticks.ToString, so CLng restores the exact date
                ' and time.
                oNote.dtAlarmDate = New Date(CLng(objDR("AlarmTime")))
                oNote.Repeat = CInt(objDR("Repeat"))
                oNote.SetearIconoAlarma(oNote.Alarm = 1)
                oNote.StartPosition = FormStartPosition.Manual
                oNote.Top = CInt(objDR("Top"))
                oNote.Left = CInt(objDR("Left"))
                oNote.Width = CInt(objDR("Width"))
                oNote.Height = CInt(objDR("Height"))
                ' -1 marks a note that belongs to no board. Any other value is looked up by
                ' position in memoboards, which cargarMemos has already filled; a value beyond
                ' memoboards.Count throws and ends the loop.
                If CInt(objDR("Memo")) <> -1 Then
                    oNote.memoIndex = CInt(objDR("Memo"))
                    oNote.MdiParent = CType(memoboards(oNote.memoIndex), frmMemoboard)
                End If
                oNote.TopMost = CBool(objDR("OnTop"))
                oNote.txtNote.ReadOnly = CBool(objDR("ReadOnly"))
                oNote.Show()
                ' The minimized state is applied after Show, on the already visible note. For
                ' minimized notes GuardarTodo saved the original size, so the Width and Height
                ' loaded above are the full size.
                If CBool(objDR("IsMinimized")) Then oNote.EjecutarMaximizarMinimizar(True)
            Next

        Catch ex As Exception
            WriteLog("Error en cargarNotasGuardadas(): " & Environment.NewLine & _
                     ex.Message & Environment.NewLine & _
                     ex.StackTrace, ex.Source)
        End Try

    End Sub

    ''' <summary>
    ''' Replaces Version.xml with a single General table holding one Version row, the same shape
    ''' cargarDatosGenerales reads back. Errors are only logged, so a failed write leaves the old
    ''' version on disk.
    ''' </summary>
    Private Sub GuardarVersion(ByVal NewVersion As String)

        Try

            Dim strVersionFile As String = Application.StartupPath & "\" & xmlVersion & ".xml"
            Dim dsVersion As New DataSet
            Dim dtVersion As DataTable
            Dim dtrVersion As DataRow

            dtVersion = New DataTable
            dtVersion.TableName = "General"
            dtVersion.Columns.Add("Version")
            dsVersion.Tables.Add(dtVersion)

            dtrVersion = dsVersion.Tables("General").NewRow

            dtrVersion("Version") = NewVersion
            dsVersion.Tables("General").Rows.Add(dtrVersion)
            dsVersion.WriteXml(strVersionFile)
            dsVersion = Nothing
        Catch ex As Exception
            WriteLog("Error en Metodo frmMain.GuardarVersion(): " & Environment.NewLine & _
                     ex.Message & Environment.NewLine & _
                     ex.StackTrace, ex.Source)
        End Try

    End Sub

    Private Sub Actualizar()

        'Corre en un hilo aparte (tmrUpdate_Tick): lo que toca la UI pasa por Me.Invoke
        If bEstaActualizando Then Exit Sub
        ' A run that arrives while GuardarTodo is writing is dropped. The next tmrUpdate tick
        ' tries again because updateTime has not moved.
        If bEstaGuardando Then Exit Sub

        ' While this flag is set, GuardarTodo skips writing. Changes made to notes during an
        ' update are therefore written by the GuardarTodo invoked at the end of this method.
        bEstaActualizando = True

        WriteLog("INICIO PROCESO", "Actualizar()")
        WriteLog("Proceso de Actualización...", "Actualizar()")

        Try

            Dim dirInfo As New System.IO.DirectoryInfo(Application.StartupPath)
            Dim Files() As System.IO.FileInfo
            Dim sPathDest As String
            Dim bActualizar As Boolean = False
            Dim euColor As String
            Dim euSponsoredMessage As String
            Dim euAlbumId As String

            ' The eu* values start as the current campaign and are overwritten from the server
            ' rows. The Finally block compares euAlbumId with strCampanaId to decide whether a
            ' campaign change must be reported.
            euAlbumId = strCampanaId
            euColor = strCampanaColor
            euSponsoredMessage = strCampanaSponsoredMessage

            '******************************************
            '* VERIFICO SI SE ACTUALIZA EL PRODUCTO
            '******************************************
            WriteLog("Verifico si hay nueva version del producto", "Actualizar()")
            'si el web service informa otra version, cierro y actualizo
            Try

                Dim objWS As wsActualizar.Service
                objWS = New wsActualizar.Service
                objWS.Timeout = WebServiceTimeOut
                If strProxy <> "" Then
                    Dim Proxy As New System.Net.WebProxy(strProxy, True)

                    If strProxyUsr <> "" Then
                        Proxy.Credentials = New System.Net.NetworkCredential(strProxyUsr, strProxyPass, strDominio)
                    End If
                    objWS.Proxy = Proxy
                End If
                ' Any difference from the server's version, not only a higher one, triggers an
                ' update. GetLastVersion is called a second time just for the log line.
                If Not strVersion = objWS.GetLastVersion() Then
                    WriteLog("Version " & objWS.GetLastVersion() & " detectada, se procedera a instalar", "Actualizar()")
                    ' The timer is stopped so no new update thread starts. CloseAndUpdate runs on
                    ' the UI thread because it shows a message box and ends the process; once it
                    ' reaches End, nothing after this call executes.
                    Me.tmrUpdate.Enabled = False
                    Me.Invoke(New MethodInvoker(AddressOf CloseAndUpdate))
                End If

            Catch ex As Exception

                WriteLog("Error en Actualizar Producto: " & Environment.NewLine & _
                      ex.Message & Environment.NewLine & _
                      ex.StackTrace, ex.Source)
            End Try
            WriteLog("FIN DE: Verifico si hay nueva version del producto", "Actualizar()")

            '************************************
            '* ACTUALIZO LAS IMAGENES
            '************************************
            WriteLog("Se Actualiza las imagenes", "Actualizar()")
            ' The image stage runs unless dtpVenc.dat holds a date still in the future. A missing
            ' or unreadable file also counts as due.
            If VerificarFechaVencimiento() Then

                Try

                    ' SetUICulture must run on the UI thread because it sets that thread's
                    ' CurrentUICulture and rebuilds the menus owned by the form.
                    Me.Invoke(New MethodInvoker(AddressOf SetUICulture))

                    Dim objWS As wsActualizar.Service
                    objWS = New wsActualizar.Service
                    objWS.Timeout = WebServiceTimeOut
                    If strProxy <> "" Then
                        Dim Proxy As New System.Net.WebProxy(strProxy, True)

                        If strProxyUsr <> "" Then
                            Proxy.Credentials = New System.Net.NetworkCredential(strProxyUsr, strProxyPass, strDominio)
                        End If
                        objWS.Proxy = Proxy
                    End If

                    'Ver si hay que bajar las imagenes
                    Dim bBajarImg As Boolean = False
                    Dim dtAImg As DataTable = Nothing

                    Try
                        ' One row per image. The Link, AlbumId, AlbumNoteColor and
                        ' AlbumDescription columns are read below.
                        dtAImg = objWS.GetAkdFiles().Tables(0)

                        Dim SumaLen As Integer = 0

                        ' Decides whether to download without hashing file contents. If the server
                        ' lists as many rows as there are local *.akd files, the sum of the local
                        ' file lengths is compared with GetHashAkd. For example, 3 rows and local
                        ' files of 1000, 2000 and 1500 bytes give 4500; any other server value, or
                        ' a different file count, triggers the download. SumaLen is an Integer, so
                        ' a total beyond its range throws into the Catch, which also asks for a
                        ' download.
                        If dtAImg.Rows.Count = dirInfo.GetFiles("*.akd").Length Then
                            '=====================================================================
                            'Si la cantidad de archivos es la misma, comparo la suma de los length
                            'de los akd locales contra el valor informado por el servidor
                            '=====================================================================
                            WriteLog("Comparo los length de los AKD del servidor con local", "Actualizar()")
                            For Each ImgFile As System.IO.FileInfo In dirInfo.GetFiles("*.akd")
                                SumaLen = SumaLen + ImgFile.Length
                            Next
                            If SumaLen <> objWS.GetHashAkd() Then
                                bBajarImg = True
                            Else
                                bBajarImg = False
                            End If
                        Else
                            bBajarImg = True
                        End If

                    Catch ex As Exception
                        ' Any failure here asks for a download, including a failure of GetAkdFiles
                        ' itself. In that case dtAImg is still Nothing, so the check below skips
                        ' the download, and the stage is still counted as done.
                        WriteLog("Error al comparar los length de los AKDs para actualizar imagenes:" & ex.Message & Environment.NewLine & ex.StackTrace, "Actualizar()")
                        bBajarImg = True
                    End Try

                    If bBajarImg Then

                        If dtAImg IsNot Nothing AndAlso dtAImg.Rows.Count > 0 Then

                            'renombro los archivos .akd a .tmp
                            Files = dirInfo.GetFiles("*.akd")
                            ' The current images are first renamed from .akd to .tmp as a backup.
                            ' An existing .tmp with the same name is deleted first, because VB
                            ' Rename fails when the target already exists.
                            If Files.Length > 0 Then
                                For counter As Short = 0 To Files.Length - 1
                                    If System.IO.File.Exists(Files(counter).FullName) Then
                                        sPathDest = Replace(Files(counter).FullName, ".akd", ".tmp")
                                        If System.IO.File.Exists(sPathDest) Then
                                            System.IO.File.Delete(sPathDest)
                                        End If
                                        Rename(Files(counter).FullName, sPathDest)
                                    End If
                                Next
                            End If

                            ' New files are saved as strImg0.akd, strImg1.akd and so on by row
                            ' position, not under the server's names. The eu* campaign values are
                            ' overwritten on every row, so with three rows the campaign of row 2
                            ' wins. A missing column leaves "" for that value.
                            For counter As Short = 0 To dtAImg.Rows.Count - 1

                                'Baja cada imagen
                                Dim ImgLink As String = dtAImg.Rows(counter).Item("Link").ToString()

                                Try
                                    euAlbumId = dtAImg.Rows(counter).Item("AlbumId").ToString
                                Catch
                                    euAlbumId = ""
                                End Try
                                Try
                                    euColor = dtAImg.Rows(counter).Item("AlbumNoteColor").ToString
                                Catch
                                    euColor = ""
                                End Try
                                Try
                                    euSponsoredMessage = dtAImg.Rows(counter).Item("AlbumDescription").ToString
                                Catch
                                    euSponsoredMessage = ""
                                End Try

                                ' DownloadFile2 rethrows on failure. One failed download therefore
                                ' abandons the remaining rows and jumps to the Catch below, which
                                ' restores the backups.
                                DownloadFile2(Application.StartupPath & "\strImg" & counter & ".akd", ImgLink)
                            Next
                        End If

                        WriteLog("Se Actualiza las imagenes: estado OK", "Actualizar()")

                    Else
                        WriteLog("No Debe actualizar las imagenes", "Actualizar()")
                    End If

                    objWS = Nothing
                    bActualizar = True

                Catch ex As Exception
                    WriteLog("Error en Actualizar Imagenes: " & Environment.NewLine & _
                              ex.Message & Environment.NewLine & _
                              ex.StackTrace, ex.Source)
                    'Si se corto la conexion, los .akd bajados pueden estar incompletos:
                    'se borran y se restauran los .tmp anteriores

                    Files = dirInfo.GetFiles("*.tmp")
                    ' The restore runs only when backups exist. Every .akd, including partly
                    ' downloaded ones, is deleted, and each .tmp is renamed back to .akd, so the
                    ' folder returns to the images it had before this run.
                    If Files.Length > 0 Then
                        Files = dirInfo.GetFiles("*.akd")
                        If Files.Length > 0 Then
                            For counter As Short = 0 To Files.Length - 1
                                If System.IO.File.Exists(Files(counter).FullName) Then
                                    Kill(Files(counter).FullName)
                                End If
                            Next
                        End If

                        Files = dirInfo.GetFiles("*.tmp")
                        If Files.Length > 0 Then
                            For counter As Short = 0 To Files.Length - 1
                                If System.IO.File.Exists(Files(counter).FullName) Then
                                    sPathDest = Replace(Files(counter).FullName, ".tmp", ".akd")
                                    If System.IO.File.Exists(sPathDest) Then
                                        System.IO.File.Delete(sPathDest)
                                    End If
                                    Rename(Files(counter).FullName, sPathDest)
                                End If
                            Next
                        End If
                    End If

                    ' Marks the stage as failed, which the Finally turns into a retry in 10
                    ' minutes.
                    bActualizar = False

                Finally

                    Try
                        ' Deletes whatever .tmp files remain. After a successful download these
                        ' are the old images; after a restore they have already been renamed back.
                        Files = dirInfo.GetFiles("*.tmp")
                        If Files.Length > 0 Then
                            For counter As Short = 0 To Files.Length - 1
                                Kill(Files(counter).FullName)
                            Next
                        End If

                        If bActualizar = True Then
                            ' On success the next run is HorasProxUpdate hours ahead. With the
                            ' default of 24, a run finishing at 10:00 schedules the next one for
                            ' 10:00 the following day.
                            updateTime = DateAdd(DateInterval.Hour, HorasProxUpdate, Now)

                            'SI CAMBIÓ LA CAMPAÑA SE AVISA AL SERVIDOR
                            If strCampanaId <> euAlbumId Then

                                ' A new campaign is reported with update type 1. CInt("0" & id)
                                ' turns "" into 0 and "15" into 15 (via "015"). A non-numeric id
                                ' throws; the Catch below logs it, and the campaign values are
                                ' then not copied.
                                Dim oClientInfo As New clientInfo
                                Dim objWS As wsActualizar.Service
                                objWS = New wsActualizar.Service
                                objWS.Timeout = WebServiceTimeOut
                                If strProxy <> "" Then
                                    Dim Proxy As New System.Net.WebProxy(strProxy, True)

                                    If strProxyUsr <> "" Then
                                        Proxy.Credentials = New System.Net.NetworkCredential(strProxyUsr, strProxyPass, strDominio)
                                    End If
                                    objWS.Proxy = Proxy
                                End If

                                WriteLog("Se Actualiza a campaña: " & euAlbumId, "Actualizar()")
                                WriteLog(" * Datos de la campaña: " & euAlbumId & Environment.NewLine & _
                                         " - SponsoredMessage: " & euSponsoredMessage & Environment.NewLine & _
                                         " - serialNumber: " & oClientInfo.serialNumber & Environment.NewLine & _
                                         " - processorId: " & oClientInfo.processorId & Environment.NewLine & _
                                         " - fecha: " & Format(Now.ToUniversalTime, "dd/MM/yyyy HH:mm") & Environment.NewLine & _
                                         " - updateTypes: " & 1 & Environment.NewLine & _
                                         " - version: " & Environment.NewLine & _
                                         " - machineIP: " & oClientInfo.machineIP & Environment.NewLine & _
                                         " - machineName: " & oClientInfo.machineName & Environment.NewLine & _
                                         " - machineUserName: " & oClientInfo.machineUserName & Environment.NewLine & _
                                         " - PerfilFirstName: " & strPerfilFirstName & Environment.NewLine & _
                                         " - PerfilLastName: " & strPerfilLastName & Environment.NewLine & _
                                         " - PerfilEmail: " & strPerfilEmail & Environment.NewLine & _
                                         " - PerfilCountry: " & strPerfilCountry & Environment.NewLine & _
                                         " - PerfilAge: " & strPerfilAge & Environment.NewLine & _
                                         " - PerfilGender: " & strPerfilGender & Environment.NewLine & _
                                         " - CampanaId: " & CInt("0" & euAlbumId) & Environment.NewLine & _
                                         " - notes.Count: " & notes.Count, "Actualizar()")

                                WriteLog("Actualizar(): Actualizo campaña FIN ws.SaveHistory(): " & objWS.SaveHistory(oClientInfo.serialNumber, oClientInfo.processorId, Format(Now.ToUniversalTime, "dd/MM/yyyy HH:mm"), 1, "", oClientInfo.machineIP, oClientInfo.machineName, oClientInfo.machineUserName, strPerfilFirstName, strPerfilLastName, strPerfilEmail, strPerfilCountry, strPerfilAge, strPerfilGender, CInt("0" & euAlbumId), notes.Count), "Actualizar()")

                            End If

                            ' The campaign values only change in memory here. MemoFix.xml gets
                            ' them from the GuardarTodo invoked at the end of Actualizar.
                            strCampanaId = euAlbumId
                            strCampanaColor = euColor
                            strCampanaSponsoredMessage = euSponsoredMessage

                            WriteLog("Actualizo OK, prox. update: " & updateTime.ToString("dd/MM/yyyy HH:mm"), "Actualizar()")

                        Else
                            ' After a failed image stage, the next attempt is only 10 minutes
                            ' away.
                            updateTime = DateAdd(DateInterval.Minute, 10, Now)
                            WriteLog("Error, no actualizo OK, prox. update: " & updateTime.ToString("dd/MM/yyyy HH:mm"), "Actualizar()")
                        End If

                    Catch ex As Exception
                        bActualizar = False
                        WriteLog("Error en Actualizar Campana: " & Environment.NewLine & _
                                 ex.Message & Environment.NewLine & _
                                 ex.StackTrace, ex.Source)
                    Finally
                        ' Runs whether the stage succeeded or not, so vImages always matches the
                        ' .akd files now on disk. Like all other form work, it must run on the UI
                        ' thread.
                        Me.Invoke(New MethodInvoker(AddressOf cargarImagenes))
                    End Try
                End Try

            End If

            WriteLog("FIN DE: Se Actualiza las imagenes", "Actualizar()")

            '************************************
            '* ACTUALIZO UPDATER
            '************************************
            WriteLog("Voy a Actualizar UPDATER", "Actualizar()")

            ' Downloads go to this temporary subfolder first. They are moved into the startup
            ' folder only after the whole download loop has finished.
            Dim sDirectorioNew As String = Application.StartupPath & "\tmp_updater\"
            Try
                Dim objWS As wsActualizar.Service
                objWS = New wsActualizar.Service
                objWS.Timeout = WebServiceTimeOut
                If strProxy <> "" Then
                    Dim Proxy As New System.Net.WebProxy(strProxy, True)

                    If strProxyUsr <> "" Then
                        Proxy.Credentials = New System.Net.NetworkCredential(strProxyUsr, strProxyPass, strDominio)
                    End If
                    objWS.Proxy = Proxy
                End If
                Dim dtUpdater As DataTable

                Dim dtLastDateUpdater As Date = objWS.GetLastDateUpdater

                ' Compares the stored ticks with the server's date; only a strictly later server
                ' date starts a download.
                If dLastUpdaterDateTime.CompareTo(dtLastDateUpdater) < 0 Then

                    WriteLog("Hay nueva version de UPDATER", "Actualizar()")

                    dtUpdater = objWS.GetUpdaterFiles().Tables(0)

                    If Not dtUpdater Is Nothing AndAlso dtUpdater.Rows.Count > 0 Then

                        'SI HAY UNA VERSION MAS NUEVA DEL UPDATER SE DESCARGA E INSTALA
                        If System.IO.Directory.Exists(sDirectorioNew) Then
                            ' A folder left over from an earlier run is removed, so only this
                            ' run's files get moved.
                            System.IO.Directory.Delete(sDirectorioNew, True)
                        End If

                        'DESCARGO LOS ARCHIVOS EN EL DIRECTORIO TEMPORAL
                        WriteLog("Descargo archivos", "Actualizar()")
                        System.IO.Directory.CreateDirectory(sDirectorioNew)
                        Dim sFileName As String
                        Dim sFileLink As String

                        For iCountFiles As Int16 = 0 To dtUpdater.Rows.Count - 1

                            sFileName = dtUpdater.Rows(iCountFiles).Item("FileName").ToString()
                            sFileLink = dtUpdater.Rows(iCountFiles).Item("UrlFileName").ToString()
                            ' The file name from the server is combined with the temporary folder
                            ' and resolved. Names that resolve elsewhere, such as "..\a.dll" or a
                            ' rooted path (which Path.Combine returns unchanged), do not start
                            ' with the folder's full path and are skipped with a log entry.
                            Dim sRutaArchivo As String = System.IO.Path.GetFullPath(System.IO.Path.Combine(sDirectorioNew, sFileName))
                            If sRutaArchivo.StartsWith(System.IO.Path.GetFullPath(sDirectorioNew), StringComparison.OrdinalIgnoreCase) Then
                                ' A failed download throws out of the loop into the Catch. Nothing
                                ' is moved and dLastUpdaterDateTime keeps its old value, so the
                                ' next run tries again.
                                DownloadFile2(sRutaArchivo, sFileLink)
                            Else
                                WriteLog("Nombre de archivo de UPDATER no valido: " & sFileName, "Actualizar()")
                            End If

                        Next
                        WriteLog("Muevo archivos descargados", "Actualizar()")
                        Dim di As New System.IO.DirectoryInfo(sDirectorioNew)
                        sPathDest = ""

                        'MUEVO LOS ARCHIVOS DEL DIRECTORIO TEMPORAL AL DIRECTORIO DE LA APLICACION
                        For Each fiArch As System.IO.FileInfo In di.GetFiles
                            ' Each file replaces its namesake in the startup folder by a delete
                            ' followed by a move, because File.Move does not overwrite. Failures
                            ' are logged per file and the loop goes on, so one locked file does
                            ' not stop the others.
                            sPathDest = Application.StartupPath & "\" & fiArch.Name
                            'Borramos el archivo destino
                            If System.IO.File.Exists(sPathDest) Then
                                Try
                                    System.IO.File.Delete(sPathDest)
                                Catch ex As Exception
                                    WriteLog("No se pudo borrar el archivo " & sPathDest & Environment.NewLine & ex.Message & Environment.NewLine & ex.StackTrace, "Actualizar()")
                                End Try
                            End If
                            'Movemos el archivo nuevo
                            Try
                                System.IO.File.Move(fiArch.FullName, sPathDest)
                            Catch ex As Exception
                                WriteLog("Actualizar(): No se pudo mover el archivo a " & sPathDest & Environment.NewLine & ex.Message & Environment.NewLine & ex.StackTrace, ex.Source)
                            End Try
                        Next

                    Else

                        WriteLog("No hay nueva version de UPDATER", "Actualizar()")

                    End If
                    ' Recorded even when the server listed no files, so that server date counts as
                    ' handled. This line is reached only when nothing above threw.
                    dLastUpdaterDateTime = dtLastDateUpdater

                End If

            Catch ex As Exception

                WriteLog("Error en Actualizar Updater: " & Environment.NewLine & _
                         ex.Message & Environment.NewLine & _
                         ex.StackTrace, ex.Source)
            Finally
                Try
                    'BORRO EL DIRECTORIO TEMPORAL
                    If System.IO.Directory.Exists(sDirectorioNew) Then
                        WriteLog("Borro directorio temporal de UPDATER", "Actualizar()")
                        ' The temporary folder is removed whether the stage succeeded or failed.
                        System.IO.Directory.Delete(sDirectorioNew, True)
                    End If
                Catch ex As Exception
                    WriteLog("Error al borrar el directorio temporal: " & sDirectorioNew & Environment.NewLine & ex.Message & Environment.NewLine & ex.StackTrace, ex.Source)
                End Try
            End Try
            WriteLog("FIN DE: Voy a Actualizar UPDATER", "Actualizar()")

            '************************************
            '* ENVIO I AM ALIVE
            '************************************
            Try
                'Se envia como maximo una vez por dia
                Dim Hoy As New Date(Now.Year, Now.Month, Now.Day)

                ' Hoy is today at midnight, and dLastIamAlive is set to that value after a
                ' successful send. A report sent yesterday compares as earlier, so it is sent
                ' again; a second run today finds the dates equal and skips. A failed send leaves
                ' the date unchanged, so the next run retries.
                If dLastIamAlive.CompareTo(Hoy) < 0 Then
                    WriteLog("Voy a Enviar un I am Alive", "Actualizar()")

                    Try
                        Dim objWS As wsActualizar.Service
                        objWS = New wsActualizar.Service
                        Dim oClientInfo As New clientInfo
                        objWS.Timeout = WebServiceTimeOut
                        If strProxy <> "" Then
                            Dim Proxy As New System.Net.WebProxy(strProxy, True)

                            If strProxyUsr <> "" Then
                                Proxy.Credentials = New System.Net.NetworkCredential(strProxyUsr, strProxyPass, strDominio)
                            End If
                            objWS.Proxy = Proxy
                        End If

                        ' Update type -1 identifies this daily report. The campaign id is
                        ' converted the same way as for the campaign report, so an empty id is
                        ' sent as 0.
                        WriteLog("Se registro el IamAlive: " & objWS.SaveHistory(oClientInfo.serialNumber, oClientInfo.processorId, Format(Now.ToUniversalTime, "dd/MM/yyyy HH:mm"), -1, "", oClientInfo.machineIP, oClientInfo.machineName, oClientInfo.machineUserName, strPerfilFirstName, strPerfilLastName, strPerfilEmail, strPerfilCountry, strPerfilAge, strPerfilGender, CInt("0" & strCampanaId), notes.Count), "Actualizar()")
                        dLastIamAlive = Hoy
                    Catch ex As Exception
                        WriteLog("Actualizar(): Se produjo un error al registrar el producto" & Environment.NewLine & _
                                 ex.Message & Environment.NewLine & _
                                 ex.StackTrace, ex.Source)
                    End Try
                    WriteLog("FIN DE: Voy a Enviar un I am Alive", "Actualizar()")

                End If

            Catch ex As Exception
                WriteLog("Error al enviar Iam Alive: " & Environment.NewLine & _
                         ex.Message & Environment.NewLine & _
                         ex.StackTrace, ex.Source)
            End Try

        Catch ex As Exception

            WriteLog("Error en Actualizar no esperado: " & Environment.NewLine & _
                     ex.Message & Environment.NewLine & _
                     ex.StackTrace, ex.Source)

        Finally

            ' Cleared before GuardarTodo is invoked below, because GuardarTodo does nothing while
            ' this flag is set.
            bEstaActualizando = False

        End Try

        WriteLog("FIN PROCESO", "Actualizar()")

        ' Saves the dates and campaign values changed by this run. Invoke runs GuardarTodo on the
        ' UI thread and waits for it to finish.
        Me.Invoke(New MethodInvoker(AddressOf GuardarTodo))

    End Sub

    ''' <summary>
    ''' Runs on the UI thread via Invoke from Actualizar. It calls OnClosing directly, so
    ''' GuardarTodo writes the notes and the tray icon is hidden before the updater program is
    ''' launched; End then stops this process.
    ''' </summary>
    Private Sub CloseAndUpdate()
        Try

            SetUICulture()
            MessageBox.Show(RM.GetString("NuevaVersionDesc"), RM.GetString("NuevaVersionTit"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            iconTray.Visible = False
            Dim e As New System.ComponentModel.CancelEventArgs
            OnClosing(e)
            ' Started after the save, so the updater finds the current files on disk. End follows
            ' immediately, so the form's normal closing sequence never runs.
            System.Diagnostics.Process.Start(Application.StartupPath & "\MEMO-Fix Digital Updater.exe")
            End

        Catch ex As Exception

            WriteLog("Error en Metodo frmMain.CloseAndUpdate(): " & Environment.NewLine & _
                         ex.Message & Environment.NewLine & _
                         ex.StackTrace, ex.Source)

        End Try
    End Sub

    ''' <summary>
    ''' Copies a text resource line by line into localFile, rewriting line breaks as the system's
    ''' NewLine. Comparing a String with Nothing treats Nothing as "", so an empty line also ends
    ''' the copy. Errors are logged and swallowed, unlike in DownloadFile2, so the caller cannot
    ''' tell whether the file is complete.
    ''' </summary>
    Private Sub DownloadFile(ByVal localFile As String, ByVal downloadUrl As String)

        Try

            'DESCARGA DE ARCHIVOS DE TEXTO POR HTTP, LINEA POR LINEA

            Dim myHttpWebRequest As System.Net.HttpWebRequest = CType(System.Net.WebRequest.Create(downloadUrl), System.Net.HttpWebRequest)
            Dim inStr As String
            myHttpWebRequest.Method = "GET"
            'make the web request
            Dim myHttpWebResponse As System.Net.HttpWebResponse = CType(myHttpWebRequest.GetResponse(), System.Net.HttpWebResponse)
            'get the response stream
            Dim streamResponse As System.IO.Stream = myHttpWebResponse.GetResponseStream()
            'load the stream in a reader
            Dim streamRead As New System.IO.StreamReader(streamResponse)
            Dim outStream As New System.IO.StreamWriter(localFile)

            inStr = streamRead.ReadLine()
            While Not (inStr = Nothing)
                outStream.WriteLine(inStr)
                inStr = streamRead.ReadLine()
            End While

            streamRead.Close()
            outStream.Close()
            streamRead.Dispose()
            outStream.Dispose()

        Catch ex As Exception

            WriteLog("Error en Metodo frmMain.DownloadFile(): " & Environment.NewLine & _
                         ex.Message & Environment.NewLine & _
                         ex.StackTrace, ex.Source)

        End Try

    End Sub

    ''' <summary>
    ''' Binary download used for the images and the updater files. Unlike DownloadFile, it rethrows
    ''' after logging; Actualizar relies on this to roll back images or to leave the updater date
    ''' unchanged. FileMode.Create truncates an existing file, so a failed download leaves a partial
    ''' file for the caller to clean up.
    ''' </summary>
    Private Sub DownloadFile2(ByVal localFile As String, ByVal downloadUrl As String)

        Dim myHttpWebResponse As System.Net.HttpWebResponse = Nothing
        Dim outStream As System.IO.FileStream = Nothing
        Try

            'DESCARGA BINARIA DE LOS ARCHIVOS

            Dim myHttpWebRequest As System.Net.HttpWebRequest = CType(System.Net.WebRequest.Create(downloadUrl), System.Net.HttpWebRequest)
            Dim iNumBytes As Integer
            myHttpWebRequest.Method = "GET"
            'make the web request
            myHttpWebResponse = CType(myHttpWebRequest.GetResponse(), System.Net.HttpWebResponse)
            'get the response stream
            Dim streamResponse As System.IO.Stream = myHttpWebResponse.GetResponseStream()

            outStream = New System.IO.FileStream(localFile, System.IO.FileMode.Create)
            ' A VB array declared (4096) has 4097 elements. Read is asked for up to that many
            ' bytes and returns 0 only at the end of the stream, which ends the loop.
            Dim barrBytes(4096) As Byte
            iNumBytes = streamResponse.Read(barrBytes, 0, barrBytes.Length)

            While (iNumBytes > 0)

                outStream.Write(barrBytes, 0, iNumBytes)
                iNumBytes = streamResponse.Read(barrBytes, 0, barrBytes.Length)

            End While

            streamResponse.Close()
            outStream.Close()
            streamResponse.Dispose()
            outStream.Dispose()

        Catch ex As Exception
            WriteLog("Error en download AKD: " & downloadUrl & Environment.NewLine & ex.Message, "DownloadFile2")
            Throw
        Finally
            ' Closing again in Finally covers the exception path; a second Close on an already
            ' closed stream or response does nothing.
            If outStream IsNot Nothing Then outStream.Close()
            If myHttpWebResponse IsNot Nothing Then myHttpWebResponse.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Only the calling thread's CurrentUICulture changes, which is why Actualizar invokes this
    ''' method on the UI thread. RM.GetString without a culture argument uses that culture, and
    ''' createContextMenu rebuilds both menus with it. An unsupported culture name makes the
    ''' CultureInfo constructor throw; the menus are then not rebuilt, and a message box names the
    ''' culture.
    ''' </summary>
    Private Sub SetUICulture()

        RM = New System.Resources.ResourceManager(GetType(frmMain))

        Try

            'Si no hay cultura configurada se usa es-AR
            If strCulture = "" Then strCulture = "es-AR"
            ' An empty culture falls back to es-AR, and that value stays in strCulture, so the
            ' next GuardarTodo saves it.
            Threading.Thread.CurrentThread.CurrentUICulture = New CultureInfo(strCulture)
            createContextMenu()

        Catch
            MessageBox.Show("Locale '" & strCulture & "' isn't supported", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Counts processes with this process's name, itself included. Any second running copy with the
    ''' same executable name makes this one show a warning and end with End.
    ''' </summary>
    Public Sub CheckForExistingInstance()

        Try

            If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
                Dim msg As String = RM.GetString("strInstancia")
                MessageBox.Show(msg, strNombreProducto, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End
            End If

        Catch ex As Exception

            WriteLog("Error en Metodo frmMain.CheckForExistingInstance(): " & Environment.NewLine & _
                     ex.Message & Environment.NewLine & _
                     ex.StackTrace, ex.Source)

        End Try

    End Sub

    ''' <summary>
    ''' Returns True in every case, so CrearNota's condition holds whether or not Manual is set.
    ''' </summary>
    Private Function Deserialize() As Boolean

        Deserialize = True

    End Function

    ''' <summary>
    ''' Shows one image from the *.akd files on PictureBox1. Each file holds a serialized ArrayList
    ''' whose first item is a Bitmap, and only that first item is used. A missing file leaves the
    ''' picture unchanged. Any failure, including an empty vImages, is logged.
    ''' </summary>
    Public Sub CargarPictureDispenser()

        Try

            Dim ImgSel As String

            ' GetRandomNumber(0, n - 1) can return any index from 0 to n - 1 because it adds 1 to
            ' the upper bound; with three files the index is 0, 1 or 2.
            If vImages.Length > 1 Then
                ImgSel = "\" & vImages(GetRandomNumber(0, vImages.Length - 1))
            Else
                ImgSel = "\" & vImages(0)
            End If

            If System.IO.File.Exists(Application.StartupPath & ImgSel) Then

                Dim arrayImages As New ArrayList
                Dim binaryFormatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
                ' The binder limits what Deserialize may create to the type names listed in
                ' TiposPermitidosBinder. Any other type makes it throw, which ends in the Catch
                ' below.
                binaryFormatter.Binder = New TiposPermitidosBinder
                ' Retrieve the values from the file.
                Dim FsImg As New System.IO.FileStream(Application.StartupPath & ImgSel, System.IO.FileMode.Open)
                Try
                    arrayImages = CType(binaryFormatter.Deserialize(FsImg), ArrayList)
                Finally
                    FsImg.Close()
                End Try
                FsImg.Dispose()
                Dim charImg As Bitmap = CType(arrayImages.Item(0), Bitmap)
                PictureBox1.Image = charImg
            End If

        Catch ex As Exception

            WriteLog("Error en Metodo frmMain.CargarPictureDispenser(): " & Environment.NewLine & _
                         ex.Message & Environment.NewLine & _
                         ex.StackTrace, ex.Source)

        End Try

    End Sub

    'Obtiene el color base serializado por el instalador
    Private Sub getBaseColor()

        ' Read once during Load. A missing file leaves baseColor at 0, so CrearNota leaves new
        ' notes in frmNote's own default colour unless a campaign colour is set.
        Dim strImgFile As String = Application.StartupPath & "\iBaseCol.dat"

        If System.IO.File.Exists(strImgFile) Then
            Dim FsImg As New System.IO.FileStream(strImgFile, System.IO.FileMode.Open)

            Try
                Dim iBaseColor As Int32
                Dim binaryFormatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
                binaryFormatter.Binder = New TiposPermitidosBinder
                iBaseColor = CType(binaryFormatter.Deserialize(FsImg), Int32)

                ' A stored 0 equals Nothing for an Int32 and is ignored, leaving baseColor
                ' unchanged.
                If Not iBaseColor = Nothing Then baseColor = iBaseColor

            Catch ex As Exception

                WriteLog("Error al cargar " & Application.StartupPath & "\iBaseCol.dat" & Environment.NewLine & ex.Message, "frmMain.getBaseColor()")
                ' A file that exists but cannot be read is treated as a broken installation: the
                ' user is told, and the process ends.
                MessageBox.Show(RM.GetString("AplicacionMalInstalada"))
                End

            Finally

                FsImg.Close()
                FsImg.Dispose()

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds vImages from the *.akd files in the startup folder. When none exist, it first
    ''' writes imgAutoGenerate.akd, an ArrayList holding a 1x1 bitmap in the format
    ''' CargarPictureDispenser reads, so there is at least one image name. Called from Load and,
    ''' through Invoke, after every image stage of Actualizar.
    ''' </summary>
    Private Sub cargarImagenes()

        Try

            WriteLog("Voy a cargar las imagenes para las notas", "frmMain.cargarImagenes()")

            'Leer las imagenes e ir guardando el nombre en el array de imagenes vImages
            Dim dirInfo As New System.IO.DirectoryInfo(Application.StartupPath)
            Dim aFiles() As System.IO.FileInfo
            Dim strImgFile As String

            aFiles = dirInfo.GetFiles("*.akd")

            If aFiles.Length = 0 Then

                'Si no hay imagenes se genera una vacia
                Dim binaryFormatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
                Dim charImg As New Bitmap(1, 1)
                Dim arrayImages As New ArrayList
                arrayImages.Add(charImg)
                'Guardamos la imagen autogenerada
                strImgFile = Application.StartupPath & "\imgAutoGenerate.akd"
                Dim FsImg As New System.IO.FileStream(strImgFile, System.IO.FileMode.Create)
                Try
                    binaryFormatter.Serialize(FsImg, arrayImages)
                Catch ex As Exception
                    WriteLog("Error en  al serializar imagen autogenerada: " & Environment.NewLine & _
                             ex.Message & Environment.NewLine & _
                             ex.StackTrace, "frmMain.cargarImagenes()")

                Finally
                    FsImg.Close()
                    FsImg.Dispose()

                End Try

                aFiles = dirInfo.GetFiles("*.akd")

            End If

            ' With n files the array gets indexes 0 to n - 1. If writing the placeholder failed
            ' and no file exists, ReDim (0 To -1) creates an empty array, and
            ' CargarPictureDispenser then fails and logs.
            ReDim vImages(0 To aFiles.Length - 1)

            For counter As Short = 0 To aFiles.Length - 1
                vImages(counter) = aFiles(counter).Name
            Next
            dirInfo = Nothing

        Catch ex As Exception

            WriteLog("Error en cargarImagenes(): " & Environment.NewLine & _
                         ex.Message & Environment.NewLine & _
                         ex.StackTrace, ex.Source)

        End Try

    End Sub

#Region "Writelog"

    ''' <summary>
    ''' Appends the message, its source and a separator line to a log file named after the current
    ''' day, log\logapp_ddMMyyyy.log under the startup folder, and creates the folder on first use.
    ''' Nothing happens unless strWriteLog is "DBG". The writer is opened and closed on every call,
    ''' so each entry is on disk as soon as the call returns.
    ''' </summary>
    Public Sub WriteLog(ByVal errMessage As String, ByVal errSource As String)

        '---------------------------------------------------------------------
        ' DESCRIPTION: application message handler.
        '---------------------------------------------------------------------
        ' INPUT PARAMETERS:
        '    errMessage As string
        '    errSource As string
        ' RETURN VALUE:
        '    None
        '---------------------------------------------------------------------

        If strWriteLog.ToUpper = "DBG" Then

            Dim strMessage As String
            Dim objWriter As System.IO.TextWriter
            Dim logFileDir As String = Application.StartupPath & "\log\"
            Dim logFileFullName As String = logFileDir & "logapp_" & Date.Now.ToString("ddMMyyyy") & ".log"

            If Not System.IO.Directory.Exists(logFileDir) Then
                System.IO.Directory.CreateDirectory(logFileDir)
            End If

            ' Build the message string to write to the log file.
            strMessage = "" & Date.Now.ToString("dd/MM/yyyy HH:mm:ss") & ": " & errMessage & vbNewLine
            strMessage = strMessage + "Source       : " + errSource + vbNewLine
            strMessage = strMessage + "--------------------------" + vbNewLine

            objWriter = New System.IO.StreamWriter(logFileFullName, True, System.Text.Encoding.UTF8)
            objWriter.WriteLine(strMessage)
            objWriter.Close()

        End If

    End Sub

#End Region

    ''' <summary>
    ''' Loads the memoboards. The board created first always sits at index 1 and is never written by
    ''' GuardarTodo, whose loop starts at 2. Saved boards are appended in file order and start
    ''' hidden.
    ''' </summary>
    Private Sub cargarMemos()

        Dim objDS As DataSet
        Dim objDR As DataRow
        Dim xmlFile As String

        Try

            objDS = New DataSet
            xmlFile = Application.StartupPath & "\" & xmlName & ".xml"

            If System.IO.File.Exists(xmlFile) Then

                objDS.ReadXml(xmlFile)

            End If

            'esto es porque la coleccion de memos toma indice 1 para el primer item
            Dim co As New frmMemoboard
            co.memoIndex = 1
            memoboards.Add(co)
            If Not objDS.Tables("Memos") Is Nothing Then
                For Each objDR In objDS.Tables("Memos").Rows
                    Dim co2 As New frmMemoboard
                    ' The saved Index becomes memoIndex. GuardarTodo writes boards in collection
                    ' order, and CMenuClick renumbers them to their positions, so the index read
                    ' back matches the position the board gets here. Notes depend on this when
                    ' they look up memoboards(memoIndex).
                    co2.memoIndex = CType(objDR.Item("Index"), Integer)
                    co2.Text = CType(objDR("Name"), String)
                    co2.StartPosition = FormStartPosition.Manual
                    co2.Width = CType(objDR("Width"), Integer)
                    co2.Height = CType(objDR("Height"), Integer)
                    co2.Top = CType(objDR("Top"), Integer)
                    co2.Left = CType(objDR("Left"), Integer)
                    co2.TopMost = CType(objDR("OnTop"), Boolean)
                    co2.frmMain = Me
                    memoboards.Add(co2)
                    co2.Visible = False

                Next
            End If

        Catch ex As Exception

            WriteLog("Error en Metodo frmMain.cargarMemos(): " & Environment.NewLine & _
                         ex.Message & Environment.NewLine & _
                         ex.StackTrace, ex.Source)

        End Try

    End Sub

#Region "DrawImage"

    ''' <summary>
    ''' Builds a window shape from taco.gif. The colour at pixel (1,1) is taken as background, and
    ''' every other pixel adds a 1x1 rectangle to the path that becomes Me.Region, so only the drawn
    ''' shape is visible and clickable. The file names are relative and resolve against the current
    ''' directory. A 200x150 image means 30000 GetPixel calls.
    ''' </summary>
    Private Sub drawImage()

        Try
            Dim gp As New GraphicsPath
            Dim bmp1 As New Bitmap("taco.gif")
            Dim bmp2 As New Bitmap("3dball.gif")

            Me.Width = bmp1.Width
            Me.Height = bmp1.Height
            Dim r As Rectangle
            Dim x, y As Long

            Dim bgColor As Color = bmp1.GetPixel(1, 1)

            'Recorremos todos los pixeles del bitmap
            Dim w As Long = bmp1.Width - 1
            Dim h As Long = bmp1.Height - 1

            For x = 0 To w

                For y = 0 To h

                    'Si el pixel analizado es distinto al color de fondo, lo agregamos a la region
                    If Not bmp1.GetPixel(x, y).Equals(bgColor) Then

                        r = New Rectangle(x, y, 1, 1)
                        gp.AddRectangle(r)

                    End If

                Next

            Next
            Me.Region = New Region(gp)

        Catch ex As Exception
            WriteLog("Error en Metodo frmMain.drawImage(): " & Environment.NewLine & _
                         ex.Message & Environment.NewLine & _
                         ex.StackTrace, ex.Source)

        End Try

    End Sub

    ''' <summary>
    ''' Builds the region the same way as drawImage. interm1 and interm2 hold the offsets that
    ''' centre the second bitmap on the first, e.g. (200 - 50) / 2 = 75. bgColor ends up taken from
    ''' the first bitmap because the second assignment replaces the first.
    ''' </summary>
    Private Sub drawImageNew()

        Try

            Dim gp As New GraphicsPath
            Dim g As Graphics = Me.CreateGraphics()
            Dim bmp1 As New Bitmap("taco.gif")
            Dim bmp2 As New Bitmap("3dball.gif")

            Dim interm1, interm2 As Single

            Me.Width = bmp1.Width
            Me.Height = bmp1.Height
            Dim r As Rectangle
            Dim bgColor As Color
            Dim x, y As Long

            interm1 = Int((bmp1.Width - bmp2.Width) / 2)
            interm2 = Int((bmp1.Height - bmp2.Height) / 2)

            bgColor = bmp2.GetPixel(1, 1)
            bgColor = bmp1.GetPixel(1, 1)

            'Recorremos todos los pixeles del bitmap
            Dim w As Long = bmp1.Width - 1
            Dim h As Long = bmp1.Height - 1

            For x = 0 To w

                For y = 0 To h

                    'Si el pixel analizado es distinto al color de fondo, lo agregamos a la region
                    If Not bmp1.GetPixel(x, y).Equals(bgColor) Then

                        r = New Rectangle(x, y, 1, 1)
                        gp.AddRectangle(r)

                    End If

                Next

            Next

            Me.Region = New Region(gp)

        Catch ex As Exception

            WriteLog("Error en Metodo frmMain.drawImageNew(): " & Environment.NewLine & _
                         ex.Message & Environment.NewLine & _
                         ex.StackTrace, ex.Source)

        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Right-button presses go to HandleMouseUp and never start a drag. A left press records the
    ''' cursor's offset inside the control and starts dragTimer, which keeps moving the window until
    ''' the matching MouseUp.
    ''' </summary>
    Private Sub frmMain_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Try

            If e.Button = MouseButtons.Right Then

                HandleMouseUp(sender, e)
                Exit Sub

            End If

            currentX = e.X
            currentY = e.Y

            isDraging = True
            Me.dragTimer.Enabled = True

        Catch ex As Exception

            WriteLog("Error en Metodo frmMain.frmMain_MouseDown(): " & Environment.NewLine & _
                         ex.Message & Environment.NewLine & _
                         ex.StackTrace, ex.Source)

        End Try

    End Sub

    ''' <summary>
    ''' Ends a drag started by the matching MouseDown. Right-button releases leave the drag state as
    ''' it is.
    ''' </summary>
    Private Sub frmMain_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Try

            If e.Button = MouseButtons.Right Then
                HandleMouseUp(sender, e)
                Exit Sub
            End If

            isDraging = False
            Me.dragTimer.Enabled = False

        Catch ex As Exception

            WriteLog("Error en Metodo frmMain.frmMain_MouseUp(): " & Environment.NewLine & _
                         ex.Message & Environment.NewLine & _
                         ex.StackTrace, ex.Source)

        End Try

    End Sub

#Region "DragDrop"

    ''' <summary>
    ''' Moves the window so the grip point stays under the cursor. If the button went down at (10,
    ''' 20) inside the window and the cursor is now at screen position (500, 400), the window's
    ''' top-left corner goes to (490, 380).
    ''' </summary>
    Private Sub dragTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dragTimer.Tick

        Dim x As Integer
        Dim y As Integer

        Try

            If isDraging Then

                x = Cursor.Position.X
                y = Cursor.Position.Y

                'Movemos el form segun la posicion del cursor
                Me.SetDesktopLocation(CInt(x - currentX), CInt(y - currentY))

            End If

        Catch ex As Exception

            WriteLog("Error en Metodo frmMain.dragTimer_Tick(): " & Environment.NewLine & _
                         ex.Message & Environment.NewLine & _
                         ex.StackTrace, ex.Source)

        End Try

    End Sub

#End Region

#Region "Save-Delete"

    ''' <summary>
    ''' Double-clicking the picture or the form creates a note, and CrearNota also saves the full
    ''' state.
    ''' </summary>
    Private Sub frmMain_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.DoubleClick, Me.DoubleClick

        CrearNota()

        'LIMPIO LA MEMORIA NO ELIMINADA
        MemoryHelper.ReduceMemory()

    End Sub

    ''' <summary>
    ''' Creates, registers, colours and shows a note; with Manual set, it also fills the note with
    ''' the user manual. In every case it ends with GuardarTodo, which writes the new note unless
    ''' loading or an update is in progress. An exception after notes.Add leaves the note in the
    ''' collection and is only logged.
    ''' </summary>
    Private Sub CrearNota(Optional ByVal Manual As Boolean = False)

        If Manual OrElse Deserialize() Then

            Dim newNote As frmNote = New frmNote

            Try

                notes.Add(newNote)
                ' notes holds Objects, so these late-bound calls reach the new note through its
                ' position. noteIndex is set to that 1-based position, which GuardarTodo later
                ' uses in the note's file name.
                notes(notes.Count).noteIndex = notes.Count
                notes(notes.Count).frmMain = Me
                Dim baseColorF As Integer

                ' Colour priority: first the campaign colour from the server, parsed as a signed
                ' ARGB integer, then the installation's baseColor. When both are missing,
                ' baseColorF stays 0 and the note keeps its own colour. A campaign colour that is
                ' not a number makes CInt throw into the Catch below.
                If strCampanaColor <> "" Then
                    'color de la campaña informado por el webservice
                    baseColorF = CInt(strCampanaColor)
                ElseIf baseColor <> Nothing Then
                    'sino se usa el color base de la instalacion
                    baseColorF = baseColor
                End If

                If Not baseColorF = Nothing Then
                    notes(notes.Count).BackColor = Color.FromArgb(baseColorF)

                    newNote.txtNote.BackColor = newNote.BackColor
                End If

                notes(notes.Count).show()

                Dim toolTipSignature As String = RM.GetString("strTooltip")
                tttMain.SetToolTip(Me, toolTipSignature & notes.Count.ToString())

                ' The manual file is chosen by culture: es-AR gets Manual.rtf, pt-BR gets
                ' Manual-pt.rtf, and any other culture gets Manual-en.rtf. If the file is missing,
                ' the note stays an ordinary empty note; otherwise it becomes a white, read-only
                ' 490x490 note.
                If Manual Then
                    Dim path As String

                    'Se carga el manual segun el idioma
                    If strCulture = "es-AR" Then
                        path = Application.StartupPath & "\Manual.rtf"
                        If System.IO.File.Exists(path) Then
                            newNote.txtNote.LoadFile(path, RichTextBoxStreamType.RichText)
                            newNote.Width = 490
                            newNote.Height = 490
                            newNote.BackColor = Color.White
                            newNote.txtNote.BackColor = Color.White
                            newNote.txtNote.ReadOnly = True
                        End If
                    ElseIf strCulture = "pt-BR" Then
                        path = Application.StartupPath & "\Manual-pt.rtf"
                        If System.IO.File.Exists(path) Then
                            newNote.txtNote.LoadFile(path, RichTextBoxStreamType.RichText)
                            newNote.Width = 490
                            newNote.Height = 490
                            newNote.BackColor = Color.White
                            newNote.txtNote.BackColor = Color.White
                            newNote.txtNote.ReadOnly = True
                        End If
                    Else
                        path = Application.StartupPath & "\Manual-en.rtf"
                        If System.IO.File.Exists(path) Then
                            newNote.txtNote.LoadFile(path, RichTextBoxStreamType.RichText)
                            newNote.Width = 490
                            newNote.Height = 490
                            newNote.BackColor = Color.White
                            newNote.txtNote.BackColor = Color.White
                            newNote.txtNote.ReadOnly = True
                        End If
                    End If

                End If

            Catch ex As Exception

                WriteLog("Error en cargarNotasGuardadas(): " & Environment.NewLine & _
                             ex.Message & Environment.NewLine & _
                             ex.StackTrace, ex.Source)

            End Try

        End If

        'siempre se guarda todo
        GuardarTodo()

    End Sub

    ''' <summary>
    ''' Public entry point for saving. It only forwards to GuardarTodo, so the same skip rules
    ''' apply.
    ''' </summary>
    Public Sub Save()
        GuardarTodo()
    End Sub

    ''' <summary>
    ''' Rebuilds the whole saved state in a new DataSet and overwrites MemoFix.xml. General and
    ''' Campana are always written, Memos only for boards after the first, Notes for every note, and
    ''' the CustomColors table is kept from the existing file. Each note's text goes to its own file
    ''' through SaveFile. The mutex serializes callers on different threads, and the flags make a
    ''' call during loading, an update or another save return without writing.
    ''' </summary>
    Private Sub GuardarTodo()

        ' Waits for a save on another thread to finish. A Mutex is re-entrant for the thread that
        ' owns it, so a nested call on the same thread passes and is then stopped by the flag
        ' check below.
        MutexGuardarTodo.WaitOne()
        Try

        If Not bEstaInicializando AndAlso Not bEstaActualizando AndAlso Not bEstaGuardando Then

            bEstaGuardando = True
            WriteLog("INICIO PROCESO", "GuardarTodo()")
            Try
                ' Every save also makes the tray icon visible again.
                iconTray.Visible = True
            Catch ex As Exception
                WriteLog("Error al setear el iconTray a True: " & ex.Message & Environment.NewLine & ex.StackTrace, "GuardarTodo()")
            End Try
            Try
                WriteLog("Genero Nodos XML", "GuardarTodo()")

                Dim objDS As New DataSet
                Dim objDT As DataTable
                Dim objDR As DataRow
                Dim filename As String

                'Datos generales
                objDT = New DataTable
                objDT.TableName = "General"
                objDT.Columns.Add("Cultura")
                objDT.Columns.Add("Proxy")
                objDT.Columns.Add("ProxyUsr")
                objDT.Columns.Add("ProxyPass")
                objDT.Columns.Add("Dominio")
                objDT.Columns.Add("LastUpdater")
                objDT.Columns.Add("LastIamAlive")
                objDT.Columns.Add("WriteLog")
                objDT.Columns.Add("DispenserOnTop")
                objDT.Columns.Add("FirstName")
                objDT.Columns.Add("LastName")
                objDT.Columns.Add("Email")
                objDT.Columns.Add("Country")
                objDT.Columns.Add("Age")
                objDT.Columns.Add("Gender")
                objDS.Tables.Add(objDT)

                objDR = objDS.Tables("General").NewRow()

                objDR("Cultura") = strCulture
                objDR("Proxy") = strProxy
                objDR("ProxyUsr") = strProxyUsr
                objDR("ProxyPass") = strProxyPass
                objDR("Dominio") = strDominio
                ' Dates are stored as tick counts, which cargarDatosGenerales reads back with
                ' CLng.
                objDR("LastUpdater") = dLastUpdaterDateTime.Ticks
                objDR("LastIamAlive") = dLastIamAlive.Ticks
                objDR("WriteLog") = strWriteLog
                objDR("DispenserOnTop") = Me.TopMost.ToString()
                objDR("FirstName") = strPerfilFirstName
                objDR("LastName") = strPerfilLastName
                objDR("Email") = strPerfilEmail
                objDR("Country") = strPerfilCountry
                objDR("Age") = strPerfilAge
                objDR("Gender") = strPerfilGender
                objDS.Tables("General").Rows.Add(objDR)

                'Cargo los datos de la Campana
                objDT = New DataTable
                objDT.TableName = "Campana"
                objDT.Columns.Add("Id")
                objDT.Columns.Add("Color")
                objDT.Columns.Add("SponsoredMessage")
                objDS.Tables.Add(objDT)

                objDR = objDS.Tables("Campana").NewRow()

                objDR("Id") = strCampanaId
                objDR("Color") = strCampanaColor
                objDR("SponsoredMessage") = strCampanaSponsoredMessage

                objDS.Tables("Campana").Rows.Add(objDR)

                'recorro los memos primero para guardarlos en el XML
                'los guardo siempre porque podria haberse eliminado alguno
                WriteLog("Guardo los memoboards, cant: " & memoboards.Count, "GuardarTodo()")
                Dim iCount As Integer
                Dim form As frmMemoboard
                ' Starts at 2 because cargarMemos creates board 1 on every start and it is not
                ' saved. With only that board, no Memos table is written at all.
                For iCount = 2 To memoboards.Count

                    form = CType(memoboards(iCount), frmMemoboard)

                    If objDS.Tables("Memos") Is Nothing Then
                        Dim dtMemo As New DataTable
                        dtMemo.TableName = "Memos"

                        dtMemo.Columns.Add("Index")
                        dtMemo.Columns.Add("Name")
                        dtMemo.Columns.Add("Top")
                        dtMemo.Columns.Add("Left")
                        dtMemo.Columns.Add("Width")
                        dtMemo.Columns.Add("Height")
                        dtMemo.Columns.Add("OnTop")
                        dtMemo.Columns.Add("Visible")

                        objDS.Tables.Add(dtMemo)
                    End If

                    ' A board with a negative position is moved to (100, 150) and sized 500x400
                    ' before saving. This changes the open window itself, not just the saved row.
                    If form.Top < 0 Or form.Left < 0 Then
                        form.Top = 150
                        form.Left = 100
                        form.Width = 500
                        form.Height = 400
                    End If

                    objDR = objDS.Tables("Memos").NewRow()

                    objDR("Index") = form.memoIndex
                    objDR("Name") = form.Text
                    objDR("Width") = form.Width
                    objDR("Height") = form.Height
                    objDR("OnTop") = form.TopMost
                    objDR("Visible") = form.Visible
                    objDR("Top") = form.Top
                    objDR("Left") = form.Left

                    objDS.Tables("Memos").Rows.Add(objDR)

                    WriteLog("Memoboards guardado: " & form.Text, "GuardarTodo()")
                    form = Nothing

                Next

                Dim path As String

                WriteLog("Guardo las notas, cant: " & notes.Count, "GuardarTodo()")
                'Guardamos todas las notas alojadas en la coleccion de notes
                Dim iCount2 As Integer
                Dim form2 As frmNote

                For iCount2 = 1 To notes.Count

                    form2 = CType(notes(iCount2), frmNote)

                    'Si la nota no tiene path se genera uno; si ya lo tiene se conserva
                    If form2.Path Is Nothing Then

                        ' A note without a file name gets one from the current date and time plus
                        ' its noteIndex: the year, two-digit month and day, then the hour and
                        ' minute without padding. At 9:05, note 3 gets a name ending in
                        ' "95-3.rtf". An existing path is kept, so the note keeps writing to the
                        ' same file.
                        path = Date.Now.Year & _
                            Format(Date.Now.Month, "00") & _
                            Format(Date.Now.Day, "00") & _
                            Date.Now.Hour & _
                            Date.Now.Minute & "-" & form2.noteIndex & ".rtf"
                        form2.Path = path

                    Else
                        path = form2.Path
                    End If

                    Try
                        ' A failed text save is only logged. The note's row is still written,
                        ' keeping its position and settings.
                        form2.SaveFile(path)
                    Catch ex As Exception
                        WriteLog("Error al hacer el SaveFile de la nota: " & ex.Message & Environment.NewLine & ex.StackTrace, "GuardarTodo()")
                    End Try

                    ' The first note creates the Notes table (the Else branch), and later notes
                    ' reuse it. In both branches the row is added in Finally, so a property that
                    ' fails to read still leaves a row with the columns set before the failure.
                    If objDS.Tables("Notes") IsNot Nothing Then

                        Try

                            objDR = objDS.Tables("Notes").NewRow()
                            objDR("FileName") = path
                            objDR("bgColor") = form2.BackColor.ToArgb
                            objDR("Alarm") = form2.iAlarm
                            ' Any saved note with an active alarm switches tmrAlarm on; saving
                            ' never switches it off.
                            If form2.iAlarm = 1 Then tmrAlarm.Enabled = True
                            objDR("AlarmTime") = form2.dtAlarmDate.Ticks.ToString
                            objDR("Repeat") = Trim(form2.Repeat)
                            objDR("Top") = form2.Top
                            objDR("Left") = form2.Left
                            ' Minimized notes store their original size, so they come back at full
                            ' size when cargarNotasGuardadas loads them.
                            objDR("Width") = IIf(form2.IsMinimized, form2.WidthOriginal, form2.Width)
                            objDR("Height") = IIf(form2.IsMinimized, form2.HeightOriginal, form2.Height)

                            ' The board is stored by its memoIndex, or as -1 for a note without a
                            ' parent board, matching what cargarNotasGuardadas expects.
                            If Not IsNothing(form2.MdiParent) Then
                                objDR("Memo") = (CType(form2.MdiParent, frmMemoboard).memoIndex)
                            Else
                                objDR("Memo") = -1
                            End If

                            objDR("OnTop") = form2.TopMost
                            objDR("IsMinimized") = form2.IsMinimized
                            objDR("ReadOnly") = form2.txtNote.ReadOnly

                        Catch ex As Exception
                            WriteLog("Error al setear los parametros para guardar la nota: " & ex.Message & Environment.NewLine & ex.StackTrace, "GuardarTodo()")
                        Finally
                            objDS.Tables("Notes").Rows.Add(objDR)
                        End Try

                    Else

                        Dim dtNotes As New DataTable

                        dtNotes.TableName = "Notes"
                        dtNotes.Columns.Add("FileName")
                        dtNotes.Columns.Add("bgColor")
                        dtNotes.Columns.Add("Alarm")
                        If form2.iAlarm = 1 Then tmrAlarm.Enabled = True
                        dtNotes.Columns.Add("AlarmTime")
                        dtNotes.Columns.Add("Repeat")
                        dtNotes.Columns.Add("Top")
                        dtNotes.Columns.Add("Left")
                        dtNotes.Columns.Add("Width")
                        dtNotes.Columns.Add("Height")
                        dtNotes.Columns.Add("Memo")
                        dtNotes.Columns.Add("OnTop")
                        dtNotes.Columns.Add("IsMinimized")
                        dtNotes.Columns.Add("ReadOnly")
                        objDS.Tables.Add(dtNotes)

                        objDR = objDS.Tables("Notes").NewRow()
                        Try

                            objDR("FileName") = path
                            objDR("bgColor") = form2.BackColor.ToArgb
                            objDR("Alarm") = form2.iAlarm
                            objDR("AlarmTime") = form2.dtAlarmDate.Ticks.ToString
                            objDR("Repeat") = Trim(form2.Repeat)
                            objDR("Top") = form2.Top
                            objDR("Left") = form2.Left
                            objDR("Width") = IIf(form2.IsMinimized, form2.WidthOriginal, form2.Width)
                            objDR("Height") = IIf(form2.IsMinimized, form2.HeightOriginal, form2.Height)

                            If Not IsNothing(form2.MdiParent) Then
                                objDR("Memo") = (CType(form2.MdiParent, frmMemoboard).memoIndex)
                            Else
                                objDR("Memo") = -1
                            End If

                            objDR("OnTop") = form2.TopMost
                            objDR("IsMinimized") = form2.IsMinimized
                            objDR("ReadOnly") = form2.txtNote.ReadOnly

                        Catch ex As Exception
                            WriteLog("Error al setear los parametros para guardar la nota: " & ex.Message & Environment.NewLine & ex.StackTrace, "GuardarTodo()")
                        Finally
                            objDS.Tables("Notes").Rows.Add(objDR)
                        End Try
                    End If

                    WriteLog("Nota de Memoboard: " & objDR("Memo"), "GuardarTodo()")

                    WriteLog("Archivo guardado: " & path & "   cant. chars:" & form2.txtNote.Text.Length, "GuardarTodo()")
                    form2 = Nothing

                Next

                filename = Application.StartupPath & "\" & xmlName & ".xml"

                'Se conservan los colores personalizados que guarda frmFormat
                Dim objDSAnterior As New DataSet
                If System.IO.File.Exists(filename) Then objDSAnterior.ReadXml(filename)
                ' Copy is needed because a DataTable can belong to only one DataSet; adding the
                ' table owned by objDSAnterior directly would throw.
                If objDSAnterior.Tables("CustomColors") IsNot Nothing Then objDS.Tables.Add(objDSAnterior.Tables("CustomColors").Copy())

                ' General is added first and always has one row, so the file is written on every
                ' save that gets this far. WriteXml writes the data without a schema, which is why
                ' loading converts every column back from text.
                If objDS.Tables.Count > 0 AndAlso objDS.Tables(0).Rows.Count > 0 Then

                    objDS.WriteXml(filename)

                Else

                    If System.IO.File.Exists(filename) Then System.IO.File.Delete(filename)

                End If
                objDS = Nothing

            Catch ex As Exception

                WriteLog("Error en GuardarTodo(): " & Environment.NewLine & _
                         ex.Message & Environment.NewLine & _
                         ex.StackTrace, ex.Source)

            End Try

            WriteLog("PROCESO FINALIZADO", "GuardarTodo()")

            Try

                ' The tooltip is the localized prefix followed by the number of notes, refreshed
                ' after each save.
                Dim toolTipSignature As String = RM.GetString("strTooltip")
                tttMain.SetToolTip(Me, toolTipSignature & notes.Count.ToString())

            Catch ex As Exception
                iconTray.Visible = True
                WriteLog("Error en GuardarTodo() al setear Tooltip con cant. notas: " & Environment.NewLine & _
                         ex.Message & Environment.NewLine & _
                         ex.StackTrace, ex.Source)
            End Try

        End If

        Finally
            ' Runs even when the save was skipped, so on every path the flag is reset and the
            ' mutex is released.
            bEstaGuardando = False
            MutexGuardarTodo.ReleaseMutex()
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Saves everything and hides the tray icon. MyBase.OnClosing is not called, so Closing event
    ''' handlers are not raised from here. CloseAndUpdate and the exit menu call this method
    ''' directly before End.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)

        GuardarTodo()

        iconTray.Visible = False
        WriteLog("iconTray.Visible = False", "frmMain.OnClosing()")

    End Sub

    ''' <summary>
    ''' Advances Fecha, passed ByRef, to the next alarm time for repeat type Tipo: 1 daily, 2
    ''' weekdays, 3 weekly, 4 monthly, 5 yearly. For type 0 (never), the alarm flag CheckBox is set
    ''' to 0 instead. Any other Tipo leaves both unchanged. It returns True in every case, so the
    ''' caller always shows the note.
    ''' </summary>
    Private Function ObtenerProximaFecha(ByRef Fecha As Date, ByVal Tipo As Integer, ByRef CheckBox As Int16) As Boolean

        Select Case Tipo

            Case 0
                'Si el repeat es Nunca, hay que apagar la alarma
                CheckBox = 0

            Case 1
                'Cada dia
                Fecha = Fecha.AddDays(1.0)

            ' Friday moves 3 days ahead and Saturday 2 days, both landing on Monday; Sunday and
            ' the other days move 1 day. An alarm on Friday at 09:00 is next due on Monday at
            ' 09:00.
            Case 2
                'Dias de semana: si es Viernes, el siguiente es el Lunes
                If (Fecha.DayOfWeek = DayOfWeek.Friday) Then

                    'Siguiente Lunes
                    Fecha = Fecha.AddDays(3.0)

                Else
                    'Si es Sabado, el siguiente es el Lunes
                    If (Fecha.DayOfWeek = DayOfWeek.Saturday) Then

                        'Siguiente Lunes
                        Fecha = Fecha.AddDays(2.0)

                    Else
                        If (Fecha.DayOfWeek = DayOfWeek.Sunday) Then

                            'Siguiente Lunes
                            Fecha = Fecha.AddDays(1.0)

                        Else
                            'Siguiente Dia
                            Fecha = Fecha.AddDays(1.0)

                        End If
                    End If
                End If

            Case 3
                'Semanalmente
                Fecha = Fecha.AddDays(7.0)

            ' AddMonths keeps the day of the month where possible and otherwise uses the month's
            ' last day. An alarm on the 31st moves to the 30th in a 30-day month and then stays on
            ' the 30th in later months.
            Case 4
                'Mensualmente
                Fecha = Fecha.AddMonths(1)

            Case 5
                'Anual
                Fecha = Fecha.AddYears(1)

        End Select

        Return True

    End Function

    ''' <summary>
    ''' Checks every note on each tick. A note whose alarm is on and due gets its next time from
    ''' ObtenerProximaFecha, is brought to the front on top, and its memoboard is shown if it has
    ''' one. The next time is computed from the old one, so a missed alarm fires again on the
    ''' following ticks until it catches up: a daily alarm three days late fires on three ticks in a
    ''' row.
    ''' </summary>
    Private Sub tmrAlarm_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrAlarm.Tick

        Dim I As Integer

        Try

            For I = 1 To notes.Count
                With (CType(notes(I), frmNote))

                    ' Date.Compare(...) < 1 means the alarm time is earlier than or equal to now.
                    ' Inside the With block, the note's dtAlarmDate and iAlarm are passed ByRef,
                    ' so the note receives the new time and, for a non-repeating alarm, iAlarm 0.
                    If (.iAlarm = 1 AndAlso _
                    Date.Compare(.dtAlarmDate, Date.Now) < 1) Then

                        'Seteamos la proxima fecha segun el repeat.
                        'En caso de no tener repeat, se apaga la alarma
                        If ObtenerProximaFecha(.dtAlarmDate, .iRepeat, .iAlarm) Then

                            'Hay que mostrar la nota
                            .TopMost = True
                            .btnOnTop.Image = .imgIcons1.Images(3)
                            .Visible = True
                            .Activate()

                            ' For a non-repeating alarm, iAlarm is now 0, so the alarm icon is
                            ' switched off here.
                            .SetearIconoAlarma(.iAlarm)

                            Try
                                ' Only a memoIndex of 1 or more is looked up in memoboards. A
                                ' failing lookup is logged without stopping the loop over the
                                ' notes.
                                If (.memoIndex >= 1) Then
                                    CType(memoboards(.memoIndex), frmMemoboard).Visible = True
                                    CType(memoboards(.memoIndex), frmMemoboard).Show()
                                End If
                            Catch ex As Exception
                                WriteLog("Error al levantar memoboard (" & .memoIndex & ") por Alarma: " & Environment.NewLine & _
                                         ex.Message & Environment.NewLine & _
                                         ex.StackTrace, "frmMain.tmrAlarm_Tick()")
                            End Try

                            ' Plays the sound three times, two seconds apart. Each asynchronous
                            ' PlaySound call returns at once and stops a sound that is still
                            ' playing. Thread.Sleep runs on the UI thread, so the window stays
                            ' unresponsive for about four seconds per due note.
                            PlaySoundFile("")
                            Threading.Thread.Sleep(2000)
                            PlaySoundFile("")
                            Threading.Thread.Sleep(2000)
                            PlaySoundFile("")

                        End If

                    End If
                End With

            Next

        Catch ex As Exception

            WriteLog("Error en Metodo frmMain.tmrAlarm_Tick(): " & Environment.NewLine & _
                         ex.Message & Environment.NewLine & _
                         ex.StackTrace, ex.Source)

        End Try

    End Sub

    ''' <summary>
    ''' Activates every note in collection order, so the last note ends up in front.
    ''' </summary>
    Private Sub MostrarNotas()
        Dim I As Integer

        Try

            For I = 1 To notes.Count
                CType(notes(I), frmNote).Activate()
            Next

        Catch ex As Exception

            WriteLog("Error en Metodo frmMain.MostrarNotas(): " & Environment.NewLine & _
                         ex.Message & Environment.NewLine & _
                         ex.StackTrace, ex.Source)

        End Try

    End Sub

    Public Sub MostrarManual()
        CrearNota(True)
    End Sub

    ''' <summary>
    ''' Plays ring.wav from the startup folder, whatever filename is passed. If that file does not
    ''' exist, nothing is played.
    ''' </summary>
    Public Sub PlaySoundFile(ByVal filename As String)
        Dim strSndAlarma As String = Application.StartupPath & "\ring.wav"
        If System.IO.File.Exists(strSndAlarma) Then
            PlaySound(strSndAlarma, 0, SND_FILENAME Or SND_ASYNC)
        End If
    End Sub

#Region "ContextMenu"

    ''' <summary>
    ''' Right-button events from the form and PictureBox1 are routed here and return without any
    ''' action. The context menus appear through the ContextMenu properties set in
    ''' createContextMenu.
    ''' </summary>
    Private Sub HandleMouseUp(ByVal Control As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    ''' <summary>
    ''' Clears and rebuilds the form menu and the tray menu in the current UI culture. SetUICulture
    ''' calls it (so it also runs on every language change), and it runs after a new memoboard is
    ''' created, so the board list stays current. The captions are the localized strings that
    ''' CMenuClick later compares against, so the menus and RM must be built with the same culture.
    ''' </summary>
    Public Sub createContextMenu()

        Try
            Dim count As Integer
            Dim sMenuNew As String
            Dim sMenuExit As String
            Dim sMenuNote As String
            Dim sMenuVisible As String
            Dim sMenuMemoText As String
            Dim sMenuManual As String
            Dim sMenuIdioma As String
            Dim sMenuPerfilUsuario As String

            menuForm.MenuItems.Clear()
            menuTray.MenuItems.Clear()

            sMenuMemoText = RM.GetString("mnuMemoList")
            sMenuVisible = RM.GetString("mnuAllwaysVisible")
            sMenuExit = RM.GetString("mnuExit")
            sMenuNew = RM.GetString("mnuNewMemo")
            sMenuNote = RM.GetString("mnuShowNotes")
            sMenuManual = RM.GetString("mnuUserManual")
            sMenuIdioma = RM.GetString("mnuIdioma")
            sMenuPerfilUsuario = RM.GetString("mnuPerfilUsuario")

            Dim sMenuProxy As String = "Proxy"

            menuForm.MenuItems.Clear()
            menuTray.MenuItems.Clear()

            Dim bMemoCreated As Boolean = False

            Dim memos As MenuItem

            'Lista de memoboards
            memos = New MenuItem
            ' The board list is a template item. AddContextMenu copies its entries into each menu,
            ' so the same template can feed both. The entry order equals collection order, which
            ' openMemoboard relies on.
            For count = 1 To memoboards.Count
                memos.MenuItems.Add(memoboards(count).text)
            Next
            ' The board entries are wired to openMemoboard. The parent item itself, like every
            ' top-level item, is wired to CMenuClick.
            AddContextMenu(menuForm, sMenuMemoText, True, Shortcut.CtrlM, False, memos, New EventHandler(AddressOf openMemoboard))
            AddContextMenu(menuForm, sMenuNew, True)
            AddContextMenu(menuForm, sMenuNote, True)
            AddContextMenu(menuForm, sMenuPerfilUsuario, True)
            AddContextMenu(menuForm, sMenuManual, True)
            ' The form menu's stay-on-top item starts checked when the window is already TopMost.
            AddContextMenu(menuForm, sMenuVisible, True, Shortcut.None, TopMost)

            AddContextMenu(menuTray, sMenuMemoText, True, Shortcut.CtrlM, False, memos, New EventHandler(AddressOf openMemoboard))
            AddContextMenu(menuTray, sMenuNew, True)
            AddContextMenu(menuTray, sMenuNote, True)
            AddContextMenu(menuTray, sMenuPerfilUsuario, True)
            AddContextMenu(menuTray, sMenuManual, True)

            ' Code to add the "Language" menu
            Dim languageMenuItem As New MenuItem
            ' Exactly one language entry is checked: the one whose code equals the current
            ' Culture. Clicking any of them reaches CMenuClick through the submenu handler.
            languageMenuItem.MenuItems.Add(RM.GetString("mnuIngles"))
            languageMenuItem.MenuItems(0).Checked = (Culture = "en")
            languageMenuItem.MenuItems.Add(RM.GetString("mnuEspanol"))
            languageMenuItem.MenuItems(1).Checked = (Culture = "es-AR")
            languageMenuItem.MenuItems.Add(RM.GetString("mnuPortugues"))
            languageMenuItem.MenuItems(2).Checked = (Culture = "pt-BR")

            AddContextMenu(menuForm, sMenuIdioma, True, Shortcut.None, False, languageMenuItem, New EventHandler(AddressOf CMenuClick))
            AddContextMenu(menuTray, sMenuIdioma, True, Shortcut.None, False, languageMenuItem, New EventHandler(AddressOf CMenuClick))

            ' "Proxy" is a fixed caption, not a resource string, and CMenuClick matches it
            ' literally. Only the tray menu has the proxy, separator and exit entries.
            AddContextMenu(menuTray, sMenuProxy, True)
            AddContextMenu(menuTray, "-", True)

            AddContextMenu(menuTray, sMenuExit, True, Shortcut.CtrlS)

            Me.ContextMenu = menuForm
            iconTray.ContextMenu = menuTray

        Catch ex As Exception

            WriteLog("Error en Metodo frmMain.createContextMenu(): " & Environment.NewLine & _
                         ex.Message & Environment.NewLine & _
                         ex.StackTrace, ex.Source)

        End Try
    End Sub

    ''' <summary>
    ''' Fills both menus with fixed Spanish captions instead of resource strings. CMenuClick reacts
    ''' only to those whose text equals a localized resource string or one of its literal captions,
    ''' such as "Minimizar".
    ''' </summary>
    Protected Sub ContextHandler(ByVal sender As Object, ByVal e As EventArgs)

        Try

            menuForm.MenuItems.Clear()
            menuTray.MenuItems.Clear()

            AddContextMenu(menuTray, "Memoboard", True, Shortcut.CtrlM)
            AddContextMenu(menuTray, "Nuevo MEMO Board", True)
            AddContextMenu(menuTray, "-")
            AddContextMenu(menuTray, "Salir", True, Shortcut.CtrlS)
            AddContextMenu(menuTray, "Mostrar Notas", True)
            AddContextMenu(menuTray, "Manual del Usuario", True)

            AddContextMenu(menuForm, "Memoboard", True, Shortcut.CtrlM)
            AddContextMenu(menuForm, "Nuevo MEMO Board", True)
            AddContextMenu(menuForm, "Always On Top", True, Shortcut.None, TopMost)
            AddContextMenu(menuForm, "Minimizar", True)
            AddContextMenu(menuForm, "-")
            AddContextMenu(menuForm, "Salir", True, Shortcut.CtrlS)
            AddContextMenu(menuForm, "Mostrar Notas", True)
            AddContextMenu(menuForm, "Manual del Usuario", True)

        Catch ex As Exception

            WriteLog("Error en Metodo frmMain.ContextHandler(): " & Environment.NewLine & _
                         ex.Message & Environment.NewLine & _
                         ex.StackTrace, ex.Source)

        End Try

    End Sub

    ''' <summary>
    ''' Creates one menu item and appends it to Menu. Submenu entries are copied into new MenuItems,
    ''' keeping their text and check state, because a MenuItem can belong to only one parent; this
    ''' lets one template serve both menus. Copied entries get AddressOfPointer as their Click
    ''' handler, while the new top-level item always gets CMenuClick. Failures are logged, and the
    ''' item is left out.
    ''' </summary>
    Private Sub AddContextMenu(ByVal Menu As System.Windows.Forms.ContextMenu, _
                                ByVal Caption As String, _
                                Optional ByVal IsEnabled As Boolean = True, _
                                Optional ByVal SC As Shortcut = Shortcut.None, _
                                Optional ByVal Checked As Boolean = False, _
                                Optional ByVal Submenu As MenuItem = Nothing, _
                                Optional ByVal AddressOfPointer As EventHandler = Nothing)

        Dim MnuItem As MenuItem
        Dim j As Integer
        Dim MenuItemSub As MenuItem

        Try
            MnuItem = New MenuItem

            MnuItem.Text = Caption
            MnuItem.Enabled = IsEnabled
            MnuItem.Shortcut = SC
            MnuItem.Checked = Checked

            If Not IsNothing(Submenu) Then
                For j = 0 To Submenu.MenuItems.Count - 1

                    MenuItemSub = New MenuItem
                    MenuItemSub.Text = Submenu.MenuItems(j).Text
                    MenuItemSub.Enabled = True
                    MenuItemSub.Checked = Submenu.MenuItems(j).Checked
                    MnuItem.MenuItems.Add(MenuItemSub)

                    If Not IsNothing(AddressOfPointer) Then
                        AddHandler MenuItemSub.Click, AddressOfPointer
                    End If
                Next
            End If

            'Agrego el item al menu
            Menu.MenuItems.Add(MnuItem)
            AddHandler MnuItem.Click, AddressOf CMenuClick

        Catch ex As Exception

            WriteLog("Error en Metodo frmMain.AddContextMenu(): " & Environment.NewLine & _
                         ex.Message & Environment.NewLine & _
                         ex.StackTrace, ex.Source)

        End Try

    End Sub

    ''' <summary>
    ''' Dispatches a menu click by comparing the clicked item's caption with the localized resource
    ''' strings from RM, plus a few literal captions. This works only while RM has the culture the
    ''' menus were built with, which SetUICulture maintains by rebuilding both together. The
    ''' late-bound sender.text and sender.Checked work on any object with those members.
    ''' </summary>
    Private Sub CMenuClick(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim e1 As System.ComponentModel.CancelEventArgs
        Dim mDialogo As String
        Dim mTitle As String
        Dim mRespuesta As String
        Dim newform As frmMemoboard
        Dim iCount As Integer
        Dim objIdioma As frmIdioma

        Try
            Dim menuText As String

            menuText = sender.text.ToString()

            If menuText = "MEMO Board" Then

                memoboards.Item(0).show()

            ElseIf menuText = RM.GetString("mnuNewMemo") Then
                mDialogo = RM.GetString("IngreseMemo")
                mTitle = RM.GetString("titIngreseMemo")
                ' InputBox returns "" when cancelled or left empty, and no board is created in
                ' that case.
                mRespuesta = InputBox(mDialogo, mTitle, "Memoboard", -1, -1)

                If Not mRespuesta = "" Then
                    newform = New frmMemoboard
                    ' The new board is appended at position Count + 1 and its window is shown. It
                    ' reaches MemoFix.xml only at the next GuardarTodo.
                    newform.memoIndex = memoboards.Count + 1
                    newform.Text = mRespuesta
                    memoboards.Add(newform)
                    memoboards.Item(newform.memoIndex).frmMain = Me
                    memoboards.Item(newform.memoIndex).Show()

                    'Se vuelven a numerar los memos (el primero no se borra nunca)
                    For iCount = 2 To memoboards.Count
                        memoboards.Item(iCount).memoindex = iCount
                    Next

                    'Al crear un nuevo memo se actualiza el contextmenu
                    createContextMenu()

                End If

            ElseIf menuText = RM.GetString("mnuAllwaysVisible") Then

                ' The window's TopMost takes the opposite of the item's current check state, then
                ' the check is flipped to match.
                Me.TopMost = Not sender.Checked
                sender.Checked = Not sender.Checked

            ElseIf menuText = "Minimizar" Then

                ' Hides the window and leaves the tray icon as the only way back.
                Me.Visible = False
                iconTray.Visible = True
                iconTray.ContextMenu = menuTray

            ElseIf menuText = RM.GetString("mnuShowNotes") Then

                MostrarNotas()

            ElseIf menuText = RM.GetString("mnuUserManual") Then

                MostrarManual()

            ElseIf menuText = RM.GetString("mnuExit") Then

                ' Exit path: OnClosing saves and hides the tray icon, then End stops the process
                ' without the usual form closing sequence.
                iconTray.Visible = False
                WriteLog("iconTray.Visible = False", "frmMain.CMenuClick()")
                e1 = New System.ComponentModel.CancelEventArgs
                OnClosing(e1)
                End

            ElseIf menuText = RM.GetString("mnuIdioma") Then

                objIdioma = New frmIdioma
                objIdioma.frmMain = Me
                objIdioma.Show()

            ElseIf menuText = RM.GetString("mnuIngles") Then
                ' Assigning Culture runs SetUICulture, which rebuilds these menus in the new
                ' language.
                Culture = "en"
            ElseIf menuText = RM.GetString("mnuEspanol") Then
                Culture = "es-AR"

            ElseIf menuText = RM.GetString("mnuPortugues") Then
                Culture = "pt-BR"

            ElseIf menuText = "Proxy" Then

                ' The proxy, profile and language windows receive this form as frmMain and are
                ' shown non-modally.
                Dim objProxy As New frmProxy
                objProxy.frmMain = Me
                objProxy.Show()

            ElseIf menuText = RM.GetString("mnuPerfilUsuario") Then

                Dim objPerfilUsuario As New frmPerfilUsuario
                objPerfilUsuario.frmMain = Me
                objPerfilUsuario.Show()

            End If

        Catch ex As Exception

            WriteLog("Error en Metodo frmMain.CMenuClick(): " & Environment.NewLine & _
                         ex.Message & Environment.NewLine & _
                         ex.StackTrace, ex.Source)

        End Try

    End Sub

    ''' <summary>
    ''' Double-clicking the tray icon brings the window forward and creates a note, which also saves
    ''' the state.
    ''' </summary>
    Private Sub icon_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles iconTray.DoubleClick

        Me.Activate()
        CrearNota()

    End Sub

    Private Sub frmMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If (e.KeyCode = Keys.F4 And e.Modifiers = Keys.Alt) Then
        End If
    End Sub

    ''' <summary>
    ''' sender is a submenu entry, and MenuItem.Index is its 0-based position in that submenu.
    ''' Adding 1 gives the 1-based collection position, so the third entry (Index 2) opens
    ''' memoboards(3).
    ''' </summary>
    Private Sub openMemoboard(ByVal sender As Object, ByVal e As System.EventArgs)

        Try

            memoboards.Item(sender.index + 1).show()

        Catch ex As Exception

            WriteLog("Error en Metodo frmMain.openMemoboard(): " & Environment.NewLine & _
                         ex.Message & Environment.NewLine & _
                         ex.StackTrace, ex.Source)

        End Try
    End Sub

#End Region

    Private Sub iconTray_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles iconTray.Click
        Me.Activate()
    End Sub

    ''' <summary>
    ''' Turning off UseDefaultCursors keeps the cursor chosen here for the current drag effect.
    ''' Move, None and Copy each get their own cursor, and every other effect uses the no-drop
    ''' cursor.
    ''' </summary>
    Private Sub SetCursorFeedback(ByVal sender As Object, ByVal e As System.Windows.Forms.GiveFeedbackEventArgs)

        e.UseDefaultCursors = False

        Select Case e.Effect
            Case DragDropEffects.Move
                Cursor.Current = Me.moveCursor
            Case DragDropEffects.None
                Cursor.Current = Me.nodropCursor
            Case DragDropEffects.Copy
                Cursor.Current = Me.copyCursor
            Case Else
                Cursor.Current = Me.nodropCursor
        End Select
    End Sub

    ''' <summary>
    ''' Returns a value from Low to High inclusive, because Random.Next excludes its upper bound:
    ''' (0, 2) calls Next(0, 3) and yields 0, 1 or 2. A new Random seeded from the clock is made on
    ''' every call, so two calls made while the clock value has not changed return the same number.
    ''' The tick count modulo Integer.MaxValue always fits in an Integer seed.
    ''' </summary>
    Function GetRandomNumber(Optional ByVal Low As Integer = 1, Optional ByVal High As Integer = 100) As Integer

        Dim objRandom As New Random(DateTime.Now.Ticks Mod Integer.MaxValue)

        Return objRandom.Next(Low, High + 1)
    End Function

    ''' <summary>
    ''' Same drag logic as frmMain_MouseDown, for presses on PictureBox1; e.X and e.Y are relative
    ''' to the picture box.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown

        Try

            If e.Button = MouseButtons.Right Then
                HandleMouseUp(sender, e)
                Exit Sub
            End If

            currentX = e.X
            currentY = e.Y

            isDraging = True
            Me.dragTimer.Enabled = True

        Catch ex As Exception

            WriteLog("Error en Metodo frmMain.PictureBox1_MouseDown(): " & Environment.NewLine & _
                         ex.Message & Environment.NewLine & _
                         ex.StackTrace, ex.Source)

        End Try

    End Sub

    ''' <summary>
    ''' Ends the picture-box drag. The timer stops, so the window stays where the button was
    ''' released.
    ''' </summary>
    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp

        Try

            If e.Button = MouseButtons.Right Then
                HandleMouseUp(sender, e)
                Exit Sub
            End If

            isDraging = False
            Me.dragTimer.Enabled = False

        Catch ex As Exception

            WriteLog("Error en Metodo frmMain.PictureBox1_MouseUp(): " & Environment.NewLine & _
                         ex.Message & Environment.NewLine & _
                         ex.StackTrace, ex.Source)

        End Try

    End Sub

    ''' <summary>
    ''' Checks that the program was installed: the registry key under HKEY_LOCAL_MACHINE must exist
    ''' and hold a non-empty FUC value. Any failure, including an exception from opening the key for
    ''' writing without enough rights, shows the bad-installation message and ends the process with
    ''' End. It runs during Load after SetUICulture, because the message comes from RM.
    ''' </summary>
    Public Sub VerificarRegistry()

        Try

            Dim objRegKey As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\\MEMOFixDigital", True)

            'La aplicacion no esta instalada
            If objRegKey Is Nothing Then
                MessageBox.Show(RM.GetString("AplicacionMalInstalada"))
                End
            End If

            Dim key() As Byte
            Dim tempName As String
            Dim objEncripcion As New Encripcion
            Dim y As UnicodeEncoding = New UnicodeEncoding
            key = y.GetBytes("ENCRYPTION_KEY_PLACEHOLDER")

            '---------------------------------------------------
            'CHEQUEA EL FUC
            '---------------------------------------------------
            tempName = objRegKey.GetValue("FUC", "")
            ' GetValue returns the supplied default "" when FUC is missing, so a missing value and
            ' an empty one are treated the same.
            If tempName = String.Empty Then

                MessageBox.Show(RM.GetString("AplicacionMalInstalada"))
                End

            End If

        Catch ex As Exception
            'La aplicacion no esta instalada
            MessageBox.Show(RM.GetString("AplicacionMalInstalada"))
            End

        End Try

    End Sub

    ''' <summary>
    ''' Returns False only when dtpVenc.dat exists, deserializes to a Date, and that date is still
    ''' in the future. A missing file, a failed read or a past date all return True, so the image
    ''' stage of Actualizar runs.
    ''' </summary>
    Private Function VerificarFechaVencimiento() As Boolean

        If System.IO.File.Exists(Application.StartupPath & "\dtpVenc.dat") Then
            Dim FsImg As New System.IO.FileStream(Application.StartupPath & "\dtpVenc.dat", System.IO.FileMode.Open)

            Try
                Dim dtFechaVenc As Date
                Dim binaryFormatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
                binaryFormatter.Binder = New TiposPermitidosBinder
                dtFechaVenc = DirectCast(binaryFormatter.Deserialize(FsImg), Date)

                If Date.Now > dtFechaVenc Then
                    Return True
                Else
                    Return False
                End If

            Catch ex As Exception
                'Si no se pudo leer la fecha se actualiza igual
                Return True

            Finally
                ' Closes the file on every path, including the Returns inside the Try.
                FsImg.Close()
            End Try

        End If

        Return True

    End Function

    ''' <summary>
    ''' Runs on the UI thread and starts Actualizar on a new thread whenever updateTime has been
    ''' reached. Overlap is prevented inside Actualizar by bEstaActualizando, not here. updateTime
    ''' only moves inside Actualizar's image stage, so while that stage is skipped every tick starts
    ''' another run.
    ''' </summary>
    Private Sub tmrUpdate_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrUpdate.Tick

        If Now >= updateTime Then
            Dim T As Thread = New Thread(AddressOf Actualizar)
            T.Start()
        End If

    End Sub

    ''' <summary>
    ''' Returns True only for "frmFormatEnviarA" while VentanaAbiertaFormatEnvarA is set; every
    ''' other name returns False.
    ''' </summary>
    Public Function CheckForExistingWindow(ByVal FormName As String) As Boolean

        If FormName = "frmFormatEnviarA" AndAlso VentanaAbiertaFormatEnvarA = True Then
            Return True 'Esta ventana ya esta abierta
        Else
            Return False
        End If

    End Function

    'Solo permite deserializar los tipos que usan los archivos de la aplicacion
    Private NotInheritable Class TiposPermitidosBinder
        Inherits System.Runtime.Serialization.SerializationBinder

        ''' <summary>
        ''' Full type names the binder accepts, compared exactly and case-sensitively by
        ''' Array.IndexOf. They include the ArrayList and Bitmap of the .akd files, the Int32 of
        ''' iBaseCol.dat and the DateTime of dtpVenc.dat, plus the few array and string types
        ''' listed. Generic types and any other name are rejected.
        ''' </summary>
        Private Shared ReadOnly TiposPermitidos() As String = {"System.Collections.ArrayList", "System.Object[]", "System.Drawing.Bitmap", "System.Byte[]", "System.Int32", "System.Int32[,]", "System.String", "System.DateTime"}

        ''' <summary>
        ''' Throws before any type is loaded when typeName is not listed. Otherwise the type is
        ''' resolved with the assembly name taken from the stream, and throwOnError True makes an
        ''' unresolvable type throw as well.
        ''' </summary>
        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            If Array.IndexOf(TiposPermitidos, typeName) < 0 Then
                Throw New System.Runtime.Serialization.SerializationException("Tipo no permitido: " & typeName)
            End If
            Return Type.GetType(typeName & ", " & assemblyName, True)
        End Function
    End Class

End Class
