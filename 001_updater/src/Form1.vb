''' <summary>
''' Runs once when the form loads: it reads the settings and the installed version from XML files
''' next to the executable, asks a web service for the latest version, downloads the listed files
''' into a tmp folder, and then unpacks the first zip found there over the application folder.
''' Control passes from cargarDatosGenerales to Actualizar to MoverArchivos, and MoverArchivos
''' always ends by exiting the application. The three methods share strVersion. Actualizar replaces
''' it with the server's number only after every download has returned. MoverArchivos clears it if
''' applying the update fails, and otherwise saves it and passes it to the main executable. Every
''' failure goes through WriteLog, which depends on the logging setting that was loaded first.
''' </summary>
Public Class Form1
#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

#End Region
    Private strCulture As String
    ''' <summary>
    ''' Holds the installed version read from the version file. An empty value is what stops
    ''' MoverArchivos from calling GuardarVersion, and VB treats Nothing as equal to "" in
    ''' comparisons.
    ''' </summary>
    Private strVersion As String
    Private strProxy As String
    Private strProxyUsr As String
    Private strProxyPass As String
    Private strDominio As String

    ' Agregado
    Public strPerfilFirstName As String = ""
    Public strPerfilLastName As String = ""
    Public strPerfilEmail As String = ""
    Public strPerfilCountry As String = ""
    Public strPerfilGender As String = ""
    Public strPerfilAge As String = ""
    ''' <summary>
    ''' WriteLog writes only when this equals "GJR", ignoring case, so the default "0" and any other
    ''' value turn logging off.
    ''' </summary>
    Public strWriteLog As String = "0"
    ''' <summary>
    ''' These are base names only; both files are resolved in the startup folder with ".xml"
    ''' appended.
    ''' </summary>
    Private xmlName As String = "MemoFix"
    Private xmlVersion As String = "Version"
    ''' <summary>
    ''' The trailing backslash lets file names be appended directly. The field is declared without a
    ''' type, so it is an Object, which is why CStr is used where a String is required.
    ''' </summary>
    Private strTmpPath = Application.StartupPath() & "\tmp\"

    Public iWebServiceTimeOut As Integer = 2

    ''' <summary>
    ''' Converts the minutes setting to milliseconds for the service Timeout: the default of 2 gives
    ''' 2 * 60 * 1000 = 120000 ms.
    ''' </summary>
    Public ReadOnly Property WebServiceTimeOut() As Integer
        Get
            Return iWebServiceTimeOut * 60 * 1000
        End Get
    End Property

    ''' <summary>
    ''' The order is required, because Actualizar needs the proxy settings and strVersion loaded
    ''' here, and MoverArchivos applies what Actualizar downloaded.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cargarDatosGenerales()

        Actualizar()
        MoverArchivos()
    End Sub

    ''' <summary>
    ''' Resolves the target path and refuses anything outside the temp folder. For example, with tmp
    ''' "C:\App\tmp\" and the name "..\a.dll", the path resolves to "C:\App\a.dll", which does not
    ''' start with the base path, so the method throws before any request is made.
    ''' </summary>
    Private Sub DownloadFile(ByVal localFile As String, ByVal downloadUrl As String)
        Dim basePath As String = System.IO.Path.GetFullPath(CStr(strTmpPath))
        localFile = System.IO.Path.GetFullPath(localFile)
        ' The base path keeps its trailing backslash, so an empty file name resolves to exactly
        ' the base path; the length test rejects that case.
        If Not localFile.StartsWith(basePath, System.StringComparison.OrdinalIgnoreCase) OrElse localFile.Length = basePath.Length Then
            Throw New System.IO.IOException("UPDATER: Archivo fuera del directorio temporal en Form1.DownloadFile(): " & localFile)
        End If
        Dim lresp As System.Net.HttpWebResponse = Nothing
        Dim fs As System.IO.FileStream = Nothing
        Try
            Dim lreq As System.Net.HttpWebRequest = System.Net.HttpWebRequest.Create(downloadUrl)
            lreq.Method = "GET"
            lresp = lreq.GetResponse
            Dim rstr As System.IO.Stream = lresp.GetResponseStream
            fs = New System.IO.FileStream(localFile, IO.FileMode.Create)
            Dim rblen As Integer = 4096
            Dim buffer(rblen) As Byte
            ' Reads in chunks until Read returns 0, and DoEvents keeps the form painting between
            ' chunks.
            Dim dwSize32 As Integer = rstr.Read(buffer, 0, buffer.Length)
            While dwSize32 > 0
                System.Windows.Forms.Application.DoEvents()
                fs.Write(buffer, 0, dwSize32)
                dwSize32 = rstr.Read(buffer, 0, buffer.Length)
            End While
            rstr.Close()
            fs.Close()
        Catch ex As Exception
            WriteLog("UPDATER: Error en Metodo Form1.DownloadFile(): " & System.Environment.NewLine & ex.Message & System.Environment.NewLine & ex.StackTrace, ex.Source)
            'Sin este archivo la actualizacion queda incompleta: se descarta lo bajado y Actualizar no sigue
            If Not fs Is Nothing Then fs.Close()
            System.IO.Directory.Delete(CStr(strTmpPath), True)
            ' Rethrowing skips the rest of Actualizar's loop and its version assignment, so
            ' strVersion keeps the installed number, and MoverArchivos finds no temp folder to
            ' apply.
            Throw
        Finally
            ' The response is released here whether the copy succeeded or failed.
            If Not lresp Is Nothing Then lresp.Close()
        End Try
    End Sub


    ''' <summary>
    ''' Each column is read in its own Try, so a missing column or a DBNull value blanks only that
    ''' one setting. If the General table has several rows, the last row wins. If the file is
    ''' absent, the fields keep their initial values.
    ''' </summary>
    Private Sub cargarDatosGenerales(Optional ByVal NewVersion As String = "")
        Dim oXmlDS As New DataSet
        Dim strXML As String = Application.StartupPath() & "\" & xmlName & ".xml"
        Dim oRow As DataRow
        Dim objVersion As DataSet
        Dim strXMLVersion As String

        strXMLVersion = Application.StartupPath() & "\" & xmlVersion & ".xml"

        If System.IO.File.Exists(strXML) Then
            oXmlDS.ReadXml(strXML)
        End If

        If Not oXmlDS.Tables("General") Is Nothing Then
            For Each oRow In oXmlDS.Tables("General").Rows
                Try
                    strCulture = oRow("Cultura")
                Catch
                    strCulture = ""
                End Try
                Try
                    strProxy = oRow("Proxy")
                Catch
                    strProxy = ""
                End Try
                Try
                    strProxyUsr = oRow("ProxyUsr")
                Catch
                    strProxyUsr = ""
                End Try
                Try
                    strProxyPass = oRow("ProxyPass")
                Catch
                    strProxyPass = ""
                End Try
                Try
                    strDominio = oRow("Dominio")
                Catch
                    strDominio = ""
                End Try

                Try
                    ' An empty WriteLog value is normalised to "0", the same as when the column is
                    ' missing.
                    strWriteLog = oRow("WriteLog")
                    If strWriteLog = "" Then
                        strWriteLog = "0"
                    End If
                Catch
                    strWriteLog = "0"
                End Try

                ' Perfil para Publicidad
                Try
                    strPerfilFirstName = oRow("FirstName")
                Catch
                    strPerfilFirstName = ""
                End Try
                Try
                    strPerfilLastName = oRow("LastName")
                Catch
                    strPerfilLastName = ""
                End Try
                Try
                    strPerfilEmail = oRow("Email")
                Catch
                    strPerfilEmail = ""
                End Try
                Try
                    strPerfilCountry = oRow("Country")
                Catch
                    strPerfilCountry = ""
                End Try
                Try
                    strPerfilGender = oRow("Gender")
                Catch
                    strPerfilGender = ""
                End Try
                Try
                    strPerfilAge = oRow("Age")
                Catch
                    strPerfilAge = ""
                End Try
            Next
        End If
        ' cargar version actual
        objVersion = New DataSet()
        If System.IO.File.Exists(strXMLVersion) Then
            objVersion.ReadXml(strXMLVersion)
        End If

        ' The settings are already loaded at this point, so the WriteLog call below respects the
        ' logging setting. A missing version file leaves strVersion as Nothing, which Actualizar
        ' treats as empty.
        Try
            If Not objVersion.Tables("General") Is Nothing Then
                For Each oRow In objVersion.Tables("General").Rows
                    strVersion = oRow("Version")
                Next
            End If
        Catch ex As Exception
            strVersion = ""
            WriteLog("UPDATER: Error en Metodo Form1.cargarDatosGenerales(): " & System.Environment.NewLine & ex.Message & System.Environment.NewLine & ex.StackTrace, ex.Source)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the version file from scratch with one General table that has a single Version
    ''' column and one row, the same shape cargarDatosGenerales reads back. WriteXml replaces the
    ''' previous file.
    ''' </summary>
    Private Sub GuardarVersion(ByVal NewVersion As String)
        Dim objMemoFixDB As DataSet
        Dim oTable As DataTable
        Dim oRow As DataRow
        Dim strXMLVersion As String

        strXMLVersion = Application.StartupPath() & "\" & xmlVersion & ".xml"
        objMemoFixDB = New DataSet()
        oTable = New DataTable()
        oTable.TableName = "General"
        ' Campos
        oTable.Columns.Add("Version")
        objMemoFixDB.Tables.Add(oTable)
        ' Datos
        oRow = objMemoFixDB.Tables("General").NewRow()
        oRow("Version") = NewVersion

        objMemoFixDB.Tables("General").Rows.Add(oRow)
        objMemoFixDB.WriteXml(strXMLVersion)

        objMemoFixDB = Nothing
    End Sub

    Private Sub Actualizar()
        Dim dirUpdate As New System.IO.DirectoryInfo(Application.StartupPath)

        Try
            'Crear directorio temporal
            If System.IO.Directory.Exists(strTmpPath) Then
                System.IO.Directory.Delete(strTmpPath, True)
            End If
            System.IO.Directory.CreateDirectory(strTmpPath)

            'Buscar en server version mas nueva
            Dim objNewVersion As New updater.Updates.Service

            objNewVersion.Timeout = Me.WebServiceTimeOut

            ' The True argument makes the proxy bypass local addresses. Credentials are attached
            ' only when a user is set, and the password and domain may be empty.
            If Not strProxy = "" Then
                Dim objProxy As New System.Net.WebProxy(strProxy, True)
                If Not strProxyUsr = "" Then
                    objProxy.Credentials = New System.Net.NetworkCredential(strProxyUsr, strProxyPass, strDominio)
                End If
                objNewVersion.Proxy = objProxy
            End If

            ' With no installed version, "0.0.0" is what gets compared and sent to GetUpdateFiles.
            If strVersion = "" Then
                strVersion = "0.0.0"
            End If
            Dim strNewVersion As String = objNewVersion.GetLastVersion()

            ' This is a plain string comparison, so any difference triggers the download, even
            ' "1.10.0" against "1.2.0".
            If Not strVersion = strNewVersion Then
                Dim UpdateController As DataTable
                ' Only the first table of the returned DataSet is used, and each of its rows must
                ' supply VersionFileName and Link.
                UpdateController = objNewVersion.GetUpdateFiles(strVersion).Tables(0)

                'buscar los archivos que se tienen que descargar
                Dim i As Int16
                Dim fName, fLink As String
                If Not UpdateController Is Nothing AndAlso UpdateController.Rows.Count > 0 Then
                    Application.DoEvents()
                    For i = 0 To UpdateController.Rows.Count - 1
                        fName = UpdateController.Rows(i)("VersionFileName").ToString
                        fLink = UpdateController.Rows(i)("Link").ToString
                        DownloadFile(strTmpPath & fName, fLink)
                    Next
                End If
                ' This line is reached only after every DownloadFile call has returned, and also
                ' when the table has no rows, in which case the version advances with nothing
                ' downloaded.
                strVersion = strNewVersion
            End If

            objNewVersion = Nothing
        Catch ex As Exception
            ' Errors are logged and swallowed, so MoverArchivos still runs, launches the main
            ' program and exits.
            WriteLog("UPDATER: Error en Metodo Form1.Actualizar(), para version " & strVersion & ": " & System.Environment.NewLine & ex.Message & System.Environment.NewLine & ex.StackTrace, ex.Source)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Only the first zip in the temp folder is extracted, into that same folder, and then deleted.
    ''' The remaining top-level files are copied over the startup folder, except the zip library and
    ''' the updater executable, which are skipped.
    ''' </summary>
    Sub MoverArchivos()

        #Region "Actualizacion de Programa"

        Dim zip As Boolean = False
        Try

            If System.IO.Directory.Exists(strTmpPath) Then
                Dim diRA As New IO.DirectoryInfo(strTmpPath)
                Dim RAFiles As IO.FileInfo() = diRA.GetFiles("*.zip")

                'Si no trajo zip no hace nada
                If RAFiles.Length <> 0 Then

                    'Descomprimiendo archivos
                    Dim zipper As New ICSharpCode.SharpZipLib.Zip.FastZip()
                    ' An empty file filter extracts every entry in the archive.
                    zipper.ExtractZip(RAFiles(0).FullName, strTmpPath, "")
                    RAFiles(0).Delete()

                    ' After the zip is deleted, this lists whatever is left in the temp folder,
                    ' including files that came from other downloads.
                    RAFiles = diRA.GetFiles("*.*")
                    If RAFiles.Length <> 0 Then
                        'Actualizando archivos
                        Dim i As Int16
                        For i = 0 To RAFiles.Length - 1
                            If Not RAFiles(i).Name = "ICSharpCode.SharpZipLib.dll" And Not RAFiles(i).Name = "MEMO-Fix Digital Updater.exe" Then
                                RAFiles(i).CopyTo(Application.StartupPath() & "\" & RAFiles(i).Name, True)
                            End If
                        Next
                    End If

                    'Actualizando subdirectorios
                    Dim di As IO.DirectoryInfo
                    Dim Path As String
                    ' Each matching target folder is deleted and recreated, so files that exist
                    ' only in the installed copy are lost. Only the first level of files in each
                    ' subfolder is copied. An error is logged and rethrown to the outer handler.
                    For Each di In diRA.GetDirectories()
                        Try
                            Path = Application.StartupPath() & "\" & di.Name & "\"
                            If System.IO.Directory.Exists(Path) Then
                                'Borrando directorio 
                                System.IO.Directory.Delete(Path, True)
                            End If
                            'Creando directorio
                            System.IO.Directory.CreateDirectory(Path)
                            ' Copiando archivos al nuevo directorio
                            For Each fi As IO.FileInfo In di.GetFiles("*.*")
                                fi.CopyTo(Path & fi.Name, True)
                            Next
                        Catch ex As Exception
                            WriteLog("UPDATER: Error en Metodo Form1.MoverArchivos() 0: " & System.Environment.NewLine & ex.Message & System.Environment.NewLine & ex.StackTrace, ex.Source)
                            Throw ex
                        End Try
                    Next

                    diRA = Nothing
                    RAFiles = Nothing
                    zipper = Nothing
                    'borrando temporales
                    System.IO.Directory.Delete(strTmpPath, True)
                    zip = True
                End If
            End If

        Catch ex As Exception
            WriteLog("UPDATER: Error en Metodo Form1.MoverArchivos() 1: " & System.Environment.NewLine & ex.Message & System.Environment.NewLine & ex.StackTrace, ex.Source)
            zip = False
            'La version nueva no se aplico: no se guarda ni se informa, y la proxima vez se reintenta
            strVersion = ""
        End Try

        Try
            ' If no zip arrived, strVersion may still hold the new number from Actualizar, and
            ' that number is saved.
            If Not strVersion = "" Then
                ' ESCRIBIR EN ARCHIVO XML LA VERSION QUE SE ACTUALIZO 23/02/2007 
                GuardarVersion(strVersion)
            End If

            ' The main executable is started only if it exists. It is given "-version" followed by
            ' strVersion, which is empty after a failed apply.
            If System.IO.File.Exists(Application.StartupPath & "\MEMO-Fix Digital.exe") Then
                System.Diagnostics.Process.Start(Application.StartupPath & "\MEMO-Fix Digital.exe", "-version " & strVersion)
            End If

            #End Region
        Catch ex As Exception
            WriteLog("UPDATER: Error en Metodo Form1.MoverArchivos() 2: " & System.Environment.NewLine & ex.Message & System.Environment.NewLine & ex.StackTrace, ex.Source)
        Finally
            ' The updater exits whether or not the save or the launch succeeded.
            Application.Exit()
        End Try

    End Sub

    ''' <summary>
    ''' Appends a UTF-8 entry to a file named with the day, month and year digits, so each day gets
    ''' its own log in the log folder, which is created on first use. Each entry holds a timestamp,
    ''' the message, a Source line and a dashed separator, and WriteLine adds one more newline,
    ''' leaving a blank line between entries.
    ''' </summary>
    Public Sub WriteLog(ByVal errMessage As String, ByVal errSource As String)
        If strWriteLog.ToUpper() = "GJR" Then
            Dim errorLogFile As String
            Dim stringError As String = ""
            Dim tw As System.IO.TextWriter
            Dim errorlogPathName As String
            errorLogFile = Application.StartupPath() & "\log\"
            errorlogPathName = errorLogFile & "logapp_updater_" & Date.Now.ToString("ddMMyyyy") & ".log"


            If Not System.IO.Directory.Exists(errorLogFile) Then
                System.IO.Directory.CreateDirectory(errorLogFile)
            End If
            stringError = _
                "" _
                & Date.Now.ToString("dd/MM/yyyy HH:mm:ss") & ": " & errMessage & System.Environment.NewLine
            stringError = stringError & _
                "Source       : " & errSource & System.Environment.NewLine & _
                "--------------------------" & System.Environment.NewLine
            tw = New System.IO.StreamWriter(errorlogPathName, True, System.Text.Encoding.UTF8)
            tw.WriteLine(stringError)
            tw.Close()
        End If

    End Sub

End Class
