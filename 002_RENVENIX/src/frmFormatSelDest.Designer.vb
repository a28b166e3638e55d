<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFormatSelDest
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFormatSelDest))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.lblICApellido = New System.Windows.Forms.Label()
        Me.gpxIC = New System.Windows.Forms.GroupBox()
        Me.lblICTitCamposOblig = New System.Windows.Forms.Label()
        Me.btnICGuardar = New System.Windows.Forms.PictureBox()
        Me.btnICLimpiar = New System.Windows.Forms.PictureBox()
        Me.lblICPaisComp = New System.Windows.Forms.Label()
        Me.ddlICPais = New System.Windows.Forms.ComboBox()
        Me.txtICCelular = New System.Windows.Forms.TextBox()
        Me.txtICNombre = New System.Windows.Forms.TextBox()
        Me.lblICNombre = New System.Windows.Forms.Label()
        Me.lblICCelular = New System.Windows.Forms.Label()
        Me.txtICApellido = New System.Windows.Forms.TextBox()
        Me.txtICMail = New System.Windows.Forms.TextBox()
        Me.lblICEmail = New System.Windows.Forms.Label()
        Me.gpxSC = New System.Windows.Forms.GroupBox()
        Me.btnSCSelMarcados = New System.Windows.Forms.PictureBox()
        Me.pbBuscar = New System.Windows.Forms.PictureBox()
        Me.dgvBuscador = New System.Windows.Forms.DataGridView()
        Me.IdContact = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColFirstName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColLastName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColMail = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColCellPhone = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColSendMail = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colEditar = New System.Windows.Forms.DataGridViewLinkColumn()
        Me.colBorrar = New System.Windows.Forms.DataGridViewLinkColumn()
        Me.txtSCNombre = New System.Windows.Forms.TextBox()
        Me.lblSCNombre = New System.Windows.Forms.Label()
        Me.txtSCApellido = New System.Windows.Forms.TextBox()
        Me.lblSCApellido = New System.Windows.Forms.Label()
        Me.pbClose = New System.Windows.Forms.PictureBox()
        Me.tltTitulos = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblTitMaxDestinatarios = New System.Windows.Forms.Label()
        Me.gpxIC.SuspendLayout()
        CType(Me.btnICGuardar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnICLimpiar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpxSC.SuspendLayout()
        CType(Me.btnSCSelMarcados, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbBuscar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvBuscador, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbClose, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblICApellido
        '
        Me.lblICApellido.AutoSize = True
        Me.lblICApellido.BackColor = System.Drawing.Color.Transparent
        Me.lblICApellido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblICApellido.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblICApellido.Location = New System.Drawing.Point(207, 30)
        Me.lblICApellido.Name = "lblICApellido"
        Me.lblICApellido.Size = New System.Drawing.Size(51, 13)
        Me.lblICApellido.TabIndex = 34
        Me.lblICApellido.Text = "Apellido *"
        '
        'gpxIC
        '
        Me.gpxIC.Controls.Add(Me.lblICTitCamposOblig)
        Me.gpxIC.Controls.Add(Me.btnICGuardar)
        Me.gpxIC.Controls.Add(Me.btnICLimpiar)
        Me.gpxIC.Controls.Add(Me.lblICPaisComp)
        Me.gpxIC.Controls.Add(Me.ddlICPais)
        Me.gpxIC.Controls.Add(Me.txtICCelular)
        Me.gpxIC.Controls.Add(Me.txtICNombre)
        Me.gpxIC.Controls.Add(Me.lblICNombre)
        Me.gpxIC.Controls.Add(Me.lblICCelular)
        Me.gpxIC.Controls.Add(Me.txtICApellido)
        Me.gpxIC.Controls.Add(Me.lblICApellido)
        Me.gpxIC.Controls.Add(Me.txtICMail)
        Me.gpxIC.Controls.Add(Me.lblICEmail)
        Me.gpxIC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gpxIC.Location = New System.Drawing.Point(13, 22)
        Me.gpxIC.Name = "gpxIC"
        Me.gpxIC.Size = New System.Drawing.Size(709, 144)
        Me.gpxIC.TabIndex = 35
        Me.gpxIC.TabStop = False
        Me.gpxIC.Text = "Ingresar Nuevo Contacto"
        '
        'lblICTitCamposOblig
        '
        Me.lblICTitCamposOblig.AutoSize = True
        Me.lblICTitCamposOblig.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblICTitCamposOblig.Location = New System.Drawing.Point(6, 119)
        Me.lblICTitCamposOblig.Name = "lblICTitCamposOblig"
        Me.lblICTitCamposOblig.Size = New System.Drawing.Size(108, 13)
        Me.lblICTitCamposOblig.TabIndex = 52
        Me.lblICTitCamposOblig.Text = "* Campos obligatorios"
        '
        'btnICGuardar
        '
        Me.btnICGuardar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnICGuardar.Image = CType(resources.GetObject("btnICGuardar.Image"), System.Drawing.Image)
        Me.btnICGuardar.Location = New System.Drawing.Point(671, 100)
        Me.btnICGuardar.Name = "btnICGuardar"
        Me.btnICGuardar.Size = New System.Drawing.Size(32, 32)
        Me.btnICGuardar.TabIndex = 51
        Me.btnICGuardar.TabStop = False
        '
        'btnICLimpiar
        '
        Me.btnICLimpiar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnICLimpiar.Image = CType(resources.GetObject("btnICLimpiar.Image"), System.Drawing.Image)
        Me.btnICLimpiar.Location = New System.Drawing.Point(633, 100)
        Me.btnICLimpiar.Name = "btnICLimpiar"
        Me.btnICLimpiar.Size = New System.Drawing.Size(32, 32)
        Me.btnICLimpiar.TabIndex = 50
        Me.btnICLimpiar.TabStop = False
        '
        'lblICPaisComp
        '
        Me.lblICPaisComp.AutoSize = True
        Me.lblICPaisComp.BackColor = System.Drawing.Color.Transparent
        Me.lblICPaisComp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblICPaisComp.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblICPaisComp.Location = New System.Drawing.Point(6, 73)
        Me.lblICPaisComp.Name = "lblICPaisComp"
        Me.lblICPaisComp.Size = New System.Drawing.Size(36, 13)
        Me.lblICPaisComp.TabIndex = 45
        Me.lblICPaisComp.Text = "País *"
        '
        'ddlICPais
        '
        Me.ddlICPais.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlICPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ddlICPais.FormattingEnabled = True
        Me.ddlICPais.Location = New System.Drawing.Point(5, 90)
        Me.ddlICPais.Name = "ddlICPais"
        Me.ddlICPais.Size = New System.Drawing.Size(236, 21)
        Me.ddlICPais.TabIndex = 4
        '
        'txtICCelular
        '
        Me.txtICCelular.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtICCelular.Location = New System.Drawing.Point(425, 90)
        Me.txtICCelular.MaxLength = 30
        Me.txtICCelular.Name = "txtICCelular"
        Me.txtICCelular.Size = New System.Drawing.Size(143, 20)
        Me.txtICCelular.TabIndex = 6
        '
        'txtICNombre
        '
        Me.txtICNombre.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtICNombre.Location = New System.Drawing.Point(5, 47)
        Me.txtICNombre.MaxLength = 50
        Me.txtICNombre.Name = "txtICNombre"
        Me.txtICNombre.Size = New System.Drawing.Size(199, 20)
        Me.txtICNombre.TabIndex = 1
        '
        'lblICNombre
        '
        Me.lblICNombre.AutoSize = True
        Me.lblICNombre.BackColor = System.Drawing.Color.Transparent
        Me.lblICNombre.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblICNombre.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblICNombre.Location = New System.Drawing.Point(2, 30)
        Me.lblICNombre.Name = "lblICNombre"
        Me.lblICNombre.Size = New System.Drawing.Size(51, 13)
        Me.lblICNombre.TabIndex = 35
        Me.lblICNombre.Text = "Nombre *"
        '
        'lblICCelular
        '
        Me.lblICCelular.AutoSize = True
        Me.lblICCelular.BackColor = System.Drawing.Color.Transparent
        Me.lblICCelular.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblICCelular.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblICCelular.Location = New System.Drawing.Point(422, 73)
        Me.lblICCelular.Name = "lblICCelular"
        Me.lblICCelular.Size = New System.Drawing.Size(39, 13)
        Me.lblICCelular.TabIndex = 40
        Me.lblICCelular.Text = "Celular"
        '
        'txtICApellido
        '
        Me.txtICApellido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtICApellido.Location = New System.Drawing.Point(210, 47)
        Me.txtICApellido.MaxLength = 50
        Me.txtICApellido.Name = "txtICApellido"
        Me.txtICApellido.Size = New System.Drawing.Size(209, 20)
        Me.txtICApellido.TabIndex = 2
        '
        'txtICMail
        '
        Me.txtICMail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtICMail.Location = New System.Drawing.Point(425, 47)
        Me.txtICMail.MaxLength = 60
        Me.txtICMail.Name = "txtICMail"
        Me.txtICMail.Size = New System.Drawing.Size(278, 20)
        Me.txtICMail.TabIndex = 3
        '
        'lblICEmail
        '
        Me.lblICEmail.AutoSize = True
        Me.lblICEmail.BackColor = System.Drawing.Color.Transparent
        Me.lblICEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblICEmail.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblICEmail.Location = New System.Drawing.Point(422, 30)
        Me.lblICEmail.Name = "lblICEmail"
        Me.lblICEmail.Size = New System.Drawing.Size(36, 13)
        Me.lblICEmail.TabIndex = 38
        Me.lblICEmail.Text = "E-Mail"
        '
        'gpxSC
        '
        Me.gpxSC.Controls.Add(Me.lblTitMaxDestinatarios)
        Me.gpxSC.Controls.Add(Me.btnSCSelMarcados)
        Me.gpxSC.Controls.Add(Me.pbBuscar)
        Me.gpxSC.Controls.Add(Me.dgvBuscador)
        Me.gpxSC.Controls.Add(Me.txtSCNombre)
        Me.gpxSC.Controls.Add(Me.lblSCNombre)
        Me.gpxSC.Controls.Add(Me.txtSCApellido)
        Me.gpxSC.Controls.Add(Me.lblSCApellido)
        Me.gpxSC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gpxSC.Location = New System.Drawing.Point(12, 179)
        Me.gpxSC.Name = "gpxSC"
        Me.gpxSC.Size = New System.Drawing.Size(710, 295)
        Me.gpxSC.TabIndex = 36
        Me.gpxSC.TabStop = False
        Me.gpxSC.Text = "Buscar / Seleccionar Contactos"
        '
        'btnSCSelMarcados
        '
        Me.btnSCSelMarcados.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSCSelMarcados.Image = CType(resources.GetObject("btnSCSelMarcados.Image"), System.Drawing.Image)
        Me.btnSCSelMarcados.Location = New System.Drawing.Point(672, 258)
        Me.btnSCSelMarcados.Name = "btnSCSelMarcados"
        Me.btnSCSelMarcados.Size = New System.Drawing.Size(32, 32)
        Me.btnSCSelMarcados.TabIndex = 52
        Me.btnSCSelMarcados.TabStop = False
        '
        'pbBuscar
        '
        Me.pbBuscar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbBuscar.Image = CType(resources.GetObject("pbBuscar.Image"), System.Drawing.Image)
        Me.pbBuscar.Location = New System.Drawing.Point(403, 26)
        Me.pbBuscar.Name = "pbBuscar"
        Me.pbBuscar.Size = New System.Drawing.Size(32, 32)
        Me.pbBuscar.TabIndex = 50
        Me.pbBuscar.TabStop = False
        '
        'dgvBuscador
        '
        Me.dgvBuscador.AllowUserToAddRows = False
        Me.dgvBuscador.AllowUserToDeleteRows = False
        Me.dgvBuscador.AllowUserToOrderColumns = True
        Me.dgvBuscador.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvBuscador.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.IdContact, Me.ColFirstName, Me.ColLastName, Me.ColMail, Me.ColCellPhone, Me.ColSendMail, Me.colEditar, Me.colBorrar})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvBuscador.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvBuscador.Location = New System.Drawing.Point(6, 65)
        Me.dgvBuscador.Name = "dgvBuscador"
        Me.dgvBuscador.RowHeadersVisible = False
        Me.dgvBuscador.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvBuscador.Size = New System.Drawing.Size(698, 190)
        Me.dgvBuscador.TabIndex = 38
        Me.dgvBuscador.VirtualMode = True
        '
        'IdContact
        '
        Me.IdContact.DataPropertyName = "IdContact"
        Me.IdContact.HeaderText = "IdContact"
        Me.IdContact.Name = "IdContact"
        Me.IdContact.Visible = False
        '
        'ColFirstName
        '
        Me.ColFirstName.DataPropertyName = "FirstName"
        Me.ColFirstName.HeaderText = "Nombre"
        Me.ColFirstName.Name = "ColFirstName"
        Me.ColFirstName.ReadOnly = True
        Me.ColFirstName.Width = 120
        '
        'ColLastName
        '
        Me.ColLastName.DataPropertyName = "LastName"
        Me.ColLastName.HeaderText = "Apellido"
        Me.ColLastName.Name = "ColLastName"
        Me.ColLastName.ReadOnly = True
        Me.ColLastName.Width = 120
        '
        'ColMail
        '
        Me.ColMail.DataPropertyName = "Mail"
        Me.ColMail.HeaderText = "Email"
        Me.ColMail.Name = "ColMail"
        Me.ColMail.ReadOnly = True
        Me.ColMail.Width = 155
        '
        'ColCellPhone
        '
        Me.ColCellPhone.DataPropertyName = "CellPhone"
        Me.ColCellPhone.HeaderText = "Celular"
        Me.ColCellPhone.Name = "ColCellPhone"
        Me.ColCellPhone.ReadOnly = True
        '
        'ColSendMail
        '
        Me.ColSendMail.DataPropertyName = "CellCountryCode"
        Me.ColSendMail.FalseValue = ""
        Me.ColSendMail.HeaderText = "Envia Mail"
        Me.ColSendMail.IndeterminateValue = ""
        Me.ColSendMail.Name = "ColSendMail"
        Me.ColSendMail.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColSendMail.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.ColSendMail.TrueValue = ""
        Me.ColSendMail.Width = 90
        '
        'colEditar
        '
        Me.colEditar.ActiveLinkColor = System.Drawing.Color.Blue
        Me.colEditar.HeaderText = ""
        Me.colEditar.Name = "colEditar"
        Me.colEditar.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colEditar.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colEditar.Text = "Editar"
        Me.colEditar.ToolTipText = "Editar"
        Me.colEditar.UseColumnTextForLinkValue = True
        Me.colEditar.VisitedLinkColor = System.Drawing.Color.Blue
        Me.colEditar.Width = 55
        '
        'colBorrar
        '
        Me.colBorrar.ActiveLinkColor = System.Drawing.Color.Blue
        Me.colBorrar.HeaderText = ""
        Me.colBorrar.Name = "colBorrar"
        Me.colBorrar.Text = "Borrar"
        Me.colBorrar.ToolTipText = "Borrar"
        Me.colBorrar.UseColumnTextForLinkValue = True
        Me.colBorrar.VisitedLinkColor = System.Drawing.Color.Blue
        Me.colBorrar.Width = 55
        '
        'txtSCNombre
        '
        Me.txtSCNombre.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSCNombre.Location = New System.Drawing.Point(6, 38)
        Me.txtSCNombre.MaxLength = 30
        Me.txtSCNombre.Name = "txtSCNombre"
        Me.txtSCNombre.Size = New System.Drawing.Size(199, 20)
        Me.txtSCNombre.TabIndex = 9
        '
        'lblSCNombre
        '
        Me.lblSCNombre.AutoSize = True
        Me.lblSCNombre.BackColor = System.Drawing.Color.Transparent
        Me.lblSCNombre.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSCNombre.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblSCNombre.Location = New System.Drawing.Point(3, 22)
        Me.lblSCNombre.Name = "lblSCNombre"
        Me.lblSCNombre.Size = New System.Drawing.Size(44, 13)
        Me.lblSCNombre.TabIndex = 39
        Me.lblSCNombre.Text = "Nombre"
        '
        'txtSCApellido
        '
        Me.txtSCApellido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSCApellido.Location = New System.Drawing.Point(211, 38)
        Me.txtSCApellido.MaxLength = 30
        Me.txtSCApellido.Name = "txtSCApellido"
        Me.txtSCApellido.Size = New System.Drawing.Size(186, 20)
        Me.txtSCApellido.TabIndex = 10
        '
        'lblSCApellido
        '
        Me.lblSCApellido.AutoSize = True
        Me.lblSCApellido.BackColor = System.Drawing.Color.Transparent
        Me.lblSCApellido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSCApellido.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblSCApellido.Location = New System.Drawing.Point(208, 22)
        Me.lblSCApellido.Name = "lblSCApellido"
        Me.lblSCApellido.Size = New System.Drawing.Size(44, 13)
        Me.lblSCApellido.TabIndex = 38
        Me.lblSCApellido.Text = "Apellido"
        '
        'pbClose
        '
        Me.pbClose.BackColor = System.Drawing.Color.Transparent
        Me.pbClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbClose.Image = CType(resources.GetObject("pbClose.Image"), System.Drawing.Image)
        Me.pbClose.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.pbClose.Location = New System.Drawing.Point(706, 6)
        Me.pbClose.Name = "pbClose"
        Me.pbClose.Size = New System.Drawing.Size(16, 16)
        Me.pbClose.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbClose.TabIndex = 37
        Me.pbClose.TabStop = False
        '
        'lblTitMaxDestinatarios
        '
        Me.lblTitMaxDestinatarios.AutoSize = True
        Me.lblTitMaxDestinatarios.BackColor = System.Drawing.Color.Transparent
        Me.lblTitMaxDestinatarios.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitMaxDestinatarios.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTitMaxDestinatarios.Location = New System.Drawing.Point(7, 258)
        Me.lblTitMaxDestinatarios.Name = "lblTitMaxDestinatarios"
        Me.lblTitMaxDestinatarios.Size = New System.Drawing.Size(362, 13)
        Me.lblTitMaxDestinatarios.TabIndex = 53
        Me.lblTitMaxDestinatarios.Text = "La nota se puede enviar a un máximo de #max_destinatarios# destinatarios"
        '
        'frmFormatSelDest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(736, 483)
        Me.Controls.Add(Me.pbClose)
        Me.Controls.Add(Me.gpxSC)
        Me.Controls.Add(Me.gpxIC)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmFormatSelDest"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmFormatSelDest"
        Me.gpxIC.ResumeLayout(False)
        Me.gpxIC.PerformLayout()
        CType(Me.btnICGuardar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnICLimpiar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpxSC.ResumeLayout(False)
        Me.gpxSC.PerformLayout()
        CType(Me.btnSCSelMarcados, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbBuscar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvBuscador, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblICApellido As System.Windows.Forms.Label
    Friend WithEvents gpxIC As System.Windows.Forms.GroupBox
    Friend WithEvents txtICMail As System.Windows.Forms.TextBox
    Friend WithEvents lblICEmail As System.Windows.Forms.Label
    Friend WithEvents txtICApellido As System.Windows.Forms.TextBox
    Friend WithEvents txtICNombre As System.Windows.Forms.TextBox
    Friend WithEvents lblICNombre As System.Windows.Forms.Label
    Friend WithEvents txtICCelular As System.Windows.Forms.TextBox
    Friend WithEvents lblICCelular As System.Windows.Forms.Label
    Friend WithEvents lblICPaisComp As System.Windows.Forms.Label
    Friend WithEvents ddlICPais As System.Windows.Forms.ComboBox
    Friend WithEvents gpxSC As System.Windows.Forms.GroupBox
    Friend WithEvents txtSCNombre As System.Windows.Forms.TextBox
    Friend WithEvents lblSCNombre As System.Windows.Forms.Label
    Friend WithEvents txtSCApellido As System.Windows.Forms.TextBox
    Friend WithEvents lblSCApellido As System.Windows.Forms.Label
    Friend WithEvents pbClose As System.Windows.Forms.PictureBox
    Friend WithEvents dgvBuscador As System.Windows.Forms.DataGridView
    Friend WithEvents pbBuscar As System.Windows.Forms.PictureBox
    Friend WithEvents tltTitulos As System.Windows.Forms.ToolTip
    Friend WithEvents btnICGuardar As System.Windows.Forms.PictureBox
    Friend WithEvents btnICLimpiar As System.Windows.Forms.PictureBox
    Friend WithEvents btnSCSelMarcados As System.Windows.Forms.PictureBox
    Friend WithEvents lblICTitCamposOblig As System.Windows.Forms.Label
    Friend WithEvents IdContact As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColFirstName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColLastName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColMail As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColCellPhone As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColSendMail As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colEditar As System.Windows.Forms.DataGridViewLinkColumn
    Friend WithEvents colBorrar As System.Windows.Forms.DataGridViewLinkColumn
    Friend WithEvents lblTitMaxDestinatarios As System.Windows.Forms.Label
End Class
