Imports System.Text

'R15, R16 (the notes program's background update) and U1, U2 (the updater), against the stand-in
Public Class ActualizarTests

    ''' <summary>
    ''' A BinaryFormatter-serialized ArrayList holding one 2×2 Bitmap, used as the content of every
    ''' published .akd file.
    ''' </summary>
    Private Shared Function Akd() As Byte()
        Dim ms As New MemoryStream
        Dim lista As New ArrayList
        lista.Add(New Bitmap(2, 2))
        Call New Runtime.Serialization.Formatters.Binary.BinaryFormatter().Serialize(ms, lista)
        Return ms.ToArray()
    End Function

    ''' <summary>
    ''' Matches SaveHistory lines of record.txt whose updateTypes value is exactly tipo. The "="
    ''' before it keeps "1" from matching "-1", and the tab after it keeps "1" from matching "12".
    ''' The line needs a field after updateTypes for the trailing tab to be there.
    ''' </summary>
    Private Shared Function Linea(ByVal tipo As String) As Func(Of String, Boolean)
        Return Function(l) l.StartsWith("SaveHistory") AndAlso l.Contains(vbTab & "updateTypes=" & tipo & vbTab)
    End Function

    ''' <summary>
    ''' One Actualizar must download both .akd files as strImg0 and strImg1, take id 12, colour
    ''' -65536 and the message from campaign.txt, log one type 1 SaveHistory, and copy the updater
    ''' file. A second call must leave exactly one type -1 line and still one type 1 line.
    ''' </summary>
    <Fact> Public Sub R15_BajaLaCampanaYElUpdaterYAvisaUnaVezPorDia()
        IniciarServicio()
        EnUI(Sub()
                 Dim f As RENVENIX.frmMain = NotasTests.ArrancarConNotas()
                 Publicar("campaign/a.akd", Akd())
                 Publicar("campaign/b.akd", Akd())
                 Publicar("campaign/campaign.txt", Encoding.UTF8.GetBytes("12" & vbLf & "-65536" & vbLf & "Nueva"))
                 Publicar("updater/nuevo.txt", New Byte() {1, 2, 3})
                 Llamar(f, "Actualizar")
                 Assert.True(File.Exists(Path.Combine(Dir, "strImg0.akd")))
                 Assert.True(File.Exists(Path.Combine(Dir, "strImg1.akd")))
                 Assert.False(File.Exists(Path.Combine(Dir, "imgAutoGenerate.akd")))
                 Assert.Equal("12", f.strCampanaId)
                 Assert.Equal("-65536", f.strCampanaColor)
                 Assert.Equal("Nueva", f.strCampanaSponsoredMessage)
                 Assert.Contains("CampanaId=12", Registro().Single(Linea("1")))
                 Assert.Equal(New Byte() {1, 2, 3}, File.ReadAllBytes(Path.Combine(Dir, "nuevo.txt")))
                 Assert.True(f.dLastUpdaterDateTime > Date.MinValue)
                 Assert.Equal("12", Tabla("Campana").Rows(0)("Id"))

                 Llamar(f, "Actualizar")
                 Assert.Single(Registro().Where(Linea("-1")))
                 Assert.Single(Registro().Where(Linea("1")))

                 'Detras del proxy configurado, el aviso de una campana nueva tambien pasa por el
                 Publicar("campaign/c.akd", Akd())
                 Publicar("campaign/campaign.txt", Encoding.UTF8.GetBytes("13" & vbLf & "-65536" & vbLf & "Otra"))
                 ' The service setting now names a host under the reserved .test domain. The
                 ' service answers on any host name, so the call reaches it through strProxy at
                 ' localhost. Finally restores the direct address for later tests.
                 f.strProxy = "http://localhost:8642"
                 Ajustes()("MEMO_Fix_Digital_wsActualizar_Service") = "http://memofix.test:8642/service.asmx"
                 Try
                     Llamar(f, "Actualizar")
                 Finally
                     Ajustes()("MEMO_Fix_Digital_wsActualizar_Service") = "http://localhost:8642/service.asmx"
                 End Try
                 Assert.Equal("13", f.strCampanaId)
                 ' Last picks the newest type 1 line, which must carry the new id 13.
                 Assert.Contains("CampanaId=13", Registro().Last(Linea("1")))
             End Sub)
    End Sub

    <Fact> Public Sub R15_SiFallaLaDescargaVuelvenLosAkdAnteriores()
        IniciarServicio()
        EnUI(Sub()
                 Dim f As RENVENIX.frmMain = NotasTests.ArrancarConNotas()
                 Publicar("campaign/a.akd", Akd())
                 Publicar("campaign/b.akd", Akd())
                 ' A directory at the strImg0.akd path makes writing that file fail. The test
                 ' expects imgAutoGenerate.akd to be present, no .tmp files left, and the campaign
                 ' id kept at its earlier value 7.
                 Directory.CreateDirectory(Path.Combine(Dir, "strImg0.akd"))
                 Llamar(f, "Actualizar")
                 Assert.True(File.Exists(Path.Combine(Dir, "imgAutoGenerate.akd")))
                 Assert.Empty(Directory.GetFiles(Dir, "*.tmp"))
                 Assert.Equal("7", f.strCampanaId)
             End Sub)
    End Sub

    <Fact> Public Sub R16_DespuesDeActualizarGuardaLaVersionYMuestraElManual()
        IniciarServicio()
        EnUI(Sub()
                 Dim f As RENVENIX.frmMain = NotasTests.ArrancarConNotas()
                 Llamar(f, "GuardarVersion", "2.0.0")
                 Dim ds As New DataSet
                 ds.ReadXml(Path.Combine(Dir, "Version.xml"))
                 Assert.Equal("2.0.0", ds.Tables("General").Rows(0)("Version"))
                 Dim cliente As New RENVENIX.clientInfo
                 ' Calls SaveHistory directly with type 2 and the UTC time as dd/MM/yyyy HH:mm,
                 ' then expects exactly one type 2 line carrying the version.
                 Assert.True(New RENVENIX.wsActualizar.Service().SaveHistory(cliente.serialNumber, cliente.processorId, Format(Now.ToUniversalTime, "dd/MM/yyyy HH:mm"), 2, "2.0.0", cliente.machineIP, cliente.machineName, cliente.machineUserName, f.strPerfilFirstName, f.strPerfilLastName, f.strPerfilEmail, f.strPerfilCountry, f.strPerfilAge, f.strPerfilGender, 0, 0))
                 Assert.Contains("version=2.0.0", Registro().Single(Linea("2")))
                 f.MostrarManual()
                 ' f.notes(f.notes.Count) is taken as the newest note, which MostrarManual must
                 ' have added.
                 Assert.Contains("Manual del usuario", CType(f.notes(f.notes.Count), RENVENIX.frmNote).txtNote.Text)
             End Sub)
    End Sub

    'El updater como lo arranca un usuario, en una carpeta propia con Version.xml
    Private Shared Function Updater(ByVal version As String, Optional ByVal puerto As String = "8642") As String
        ' A fresh temporary folder per call, so runs never share files. The executable, its config
        ' and the zip library are copied from the folder above Dir.
        Dim app As String = Path.Combine(Path.GetTempPath(), "updater-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(app)
        For Each archivo As String In {"MEMO-Fix Digital Updater.exe", "MEMO-Fix Digital Updater.exe.config", "ICSharpCode.SharpZipLib.dll"}
            File.Copy(Path.Combine(Dir, "..", archivo), Path.Combine(app, archivo))
        Next
        Dim config As String = Path.Combine(app, "MEMO-Fix Digital Updater.exe.config")
        ' Every ":8642/" in the config becomes the given port. U2 passes "1" so that no service
        ' answers.
        File.WriteAllText(config, File.ReadAllText(config).Replace(":8642/", ":" & puerto & "/"))
        ' Written in the DataSet layout that VersionDe reads back from the General table.
        File.WriteAllText(Path.Combine(app, "Version.xml"), "<NewDataSet><General><Version>" & version & "</Version></General></NewDataSet>")
        File.WriteAllText(Path.Combine(app, "MemoFix.xml"), "<NewDataSet><General><WriteLog>GJR</WriteLog></General></NewDataSet>")
        'En lugar del programa de notas, un script que anota con que argumentos se lo arranco
        File.WriteAllText(Path.Combine(app, "MEMO-Fix Digital.exe"), "#!/bin/sh" & vbLf & "echo ""$@"" > iniciado.txt" & vbLf)
        ' chmod +x lets the system run the script that is written under the notes program's name.
        Process.Start("chmod", "+x """ & Path.Combine(app, "MEMO-Fix Digital.exe") & """").WaitForExit()
        Return app
    End Function

    Private Shared Sub Ejecutar(ByVal app As String)
        ' The app folder is the working directory, so relative paths such as Version.xml, log and
        ' iniciado.txt land there. MONO_IOMAP=all makes Mono ignore case and accept backslashes as
        ' separators.
        Dim psi As New ProcessStartInfo("mono", """MEMO-Fix Digital Updater.exe""") With {.WorkingDirectory = app, .UseShellExecute = False}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        ' Waits at most 120000 ms (two minutes); a run still going after that fails the test.
        Assert.True(Process.Start(psi).WaitForExit(120000))
    End Sub

    Private Shared Function Iniciado(ByVal app As String) As String
        Dim archivo As String = Path.Combine(app, "iniciado.txt")
        ' Polls up to 50 × 100 ms = 5 s for a non-empty file, since the script may write after the
        ' updater has exited. If the file never appears, ReadAllText throws and the test fails.
        For i As Integer = 1 To 50
            If File.Exists(archivo) AndAlso File.ReadAllText(archivo) <> "" Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Dim texto As String = File.ReadAllText(archivo).Trim()
        ' Deleting the file makes the next run's check see only its own start.
        File.Delete(archivo)
        Return texto
    End Function

    Private Shared Function LogDe(ByVal app As String) As String
        ' The log name ends in today's date as ddMMyyyy, so a run that crosses midnight would look
        ' for the wrong file.
        Return File.ReadAllText(Path.Combine(app, "log", "logapp_updater_" & Now.ToString("ddMMyyyy") & ".log"))
    End Function

    Private Shared Function VersionDe(ByVal app As String) As String
        Dim ds As New DataSet
        ds.ReadXml(Path.Combine(app, "Version.xml"))
        Return ds.Tables("General").Rows(0)("Version").ToString()
    End Function

    ''' <summary>
    ''' The updater starts at 1.0.0 while 1.1.0 is the highest release, so it must unpack both
    ''' entries, including the subfolder, and set Version.xml to 1.1.0. It must also remove tmp and
    ''' start the notes program with "-version 1.1.0".
    ''' </summary>
    <Fact> Public Sub U1_AplicaLaVersionNuevaYUnaSegundaVezNoCopiaNada()
        IniciarServicio()
        EnUI(Sub() Reiniciar())
        Dim zip As New MemoryStream
        ' leaveOpen is True, so the MemoryStream can still be read after disposing the archive
        ' writes its central directory.
        Using archivo As New IO.Compression.ZipArchive(zip, IO.Compression.ZipArchiveMode.Create, True)
            For Each nombre As String In {"leeme.txt", "sub/datos.txt"}
                Using w As New StreamWriter(archivo.CreateEntry(nombre).Open())
                    w.Write("contenido de " & nombre)
                End Using
            Next
        End Using
        Publicar("releases/1.1.0/update.zip", zip.ToArray())
        Publicar("releases/1.0.0/old.zip", New Byte() {0})
        Dim app As String = Updater("1.0.0")
        Ejecutar(app)
        Assert.Equal("contenido de leeme.txt", File.ReadAllText(Path.Combine(app, "leeme.txt")))
        Assert.Equal("contenido de sub/datos.txt", File.ReadAllText(Path.Combine(app, "sub", "datos.txt")))
        Assert.Equal("1.1.0", VersionDe(app))
        Assert.False(Directory.Exists(Path.Combine(app, "tmp")))
        Assert.Equal("-version 1.1.0", Iniciado(app))

        File.Delete(Path.Combine(app, "leeme.txt"))
        ' Now the installed version equals the latest one, so the service lists no files and the
        ' deleted leeme.txt must not come back.
        Ejecutar(app)
        Assert.False(File.Exists(Path.Combine(app, "leeme.txt")))
        Assert.Equal("1.1.0", VersionDe(app))
        Assert.Equal("-version 1.1.0", Iniciado(app))
    End Sub

    <Fact> Public Sub U2_SinServicioFueraDeTmpConProxyDescargaFallidaOZipRotoNoCambiaNadaYQuedaEnElLog()
        ' With no service on port 1, the version must stay 1.0.0, the log must name
        ' Form1.Actualizar(), and the notes program must still be started.
        Dim app As String = Updater("1.0.0", "1")
        Ejecutar(app)
        Assert.Equal("1.0.0", VersionDe(app))
        Assert.Contains("Form1.Actualizar()", LogDe(app))
        Assert.Equal("-version 1.0.0", Iniciado(app))

        IniciarServicio()
        EnUI(Sub() Reiniciar())
        'Un nombre con "..\", que Mono no crea bajo MONO_IOMAP: lo crea touch
        Directory.CreateDirectory(Path.Combine(Datos, "releases", "1.1.0"))
        ' Release 1.1.0 now holds one file literally named "..\fuera.zip". The updater must not
        ' write it into the app folder, must keep 1.0.0 and must log the rejection.
        Process.Start("touch", """" & Path.Combine(Datos, "releases", "1.1.0") & "/..\fuera.zip""").WaitForExit()
        app = Updater("1.0.0")
        Ejecutar(app)
        Assert.False(File.Exists(Path.Combine(app, "fuera.zip")))
        Assert.Equal("1.0.0", VersionDe(app))
        Assert.Contains("fuera del directorio temporal", LogDe(app))
        Assert.Equal("-version 1.0.0", Iniciado(app))

        'Un archivo que el servicio no puede leer: la descarga falla y la version no cambia
        Directory.CreateDirectory(Path.Combine(Datos, "releases", "1.2.0"))
        ' A dangling symbolic link named roto.dll makes 1.2.0 the newest release. The test expects
        ' the version unchanged and no tmp folder left.
        Process.Start("ln", "-s nada """ & Path.Combine(Datos, "releases", "1.2.0", "roto.dll") & """").WaitForExit()
        app = Updater("1.0.0")
        Ejecutar(app)
        Assert.Equal("1.0.0", VersionDe(app))
        Assert.False(Directory.Exists(Path.Combine(app, "tmp")))

        'Un zip que no se puede extraer: la version no cambia, para reintentar la proxima vez
        Publicar("releases/1.3.0/update.zip", New Byte() {0})
        app = Updater("1.0.0")
        Ejecutar(app)
        Assert.Equal("1.0.0", VersionDe(app))
        Assert.Contains("MoverArchivos() 1", LogDe(app))

        'El proxy de MemoFix.xml, que rechaza la conexion, se usa para un servicio que no es local
        app = Updater("1.0.0")
        File.WriteAllText(Path.Combine(app, "MemoFix.xml"), "<NewDataSet><General><WriteLog>GJR</WriteLog><Proxy>http://127.0.0.1:9</Proxy></General></NewDataSet>")
        Dim config As String = Path.Combine(app, "MEMO-Fix Digital Updater.exe.config")
        File.WriteAllText(config, File.ReadAllText(config).Replace("localhost", "memofix.test"))
        Ejecutar(app)
        Assert.Equal("1.0.0", VersionDe(app))
        Assert.Contains("ConnectFailure", LogDe(app))
    End Sub

End Class
