' STAND-IN, not the real servers: a small local replacement for the update web service
' (Updates.Service, wsActualizar.Service) and the send-note web service (wsSendNote.ServiceSendNote).
' It answers their SOAP 1.1 document/literal calls (namespace http://tempuri.org/) from what lies in
' its data folder, serves the files it links to under /files/, and appends every SaveHistory and
' PersistNote call to record.txt in that folder. It answers under any host name, so it can also
' stand for a proxy that passes the calls on to the services.
'   mono ServiceStub.exe <port> <data folder>
' Data folder:
'   releases\<version>\*   a release of the programs (GetLastVersion, GetUpdateFiles)
'   campaign\*.akd         the current campaign's images; campaign\campaign.txt: id, colour, description, one a line
'   updater\*              the updater's files (GetLastDateUpdater, GetUpdaterFiles)
Imports System.Net
Imports System.Xml

Module ServiceStub

    Private Const NS As String = "http://tempuri.org/"
    Private Datos As String
    Private Base As String

    Sub Main(ByVal args() As String)
        Datos = Path.GetFullPath(args(1))
        Base = "http://localhost:" & args(0) & "/"
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://*:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("Stand-in listening on " & Base & ", data in " & Datos)
        Do
            Dim ctx As HttpListenerContext = listener.GetContext()
            Try
                Atender(ctx)
            Catch ex As Exception
                Console.WriteLine(ex.ToString())
                ctx.Response.StatusCode = 500
            End Try
            ctx.Response.Close()
        Loop
    End Sub

    Private Sub Atender(ByVal ctx As HttpListenerContext)
        Dim ruta As String = Uri.UnescapeDataString(ctx.Request.Url.AbsolutePath)
        If ctx.Request.HttpMethod = "GET" AndAlso ruta.StartsWith("/files/") Then
            Dim archivo As String = Path.GetFullPath(Path.Combine(Datos, ruta.Substring(7)))
            If archivo.StartsWith(Datos) AndAlso File.Exists(archivo) Then
                Dim bytes() As Byte = File.ReadAllBytes(archivo)
                ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
            Else
                ctx.Response.StatusCode = 404
            End If
            Return
        End If

        Dim doc As New XmlDocument
        doc.Load(ctx.Request.InputStream)
        Dim llamada As XmlElement = Nothing
        For Each nodo As XmlNode In doc.GetElementsByTagName("Body", "http://schemas.xmlsoap.org/soap/envelope/")(0).ChildNodes
            If TypeOf nodo Is XmlElement Then llamada = nodo : Exit For
        Next
        Dim operacion As String = llamada.LocalName
        Dim resultado As Object
        Select Case operacion
            Case "GetLastVersion" : resultado = UltimaVersion()
            Case "GetUpdateFiles" : resultado = ArchivosVersion(Parametro(llamada, "version"))
            Case "GetAkdFiles" : resultado = ArchivosCampana()
            Case "GetHashAkd" : resultado = Archivos("campaign", "*.akd").Sum(Function(f) f.Length)
            Case "GetLastDateUpdater" : resultado = Archivos("updater", "*").Select(Function(f) f.LastWriteTime).DefaultIfEmpty(Date.MinValue).Max()
            Case "GetUpdaterFiles" : resultado = ArchivosUpdater()
            Case "SaveHistory", "PersistNote" : resultado = Registrar(llamada)
            Case Else
                ctx.Response.StatusCode = 500
                Return
        End Select
        Responder(ctx, operacion, resultado)
    End Sub

    Private Function Parametro(ByVal llamada As XmlElement, ByVal nombre As String) As String
        For Each nodo As XmlNode In llamada.ChildNodes
            If nodo.LocalName = nombre Then Return nodo.InnerText
        Next
        Return ""
    End Function

    Private Function Archivos(ByVal carpeta As String, ByVal patron As String) As FileInfo()
        Dim dir As New DirectoryInfo(Path.Combine(Datos, carpeta))
        If Not dir.Exists Then Return New FileInfo() {}
        Return dir.GetFiles(patron).OrderBy(Function(f) f.Name).ToArray()
    End Function

    Private Function Link(ByVal archivo As FileInfo) As String
        Return Base & "files/" & archivo.FullName.Substring(Datos.Length + 1).Replace("\", "/")
    End Function

    Private Function Tabla(ByVal ParamArray columnas() As String) As DataSet
        Dim ds As New DataSet
        Dim dt As DataTable = ds.Tables.Add("Table")
        For Each col As String In columnas
            dt.Columns.Add(col)
        Next
        Return ds
    End Function

    Private Function VersionDe(ByVal texto As String) As Version
        Dim v As Version = Nothing
        If Not Version.TryParse(texto, v) Then v = New Version(0, 0)
        Return v
    End Function

    Private Function UltimaVersion() As String
        Dim dir As New DirectoryInfo(Path.Combine(Datos, "releases"))
        If Not dir.Exists Then Return ""
        Return dir.GetDirectories().Select(Function(d) d.Name).OrderBy(Function(n) VersionDe(n)).LastOrDefault()
    End Function

    Private Function ArchivosVersion(ByVal instalada As String) As DataSet
        Dim ds As DataSet = Tabla("VersionFileName", "Link")
        Dim ultima As String = UltimaVersion()
        If ultima <> "" AndAlso VersionDe(ultima) > VersionDe(instalada) Then
            For Each f As FileInfo In Archivos(Path.Combine("releases", ultima), "*")
                ds.Tables(0).Rows.Add(f.Name, Link(f))
            Next
        End If
        Return ds
    End Function

    Private Function ArchivosCampana() As DataSet
        Dim ds As DataSet = Tabla("Link", "AlbumId", "AlbumNoteColor", "AlbumDescription")
        Dim datosCampana() As String = {"", "", ""}
        Dim archivoCampana As String = Path.Combine(Datos, "campaign", "campaign.txt")
        If File.Exists(archivoCampana) Then datosCampana = File.ReadAllLines(archivoCampana).Concat(datosCampana).ToArray()
        For Each f As FileInfo In Archivos("campaign", "*.akd")
            ds.Tables(0).Rows.Add(Link(f), datosCampana(0), datosCampana(1), datosCampana(2))
        Next
        Return ds
    End Function

    Private Function ArchivosUpdater() As DataSet
        Dim ds As DataSet = Tabla("FileName", "UrlFileName")
        For Each f As FileInfo In Archivos("updater", "*")
            ds.Tables(0).Rows.Add(f.Name, Link(f))
        Next
        Return ds
    End Function

    'Una linea por llamada: la operacion y cada valor recibido (nombre=valor), separados por tabulaciones
    Private Function Registrar(ByVal llamada As XmlElement) As Boolean
        Dim linea As String = llamada.LocalName
        For Each nodo As XmlNode In llamada.ChildNodes
            linea &= vbTab & nodo.LocalName & "=" & nodo.InnerText.Replace(vbCr, "").Replace(vbLf, "\n")
        Next
        File.AppendAllText(Path.Combine(Datos, "record.txt"), linea & Environment.NewLine)
        Return True
    End Function

    Private Sub Responder(ByVal ctx As HttpListenerContext, ByVal operacion As String, ByVal resultado As Object)
        Dim ms As New MemoryStream
        Using xw As XmlWriter = XmlWriter.Create(ms, New XmlWriterSettings With {.Encoding = New System.Text.UTF8Encoding(False)})
            xw.WriteStartElement("soap", "Envelope", "http://schemas.xmlsoap.org/soap/envelope/")
            xw.WriteStartElement("soap", "Body", "http://schemas.xmlsoap.org/soap/envelope/")
            xw.WriteStartElement(operacion & "Response", NS)
            xw.WriteStartElement(operacion & "Result", NS)
            If TypeOf resultado Is DataSet Then
                CType(resultado, System.Xml.Serialization.IXmlSerializable).WriteXml(xw)
            ElseIf TypeOf resultado Is Date Then
                xw.WriteString(XmlConvert.ToString(CDate(resultado), XmlDateTimeSerializationMode.RoundtripKind))
            ElseIf TypeOf resultado Is Boolean Then
                xw.WriteString(XmlConvert.ToString(CBool(resultado)))
            Else
                xw.WriteString(Convert.ToString(resultado))
            End If
            xw.WriteEndDocument()
        End Using
        ctx.Response.ContentType = "text/xml; charset=utf-8"
        ctx.Response.OutputStream.Write(ms.ToArray(), 0, CInt(ms.Length))
    End Sub

End Module
