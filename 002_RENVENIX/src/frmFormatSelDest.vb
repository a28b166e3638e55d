''' <summary>
''' A borderless dialog for searching stored contacts, marking them as mail recipients, and adding,
''' editing or deleting them. CargarContactos loads every contact into oBoContacts, and CargarDatos
''' filters that set by first and last name into a copy that is bound to the grid. The marked ids
''' are not kept here: ListaEnviarA reads and writes the list on the frmFormatEnviarA given to the
''' constructor, and that form's CargarContactos is called after each change. The grid's checkbox
''' column is drawn from that list in CellFormatting, while id_contact carries the contact being
''' edited from the grid's edit link to the save button.
''' </summary>
Public Class frmFormatSelDest
    ''' <summary>
    ''' Holds every contact as returned by clsContacto.GetContacts. Searches filter it locally, and
    ''' it is only reloaded after a save or a delete.
    ''' </summary>
    Private oBoContacts As New DataSet
    ''' <summary>
    ''' Zero means the next save creates a contact. The edit link sets it to the row's id, and it
    ''' goes back to 0 after a save or a delete.
    ''' </summary>
    Private id_contact As Integer = 0
    Private oFormatEnviarA As frmFormatEnviarA
    ''' <summary>
    ''' Has no storage of its own, so ids marked here stay on the owner form after this dialog
    ''' closes. The ids are boxed Integers in an ArrayList, and IndexOf and Remove compare them by
    ''' value.
    ''' </summary>
    Private Property ListaEnviarA As ArrayList
        Get
            Return oFormatEnviarA.ListaEnviarMailA
        End Get
        Set(ByVal value As ArrayList)
            oFormatEnviarA.ListaEnviarMailA = value
        End Set
    End Property
    Private RM As Resources.ResourceManager
    ''' <summary>
    ''' The "en" default is replaced in SetUICulture by frmMain.Culture, or by "es-AR" when that is
    ''' empty.
    ''' </summary>
    Public strCulture As String = "en"
    

    'Capturar el movimiento de los forms
    Dim MouseCurrentPos As Point
    ''' <summary>
    ''' MouseCurrentPos and MouseNewPos are screen positions of the mouse, formPos is the form's
    ''' location at the last step, and theMouseDown is true while the left button drags.
    ''' </summary>
    Dim MouseNewPos As Point
    Dim formPos As Point
    Dim theMouseDown As Boolean = False

    ''' <summary>
    ''' Caps the size of the shared send list. It is enforced when a checkbox is ticked and shown in
    ''' lblTitMaxDestinatarios.
    ''' </summary>
    Private Const iCantMaxDestinatarios As Integer = 50

    ''' <summary>
    ''' The culture is set before InitializeComponent so that anything the designer code reads from
    ''' resources uses it. Every send-list operation later goes through oForm.
    ''' </summary>
    Public Sub New(ByRef oForm As frmFormatEnviarA)

        ' Llamada requerida por el diseñador.
        SetUICulture()
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        Me.oFormatEnviarA = oForm

    End Sub

    ''' <summary>
    ''' Order matters. SetUITexto creates RM, which later handlers use; the country list must be
    ''' bound before the profile's country can be selected by value; and CargarDatos filters what
    ''' CargarContactos loaded.
    ''' </summary>
    Private Sub frmFormatSelDest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        SetUITexto()
        ' Stays disabled even if the shared list already holds ids, until a search, an Enter in a
        ' name box, a checkbox click or a delete checks the list count again.
        btnSCSelMarcados.Enabled = False
        CargarContactos()
        InicializarPaisesCompanias()
        ddlICPais.SelectedValue = frmMain.strPerfilCountry
        CargarDatos()

    End Sub

    Private Sub SetUICulture()

        Try

            strCulture = frmMain.Culture
            If strCulture = "" Then
                strCulture = "es-AR"
            End If

            ' Only "en" is widened, to "en-US"; other names pass as they stand. A name CultureInfo
            ' rejects throws into the catch, which leaves the thread cultures as they were.
            System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(IIf(strCulture = "en", "en-US", strCulture).ToString)
            System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo(IIf(strCulture = "en", "en-US", strCulture).ToString)

        Catch ex As Exception
            MessageBox.Show("Locale '" & strCulture & "' isn't supported", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub SetUITexto()

        '//confg del texto del Form
        RM = New Resources.ResourceManager(GetType(frmFormatSelDest))

        Try
            '// controles propios del form
            Me.Text = RM.GetString("NombreFormulario") & " - " & frmMain.NombreProducto

            'Seccion Ingresar Contactos
            Me.gpxIC.Text = RM.GetString("gpxIC")
            Me.lblICNombre.Text = RM.GetString("lblICNombre")
            Me.lblICApellido.Text = RM.GetString("lblICApellido")
            Me.lblICEmail.Text = RM.GetString("lblICEmail")
            Me.lblICPaisComp.Text = RM.GetString("lblICPaisComp")
            Me.lblICCelular.Text = RM.GetString("lblICCelular")
            Me.lblICTitCamposOblig.Text = RM.GetString("lblICTitCamposOblig")
            Me.tltTitulos.SetToolTip(Me.btnICLimpiar, RM.GetString("btnICLimpiar"))
            Me.tltTitulos.SetToolTip(Me.btnICGuardar, RM.GetString("btnICGuardar"))
            Me.tltTitulos.SetToolTip(Me.txtICCelular, RM.GetString("txtICCelular"))
            Me.gpxSC.Text = RM.GetString("gpxSC")
            Me.lblSCNombre.Text = RM.GetString("lblSCNombre")
            Me.lblSCApellido.Text = RM.GetString("lblSCApellido")
            Me.tltTitulos.SetToolTip(Me.btnSCSelMarcados, RM.GetString("btnSCSelMarcados"))

            'Labels sobre la grilla
            Me.lblICCelular.Text = RM.GetString("lblICCelular")
            Me.tltTitulos.SetToolTip(Me.pbBuscar, RM.GetString("pbBuscar"))

            'Columnas de la grilla
            Me.dgvBuscador.Columns("ColFirstName").HeaderText = RM.GetString("ColFirstName")
            Me.dgvBuscador.Columns("ColLastName").HeaderText = RM.GetString("ColLastName")
            Me.dgvBuscador.Columns("ColMail").HeaderText = RM.GetString("ColMail")
            Me.dgvBuscador.Columns("ColCellPhone").HeaderText = RM.GetString("ColCellPhone")
            Me.dgvBuscador.Columns("ColSendMail").HeaderText = RM.GetString("ColSendMail")
            CType(dgvBuscador.Columns("colEditar"), DataGridViewLinkColumn).Text = RM.GetString("colEditar")
            CType(dgvBuscador.Columns("colBorrar"), DataGridViewLinkColumn).Text = RM.GetString("colBorrar")

            ' The placeholder in the resource text takes the cap, so with 50 the label shows the
            ' number 50.
            Me.lblTitMaxDestinatarios.Text = RM.GetString("lblTitMaxDestinatarios").Replace("#max_destinatarios#", iCantMaxDestinatarios.ToString)

        Catch ex As Exception
            MessageBox.Show("Locale '" & strCulture & "' isn't supported", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub InicializarPaisesCompanias()

        'Cargo paises en el combo
        ddlICPais.DataSource = clsPais.GetCountries().Tables(1)
        ddlICPais.DisplayMember = "CountryName"
        ddlICPais.ValueMember = "CountryCode"

    End Sub

    Private Sub CargarContactos()
        oBoContacts = clsContacto.GetContacts
    End Sub

    ''' <summary>
    ''' Each call builds a new table, so the grid always shows the current oBoContacts through the
    ''' current name filters. Any error is swallowed, and the grid then keeps whatever it was bound
    ''' to before.
    ''' </summary>
    Private Sub CargarDatos()

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Try

            Dim oDrDatos As DataRow() = Nothing
            Dim oDsContactosTemp As New DataSet
            oDsContactosTemp.Tables.Add(New DataTable("Contact"))

            ' " 1=1 " is always true, so each filter can be appended with " AND " whether or not
            ' another filter precedes it.
            Dim strQuery As String = " 1=1 "

            If txtSCNombre.Text <> "" Then
                ' With "ana" typed in the first-name box and the last-name box empty, the
                ' expression becomes " 1=1  AND FirstName LIKE '%ana%'", matching any first name
                ' that contains ana.
                strQuery = strQuery & " AND FirstName LIKE '%" & TextoLike(txtSCNombre.Text) & "%'"
            End If

            If txtSCApellido.Text <> "" Then
                strQuery = strQuery & " AND LastName LIKE '%" & TextoLike(txtSCApellido.Text) & "%'"
            End If

            If oBoContacts.Tables("Contact") IsNot Nothing Then

                For Each oDataCol As DataColumn In oBoContacts.Tables("Contact").Columns
                    ' A DataColumn built from a name alone is of type String, so every copied
                    ' value, IdContact included, is held as text. The sort below is therefore
                    ' textual, and the grid handlers convert the id back to Integer.
                    oDsContactosTemp.Tables("Contact").Columns.Add(New DataColumn(oDataCol.ColumnName))
                Next

                oDrDatos = oBoContacts.Tables("Contact").Select(strQuery)

                Dim oDrTemp As DataRow

                For Each dr As DataRow In oDrDatos
                    oDrTemp = oDsContactosTemp.Tables("Contact").NewRow
                    For Each col As DataColumn In oDsContactosTemp.Tables("Contact").Columns
                        oDrTemp(col.ColumnName) = dr(col.ColumnName)
                    Next
                    oDsContactosTemp.Tables("Contact").Rows.Add(oDrTemp)
                Next
                oDsContactosTemp.Tables("Contact").DefaultView.Sort = "FirstName, LastName"
                ' Stops the grid from adding a column for each field, so only its designed columns
                ' show.
                dgvBuscador.AutoGenerateColumns = False
                dgvBuscador.DataSource = oDsContactosTemp.Tables("Contact").DefaultView

            Else

                ' No Contact table in the loaded set leaves the grid empty.
                dgvBuscador.DataSource = Nothing

            End If

        Catch ex As Exception

        End Try

        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Single quotes are doubled for the Select expression: O'Neil becomes O''Neil. [, * and % are
    ''' bracketed, so LIKE takes them as plain text.
    ''' </summary>
    Private Function TextoLike(ByVal Texto As String) As String
        Return Texto.Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]")
    End Function

    Private Sub Busqueda_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSCNombre.KeyPress, txtSCApellido.KeyPress
        ' Only Enter runs the search; after it, the select button follows the size of the shared
        ' list.
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Enter) Then
            CargarDatos()
            If ListaEnviarA.Count > 0 Then
                btnSCSelMarcados.Enabled = True
            Else
                btnSCSelMarcados.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets the entry fields and puts the country back to the profile's country. id_contact is
    ''' left alone, so clearing during an edit still leaves the next save aimed at that contact.
    ''' </summary>
    Private Sub LimpiarTextBox()

        txtICNombre.Text = ""
        txtICApellido.Text = ""
        txtICMail.Text = ""
        ddlICPais.SelectedValue = frmMain.strPerfilCountry
        txtICCelular.Text = ""

    End Sub

    Private Sub btnICLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnICLimpiar.Click
        LimpiarTextBox()
    End Sub

    ''' <summary>
    ''' An invalid mail stops the save before anything is written. On an exception the error is
    ''' logged and the remaining steps are skipped, so the fields and id_contact keep their values.
    ''' </summary>
    Private Sub btnICGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnICGuardar.Click

        If Not Validaciones.EsMailValido(txtICMail.Text) Then
            MessageBox.Show(RM.GetString("EMailInvalido"))
            txtICMail.Focus()
            Exit Sub
        End If

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Try

            Dim oContact As New clsContacto

            oContact.IdContact = id_contact
            oContact.FirstName = txtICNombre.Text.Trim
            oContact.LastName = txtICApellido.Text.Trim
            oContact.Mail = txtICMail.Text.Trim
            oContact.CellCountryCode = ddlICPais.SelectedValue
            oContact.CellPhone = txtICCelular.Text.Trim
            ' id_contact decides the outcome: 0 for a new contact, or the id loaded by the edit
            ' link.
            oContact.Guardar()

            Me.id_contact = 0
            CargarContactos()
            CargarDatos()
            Me.HabilitarBotonGuardar(False)
            ' The handler is called directly with Nothing arguments, and all it does is run
            ' LimpiarTextBox.
            btnICLimpiar_Click(Nothing, Nothing)
            oFormatEnviarA.CargarContactos()

        Catch ex As Exception
            frmMain.WriteLog("Error al grabar el contacto: " & ex.Message, "frmFormatSeDest.btnICGuardar_Click()")
        End Try

        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    Private Sub pbClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbClose.Click
        Me.Close()
    End Sub

    Private Sub dgvBuscador_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvBuscador.CellContentClick

        Dim idContactoFila As Integer = 0

        ' From here to the end of the handler, any runtime error resumes at the next statement.
        ' Only the id read and the delete are checked, so a click on the header row (RowIndex -1)
        ' exits here.
        On Error Resume Next
        idContactoFila = dgvBuscador.Rows(e.RowIndex).Cells("IdContact").Value
        If Err.Number <> 0 Then
            Exit Sub
        End If

        'Lanzar el envio de mail
        If e.ColumnIndex = 5 Then

            ' Column 5 is the send checkbox. EditedFormattedValue gives the state the click has
            ' just produced, before the edit is committed, so "True" means the box is being
            ' ticked.
            Dim oSendMail As DataGridViewCheckBoxCell = CType(dgvBuscador.Rows(e.RowIndex).Cells("ColSendMail"), DataGridViewCheckBoxCell)

            If oSendMail.EditedFormattedValue.ToString = "True" Then

                ' With 50 ids already in the list, the 51st tick is undone and the id is not
                ' added.
                If ListaEnviarA.Count >= iCantMaxDestinatarios Then
                    oSendMail.EditingCellFormattedValue = False
                    MsgBox(RM.GetString("MsgSuperoMaxDestinatarios"))
                Else
                    ' The IndexOf check keeps an id from being added twice.
                    If ListaEnviarA.IndexOf(idContactoFila) < 0 Then
                        ListaEnviarA.Add(idContactoFila)
                    End If
                End If

            Else

                If ListaEnviarA.IndexOf(idContactoFila) >= 0 Then
                    ListaEnviarA.Remove(idContactoFila)
                End If

            End If

            If ListaEnviarA.Count > 0 Then
                btnSCSelMarcados.Enabled = True
            Else
                btnSCSelMarcados.Enabled = False
            End If

            ' Makes the owner form reload so its own view follows the new list.
            oFormatEnviarA.CargarContactos()

        End If

        'Editar
        If e.ColumnIndex = 6 Then

            ' Column 6 is the edit link. It enables save directly and fills the entry fields from
            ' GetContact, and the stored id makes the next save update this contact.
            btnICGuardar.Enabled = True
            Me.id_contact = idContactoFila
            Dim _oContact As New clsContacto
            _oContact.GetContact(Me.id_contact)
            txtICNombre.Text = _oContact.FirstName
            txtICApellido.Text = _oContact.LastName
            txtICMail.Text = _oContact.Mail
            ddlICPais.SelectedValue = _oContact.CellCountryCode
            txtICCelular.Text = _oContact.CellPhone

        End If

        'Borrar
        If e.ColumnIndex = 7 Then

            If MsgBox(RM.GetString("MsgQuitarRegistro"), vbYesNo) = MsgBoxResult.Yes Then

                ' Column 7 is the delete link, reached only after the user confirms. This
                ' overwrites any contact being edited, and id_contact goes back to 0 after the
                ' delete.
                id_contact = idContactoFila

                Dim oContact As New clsContacto
                oContact.IdContact = id_contact
                oContact.Quitar()

                ' A contact that could not be deleted stays in the send list.
                If Err.Number = 0 AndAlso ListaEnviarA.IndexOf(idContactoFila) >= 0 Then
                    ListaEnviarA.Remove(idContactoFila)
                    oFormatEnviarA.CargarContactos()
                End If

                If ListaEnviarA.Count > 0 Then
                    btnSCSelMarcados.Enabled = True
                Else
                    btnSCSelMarcados.Enabled = False
                End If

                ' Clears the fields and reloads everything, so the deleted row disappears from the
                ' grid.
                Me.id_contact = 0
                LimpiarTextBox()
                CargarContactos()
                CargarDatos()

            End If

        End If

    End Sub

    Private Sub HabilitarGuardar_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtICApellido.KeyUp, txtICNombre.KeyUp

        ' A first or a last name is enough here; HabilitarBotonGuardar also asks for a country.
        If txtICApellido.Text.Trim <> "" Or txtICNombre.Text.Trim <> "" Then
            HabilitarBotonGuardar(True)
        Else
            HabilitarBotonGuardar(False)
        End If

    End Sub

    Private Sub dgvBuscador_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvBuscador.CellFormatting

        ' The checkbox value is derived from the shared list and not from the row data, so marks
        ' survive new searches and reloads of the contact set.
        If e.ColumnIndex = 5 Then
            Dim oSendMail As DataGridViewCheckBoxCell = CType(dgvBuscador.Rows(e.RowIndex).Cells("ColSendMail"), DataGridViewCheckBoxCell)
            Dim idContactoFila As Integer = dgvBuscador.Rows(e.RowIndex).Cells("IdContact").Value
            e.Value = IIf(ListaEnviarA.IndexOf(idContactoFila) >= 0, True, False)
        End If

    End Sub

    Private Sub pbBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbBuscar.Click

        ' Does the same as pressing Enter in a name box.
        CargarDatos()

        If ListaEnviarA.Count > 0 Then
            btnSCSelMarcados.Enabled = True
        Else
            btnSCSelMarcados.Enabled = False
        End If

    End Sub

    Private Sub txtICCodArea_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        ' Rejects each key whose character IsNumeric does not accept, such as a letter.
        If Not IsNumeric(e.KeyChar) Then
            e.Handled = True
        End If

    End Sub

    Private Sub btnSCSelMarcados_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSCSelMarcados.Click
        ' Nothing needs to be handed back, since the marked ids already live in the owner form's
        ' list.
        Me.Close()
    End Sub

    Private Sub ddlICPais_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ddlICPais.SelectedIndexChanged

        ' Choosing the first country row disables save; any other row leaves the decision to
        ' HabilitarBotonGuardar.
        If ddlICPais.SelectedIndex = 0 Then
            Me.HabilitarBotonGuardar(False)
        Else
            Me.HabilitarBotonGuardar(True)
        End If

    End Sub

    Private Sub HabilitarBotonGuardar(ByVal Mostrar As Boolean)
        If Not Mostrar Then
            btnICGuardar.Enabled = False
        Else
            ' When asked to enable, save is enabled only with a country value and at least one
            ' name. For example, a country chosen, "Ana" as first name and an empty last name
            ' enables it.
            If ddlICPais.SelectedValue <> "" And (txtICApellido.Text.Trim <> "" Or txtICNombre.Text.Trim <> "") Then
                btnICGuardar.Enabled = True
            Else
                btnICGuardar.Enabled = False
            End If
        End If
    End Sub

    '' ****************************************************************
    '' *** Manejadores para cambiar el borde y arrastar el formulario
    '' ****************************************************************
    Private Sub frmFormatSelDest_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        Dim r As Rectangle = Me.ClientRectangle

        r.Inflate(0, 0)

        ' Draws a 2-pixel solid light-grey line on all four edges of the client area.
        ControlPaint.DrawBorder(e.Graphics, r, Drawing.Color.FromArgb(222, 222, 222), 2, ButtonBorderStyle.Solid, Drawing.Color.FromArgb(222, 222, 222), 2, ButtonBorderStyle.Solid, Drawing.Color.FromArgb(222, 222, 222), 2, ButtonBorderStyle.Solid, Drawing.Color.FromArgb(222, 222, 222), 2, ButtonBorderStyle.Solid)

    End Sub
    ''' <summary>
    ''' Moves the form by the mouse's screen delta since the last move. Mouse going from (100,100)
    ''' to (110,95) with the form at (300,200) puts the form at (310,195), and both stored positions
    ''' are updated so the next move is incremental.
    ''' </summary>
    Private Sub frmFormatSelDest_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove

        If theMouseDown = True Then
            Dim pnt As System.Drawing.Point
            pnt = System.Windows.Forms.Control.MousePosition
            ' //es lo que cambia en la nueva posición del mouse menos lo que cambia en la posición del formulario
            MouseNewPos = System.Windows.Forms.Control.MousePosition
            pnt.X = (MouseNewPos.X - MouseCurrentPos.X) + formPos.X
            pnt.Y = (MouseNewPos.Y - MouseCurrentPos.Y) + formPos.Y
            Me.Location = pnt
            formPos = pnt
            MouseCurrentPos = MouseNewPos
        End If

    End Sub
    Private Sub frmFormatSelDest_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp

        ' Releasing the left button ends the drag.
        If e.Button = MouseButtons.Left Then
            theMouseDown = False
        End If

    End Sub
    Private Sub frmFormatSelDest_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

        ' Records where the drag starts, for both the mouse and the form.
        If e.Button = MouseButtons.Left Then
            theMouseDown = True
            MouseCurrentPos = System.Windows.Forms.Control.MousePosition
            formPos = Me.Location
        End If

    End Sub

End Class
