'R13, R14: contacts and the recipients of a note
Public Class ContactosTests

    ''' <summary>
    ''' Saves three contacts through the form, edits one, searches by name, and then loads the
    ''' chosen recipients of note 1.
    ''' </summary>
    <Fact> Public Sub R13_R14_ContactosAgregadosEditadosBuscadosYElegidos()
        EnUI(Sub()
                 Dim f As RENVENIX.frmMain = NotasTests.ArrancarConNotas()
                 Dim enviar As New RENVENIX.frmFormatEnviarA(CType(f.notes(1), RENVENIX.frmNote))
                 Dim sel As New RENVENIX.frmFormatSelDest(enviar)
                 sel.Show()
                 For Each c As String() In {New String() {"Ana", "Paz", "ana@paz.com"}, New String() {"Beto", "Luna", "beto@luna.com"}, New String() {"Carla", "Sol", "carla@sol.com"}}
                     sel.txtICNombre.Text = c(0)
                     sel.txtICApellido.Text = c(1)
                     sel.txtICMail.Text = c(2)
                     sel.ddlICPais.SelectedValue = "AR"
                     ' Nothing is selected for editing before these saves, so each one adds a row
                     ' and three saves give three rows.
                     Llamar(sel, "btnICGuardar_Click", sel.btnICGuardar, Clic())
                 Next
                 Assert.Equal(3, RENVENIX.clsContacto.GetContacts().Tables("Contact").Rows.Count)
                 Assert.Equal(3, sel.dgvBuscador.Rows.Count)

                 ' Finds Beto's row by value rather than assuming the grid's order.
                 Dim fila As Integer = sel.dgvBuscador.Rows.Cast(Of DataGridViewRow)().First(Function(r) r.Cells("ColFirstName").Value = "Beto").Index
                 ' Clicking cell 6 of Beto's row loads that contact into the form, as the mail
                 ' check shows. Saving then updates it, so the count stays at 3.
                 Llamar(sel, "dgvBuscador_CellContentClick", sel.dgvBuscador, New DataGridViewCellEventArgs(6, fila))
                 Assert.Equal("beto@luna.com", sel.txtICMail.Text)
                 sel.txtICNombre.Text = "Roberto"
                 Llamar(sel, "btnICGuardar_Click", sel.btnICGuardar, Clic())
                 Dim contactos As DataTable = RENVENIX.clsContacto.GetContacts().Tables("Contact")
                 Assert.Equal(3, contactos.Rows.Count)
                 Assert.Equal("Roberto", contactos.Select("Mail = 'beto@luna.com'")(0)("FirstName"))

                 ' The search by first name "Ana" leaves one row of the three.
                 sel.txtSCNombre.Text = "Ana"
                 Llamar(sel, "pbBuscar_Click", sel.pbBuscar, Clic())
                 Assert.Equal(1, sel.dgvBuscador.Rows.Count)

                 ' Ids 1 and 3 match the first and third saved contacts, Ana and Carla, as the
                 ' assertion below shows.
                 enviar.ListaEnviarMailA.Add(1)
                 enviar.ListaEnviarMailA.Add(3)
                 enviar.CargarContactos()
                 ' Names are sorted before comparing, so grid order does not matter.
                 Assert.Equal({"Ana", "Carla"}, enviar.dgvBuscador.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells("oColFirstName").Value.ToString()).OrderBy(Function(s) s).ToArray())

                 ' Setting 10:07 reads back as 10:10, so the form moves the minutes up instead of
                 ' keeping 7.
                 enviar.dtpSendDate.Value = New Date(2030, 1, 1, 10, 7, 0)
                 Assert.Equal(New Date(2030, 1, 1, 10, 10, 0), enviar.dtpSendDate.Value)
             End Sub)
    End Sub

    <Fact> Public Sub R13_EsMailValido()
        Assert.True(RENVENIX.Validaciones.EsMailValido("ana.paz@correo.com.ar"))
        ' Each rejected case misses a part of an address: empty, no @, nothing after @, nothing
        ' before @, no dot in the domain, or a space in the name.
        For Each malo As String In {"", "ana", "ana@", "@correo.com", "ana@correo", "ana paz@correo.com"}
            Assert.False(RENVENIX.Validaciones.EsMailValido(malo))
        Next
    End Sub

End Class
