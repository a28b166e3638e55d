'R11, R12: user profile and proxy, saved and used
Public Class PerfilTests

    <Fact> Public Sub R11_ElPerfilSeGuardaYVuelve()
        EnUI(Sub()
                 'Sin MemoFix.xml (primer inicio) el pais queda "" y frmMain_Load pide el perfil
                 Reiniciar()
                 ' Arrancar skips the profile request of frmMain_Load, so only the empty country
                 ' is checked.
                 Assert.Equal("", CType(Arrancar(), RENVENIX.frmMain).strPerfilCountry)
                 Dim f As RENVENIX.frmMain = NotasTests.ArrancarConNotas()
                 ' The profile form opens filled from the loaded General row, as the mail and
                 ' country checks show.
                 Dim perfil As New RENVENIX.frmPerfilUsuario With {.frmMain = f}
                 perfil.Show()
                 Assert.Equal("yo@correo.com", perfil.txtEmail.Text)
                 Assert.Equal("AR", perfil.cboPais.SelectedValue)
                 perfil.txtNombre.Text = "Ana"
                 perfil.txtApellido.Text = "Paz"
                 perfil.txtEmail.Text = "ana@paz.com"
                 perfil.cboPais.SelectedValue = "UY"
                 perfil.cboSexo.SelectedItem = "F"
                 perfil.txtEdad.Text = "30"
                 ' Saving writes the new profile to the General table at once.
                 Llamar(perfil, "btnGuardar_Click", perfil.btnGuardar, Clic())
                 Assert.Equal("ana@paz.com", Tabla("General").Rows(0)("Email"))

                 ' After a restart that keeps the files, all six values must come back into
                 ' frmMain.
                 Reiniciar(False)
                 f = Arrancar()
                 Assert.Equal({"Ana", "Paz", "ana@paz.com", "UY", "F", "30"}, {f.strPerfilFirstName, f.strPerfilLastName, f.strPerfilEmail, f.strPerfilCountry, f.strPerfilGender, f.strPerfilAge})
             End Sub)
    End Sub

    <Fact> Public Sub R12_ElProxySeGuardaYLoUsaElServicio()
        ' Started on the test thread, outside EnUI, because it blocks until the service prints its
        ' first line.
        IniciarServicio()
        EnUI(Sub()
                 Dim f As RENVENIX.frmMain = NotasTests.ArrancarConNotas()
                 Dim proxy As New RENVENIX.frmProxy With {.frmMain = f}
                 proxy.Show()
                 ' The proxy points at port 9 on the local machine. The assertions below expect
                 ' the update to fail with ConnectFailure and the service to record nothing.
                 proxy.txtProxy.Text = "http://127.0.0.1:9"
                 proxy.txtUsuario.Text = "usuario"
                 proxy.txtPassword.Text = "clave"
                 proxy.txtDominio.Text = "dominio"
                 Llamar(proxy, "btnGuardar_Click", proxy.btnGuardar, Clic())
                 Dim general As DataRow = Tabla("General").Rows(0)
                 Assert.Equal({"http://127.0.0.1:9", "usuario", "clave", "dominio"}, {general("Proxy"), general("ProxyUsr"), general("ProxyPass"), general("Dominio")})

                 ' Turns on logging so the failure text can be read from the log file.
                 f.strWriteLog = "DBG"
                 Dim config As Object = Ajustes()
                 Dim url As String = config("MEMO_Fix_Digital_wsActualizar_Service")
                 ' Points the service address at the local service port. Finally restores it so
                 ' other tests see the configured value.
                 config("MEMO_Fix_Digital_wsActualizar_Service") = "http://memofix.test:8642/service.asmx"
                 Try
                     ' The update uses the saved proxy, so the connection fails before reaching
                     ' the service and record.txt stays absent, giving an empty Registro.
                     Llamar(f, "Actualizar")
                 Finally
                     config("MEMO_Fix_Digital_wsActualizar_Service") = url
                 End Try
                 Dim log As String = File.ReadAllText(Path.Combine(Dir, "log", "logapp_" & Now.ToString("ddMMyyyy") & ".log"))
                 Assert.Contains("Error en Actualizar Producto", log)
                 Assert.Contains("ConnectFailure", log)
                 Assert.Empty(Registro())
             End Sub)
    End Sub

End Class
