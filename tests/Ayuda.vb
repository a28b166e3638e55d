Imports System.Reflection
Imports System.Threading

'Helpers: the program's folder is this runner's Application.StartupPath; all UI work runs on one
'thread, where the program's default instance My.Forms.frmMain lives; private members by reflection.
Public Module Ayuda

    ''' <summary>
    ''' Application.StartupPath is the folder of the running test executable, so the program under
    ''' test reads and writes its files here. Escribir writes into this folder and Reiniciar clears
    ''' it.
    ''' </summary>
    Public ReadOnly Dir As String = Application.StartupPath
    ''' <summary>
    ''' This is the data folder handed to the service process. Registro and Publicar work under it,
    ''' and Reiniciar deletes and recreates it.
    ''' </summary>
    Public ReadOnly Datos As String = Path.Combine(Dir, "stubdata")
    ''' <summary>
    ''' These flags cover public and non-public, instance and shared members, so Llamar, Campo and
    ''' Poner reach private handlers and fields. If a name matches nothing, the lookup gives Nothing
    ''' and the following Invoke, GetValue or SetValue throws NullReferenceException.
    ''' </summary>
    Private Const Todo As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static
    ''' <summary>
    ''' Holds the work for the single UI thread. EnUI adds to it and that thread takes the actions
    ''' out in order, one at a time.
    ''' </summary>
    Private ReadOnly Cola As New System.Collections.Concurrent.BlockingCollection(Of Action)
    ''' <summary>
    ''' Created by the first EnUI call and reused for the rest of the run. As a background thread it
    ''' does not keep the process alive.
    ''' </summary>
    Private Hilo As Thread
    Private Stub As Process

    ''' <summary>
    ''' Runs accion on the one shared STA thread and blocks the caller until it has finished, so
    ''' every form a test creates belongs to that thread. An exception from the action is rethrown
    ''' to the caller.
    ''' </summary>
    Public Sub EnUI(ByVal accion As Action)
        If Hilo Is Nothing Then
            ' The loop blocks on the queue and does not end, because nothing in this module calls
            ' CompleteAdding. Each action runs to the end before the next one is taken.
            Hilo = New Thread(Sub()
                                  For Each a As Action In Cola.GetConsumingEnumerable()
                                      a()
                                  Next
                              End Sub)
            ' WinForms needs a single-threaded apartment for clipboard, drag and drop, and some
            ' controls.
            Hilo.SetApartmentState(ApartmentState.STA)
            Hilo.IsBackground = True
            Hilo.Start()
        End If
        Dim err As Exception = Nothing
        Dim listo As New ManualResetEventSlim
        Cola.Add(Sub()
                     Try
                         accion()
                         ' Pumps pending window messages so that work queued by the action is
                         ' processed before the test regains control.
                         Application.DoEvents()
                     Catch ex As Exception
                         ' Exceptions raised through Llamar arrive wrapped in
                         ' TargetInvocationException. Unwrapping keeps the real assertion failure
                         ' or program error as the reported cause.
                         err = If(TypeOf ex Is TargetInvocationException, ex.InnerException, ex)
                     End Try
                     ' Set after both success and a caught failure, so the waiting caller is
                     ' released either way.
                     listo.Set()
                 End Sub)
        ' Blocks the calling thread, so EnUI must not be called from inside an action: the only
        ' consumer would be busy waiting for itself.
        listo.Wait()
        ' The message carries the full text and stack trace of err, since that stack belongs to
        ' the UI thread.
        If err IsNot Nothing Then Throw New Exception(err.ToString(), err)
    End Sub

    ''' <summary>
    ''' Looks the method up by name, so overloads sharing that name make GetMethod throw
    ''' AmbiguousMatchException. Invoke writes ByRef results back into args, which the
    ''' ObtenerProximaFecha test reads.
    ''' </summary>
    Public Function Llamar(ByVal obj As Object, ByVal nombre As String, ByVal ParamArray args() As Object) As Object
        Return obj.GetType().GetMethod(nombre, Todo).Invoke(obj, args)
    End Function

    ''' <summary>
    ''' Reads a field by exact name, whether public or private, instance or shared.
    ''' </summary>
    Public Function Campo(ByVal obj As Object, ByVal nombre As String) As Object
        Return obj.GetType().GetField(nombre, Todo).GetValue(obj)
    End Function

    Public Sub Poner(ByVal obj As Object, ByVal nombre As String, ByVal valor As Object)
        obj.GetType().GetField(nombre, Todo).SetValue(obj, valor)
    End Sub

    ''' <summary>
    ''' Gets the program's own My.Forms object through its My.MyProject type by reflection, rather
    ''' than this test assembly's.
    ''' </summary>
    Private Function Formas() As Object
        Return GetType(RENVENIX.frmMain).Assembly.GetType("RENVENIX.My.MyProject").GetProperty("Forms", Todo).GetValue(Nothing, Nothing)
    End Function

    Public Function Principal() As Object
        ' Reading frmMain from My.Forms creates the default instance on first use and returns that
        ' same one afterwards, until Reiniciar sets it to Nothing.
        Return Formas().frmMain
    End Function

    Public Function Ajustes() As Object
        ' Returns the program's settings object as Object, so tests read and set settings by name
        ' through late binding.
        Return GetType(RENVENIX.frmMain).Assembly.GetType("RENVENIX.My.MySettings").GetProperty("Default").GetValue(Nothing, Nothing)
    End Function

    'Descarta la instancia y las ventanas; con borrar, tambien los archivos del programa
    Public Sub Reiniciar(Optional ByVal borrar As Boolean = True)
        ' ToList takes a copy first, because disposing a form removes it from
        ' Application.OpenForms during the loop.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
        ' Clearing the default instance makes the next Principal call build a new frmMain.
        Formas().frmMain = Nothing
        ' These shared flags live beyond any one instance, so they are reset by hand. A test
        ' stopped mid-save or mid-update would otherwise leave them set for the next test.
        For Each bandera As String In {"bEstaGuardando", "bEstaActualizando"}
            GetType(RENVENIX.frmMain).GetField(bandera, Todo).SetValue(Nothing, False)
        Next
        ' Set back to True as on a fresh start; Arrancar clears it again after its load steps.
        GetType(RENVENIX.frmMain).GetField("bEstaInicializando", Todo).SetValue(Nothing, True)
        If Not borrar Then Return
        ' Deletes each file matching these patterns, such as MemoFix.xml and n1.rtf. Files whose
        ' names start with Manual, and Countries.xml, are kept.
        For Each patron As String In {"*.xml", "*.rtf", "*.akd", "*.tmp", "*.txt"}
            For Each archivo As String In Directory.GetFiles(Dir, patron)
                If Not Path.GetFileName(archivo).StartsWith("Manual") AndAlso Path.GetFileName(archivo) <> "Countries.xml" Then File.Delete(archivo)
            Next
        Next
        ' Datos is already a full path, so Path.Combine returns it unchanged, while log and
        ' strImg0.akd are resolved under Dir.
        For Each carpeta As String In {"log", "strImg0.akd", Datos}
            If Directory.Exists(Path.Combine(Dir, carpeta)) Then Directory.Delete(Path.Combine(Dir, carpeta), True)
        Next
        ' Recreated empty so the service process and Publicar find the folder in place.
        Directory.CreateDirectory(Datos)
    End Sub

    'Lo que hace frmMain_Load despues de VerificarRegistry, sin mostrar el dispensador
    Public Function Arrancar() As Object
        Dim f As Object = Principal()
        ' Each step is a private frmMain method called by name, in this fixed order, so renaming
        ' one in frmMain makes every test fail here.
        For Each paso As String In {"cargarDatosGenerales", "SetUICulture", "cargarMemos", "cargarImagenes", "getBaseColor", "cargarNotasGuardadas", "createContextMenu", "CargarPictureDispenser"}
            Llamar(f, paso)
        Next
        ' Cleared only after all steps, so handlers fired while loading still see the form as
        ' initializing.
        Poner(f, "bEstaInicializando", False)
        'Con su ventana creada, como cuando corre tmrUpdate: Actualizar pasa por Me.Invoke
        Llamar(f, "CreateHandle")
        Return f
    End Function

    Public Sub Escribir(ByVal archivo As String, ByVal texto As String)
        ' Replaces any existing file of that name in the program folder.
        File.WriteAllText(Path.Combine(Dir, archivo), texto)
    End Sub

    ''' <summary>
    ''' Rereads MemoFix.xml on every call, so it shows what the program last saved. It returns
    ''' Nothing when the file has no table of that name.
    ''' </summary>
    Public Function Tabla(ByVal nombre As String) As DataTable
        Dim ds As New DataSet
        ds.ReadXml(Path.Combine(Dir, "MemoFix.xml"))
        Return ds.Tables(nombre)
    End Function

    ''' <summary>
    ''' Handlers invoked by name receive this in place of real event data.
    ''' </summary>
    Public Function Clic() As EventArgs
        Return EventArgs.Empty
    End Function

    'El stand-in de los web services, en el puerto de app.config, con su carpeta de datos
    Public Sub IniciarServicio()
        ' The service process is started once per test run; later calls return at once.
        If Stub IsNot Nothing Then Return
        Directory.CreateDirectory(Datos)
        ' The executable is resolved from the folder above Dir.
        Dim exe As String = Path.GetFullPath(Path.Combine(Dir, "..", "stubs", "ServiceStub.exe"))
        ' Passes the executable path, port 8642 and the data folder, quoting both paths so spaces
        ' survive. Output is redirected so its first line can be read below.
        Stub = Process.Start(New ProcessStartInfo("mono", """" & exe & """ 8642 """ & Datos & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Kills the service when the test process exits so it stops holding the port.
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() Stub.Kill()
        ' Waits for the first line of output before returning, so no test talks to the service
        ' before it has printed it.
        Stub.StandardOutput.ReadLine()
    End Sub

    ''' <summary>
    ''' Returns the lines of record.txt in the data folder, or an empty array when the file is
    ''' absent.
    ''' </summary>
    Public Function Registro() As String()
        Dim archivo As String = Path.Combine(Datos, "record.txt")
        Return If(File.Exists(archivo), File.ReadAllLines(archivo), New String() {})
    End Function

    Public Sub Publicar(ByVal archivo As String, ByVal contenido() As Byte)
        ' Creates any subfolders named in archivo, so nested paths under Datos can be written.
        Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(Datos, archivo)))
        File.WriteAllBytes(Path.Combine(Datos, archivo), contenido)
    End Sub

End Module
