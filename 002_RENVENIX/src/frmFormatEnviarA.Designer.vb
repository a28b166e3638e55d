<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFormatEnviarA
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFormatEnviarA))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.lblEnviarMailA = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.PictureBox()
        Me.pbIconoEnviarA = New System.Windows.Forms.PictureBox()
        Me.pbSelDest = New System.Windows.Forms.PictureBox()
        Me.dgvBuscador = New System.Windows.Forms.DataGridView()
        Me.IdContact = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.oColFirstName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.oColLastName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.oColMail = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.oColCellPhone = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colBorrar = New System.Windows.Forms.DataGridViewLinkColumn()
        Me.dtpSendDate = New System.Windows.Forms.DateTimePicker()
        Me.lblSendDate = New System.Windows.Forms.Label()
        Me.tltTitulos = New System.Windows.Forms.ToolTip(Me.components)
        Me.pbSendingNote = New System.Windows.Forms.PictureBox()
        Me.btnUserInformation = New System.Windows.Forms.PictureBox()
        CType(Me.btnClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbIconoEnviarA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbSelDest, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvBuscador, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbSendingNote, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnUserInformation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblEnviarMailA
        '
        Me.lblEnviarMailA.AutoSize = True
        Me.lblEnviarMailA.BackColor = System.Drawing.Color.Transparent
        Me.lblEnviarMailA.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblEnviarMailA.Location = New System.Drawing.Point(11, 61)
        Me.lblEnviarMailA.Name = "lblEnviarMailA"
        Me.lblEnviarMailA.Size = New System.Drawing.Size(85, 13)
        Me.lblEnviarMailA.TabIndex = 12
        Me.lblEnviarMailA.Text = "Enviar por mail a"
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.Transparent
        Me.btnClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnClose.Image = CType(resources.GetObject("btnClose.Image"), System.Drawing.Image)
        Me.btnClose.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnClose.Location = New System.Drawing.Point(552, 7)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(16, 16)
        Me.btnClose.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnClose.TabIndex = 33
        Me.btnClose.TabStop = False
        '
        'pbIconoEnviarA
        '
        Me.pbIconoEnviarA.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbIconoEnviarA.Image = CType(resources.GetObject("pbIconoEnviarA.Image"), System.Drawing.Image)
        Me.pbIconoEnviarA.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.pbIconoEnviarA.Location = New System.Drawing.Point(303, 273)
        Me.pbIconoEnviarA.Name = "pbIconoEnviarA"
        Me.pbIconoEnviarA.Size = New System.Drawing.Size(32, 32)
        Me.pbIconoEnviarA.TabIndex = 38
        Me.pbIconoEnviarA.TabStop = False
        '
        'pbSelDest
        '
        Me.pbSelDest.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbSelDest.Image = CType(resources.GetObject("pbSelDest.Image"), System.Drawing.Image)
        Me.pbSelDest.Location = New System.Drawing.Point(536, 42)
        Me.pbSelDest.Name = "pbSelDest"
        Me.pbSelDest.Size = New System.Drawing.Size(32, 32)
        Me.pbSelDest.TabIndex = 43
        Me.pbSelDest.TabStop = False
        '
        'dgvBuscador
        '
        Me.dgvBuscador.AllowUserToAddRows = False
        Me.dgvBuscador.AllowUserToDeleteRows = False
        Me.dgvBuscador.AllowUserToOrderColumns = True
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvBuscador.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvBuscador.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvBuscador.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.IdContact, Me.oColFirstName, Me.oColLastName, Me.oColMail, Me.oColCellPhone, Me.colBorrar})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvBuscador.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvBuscador.Location = New System.Drawing.Point(14, 80)
        Me.dgvBuscador.MultiSelect = False
        Me.dgvBuscador.Name = "dgvBuscador"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvBuscador.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvBuscador.RowHeadersVisible = False
        Me.dgvBuscador.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvBuscador.Size = New System.Drawing.Size(554, 190)
        Me.dgvBuscador.TabIndex = 44
        Me.dgvBuscador.VirtualMode = True
        '
        'IdContact
        '
        Me.IdContact.DataPropertyName = "IdContact"
        Me.IdContact.HeaderText = "IdContact"
        Me.IdContact.Name = "IdContact"
        Me.IdContact.Visible = False
        '
        'oColFirstName
        '
        Me.oColFirstName.DataPropertyName = "FirstName"
        Me.oColFirstName.HeaderText = "Nombre"
        Me.oColFirstName.Name = "oColFirstName"
        Me.oColFirstName.ReadOnly = True
        Me.oColFirstName.Width = 120
        '
        'oColLastName
        '
        Me.oColLastName.DataPropertyName = "LastName"
        Me.oColLastName.HeaderText = "Apellido"
        Me.oColLastName.Name = "oColLastName"
        Me.oColLastName.ReadOnly = True
        Me.oColLastName.Width = 120
        '
        'oColMail
        '
        Me.oColMail.DataPropertyName = "Mail"
        Me.oColMail.HeaderText = "Email"
        Me.oColMail.Name = "oColMail"
        Me.oColMail.ReadOnly = True
        Me.oColMail.Width = 155
        '
        'oColCellPhone
        '
        Me.oColCellPhone.DataPropertyName = "CellPhone"
        Me.oColCellPhone.HeaderText = "Celular"
        Me.oColCellPhone.Name = "oColCellPhone"
        Me.oColCellPhone.ReadOnly = True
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
        'dtpSendDate
        '
        Me.dtpSendDate.CustomFormat = "dd/MM/yyyy HH:mm"
        Me.dtpSendDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpSendDate.Location = New System.Drawing.Point(118, 284)
        Me.dtpSendDate.Name = "dtpSendDate"
        Me.dtpSendDate.Size = New System.Drawing.Size(169, 20)
        Me.dtpSendDate.TabIndex = 45
        '
        'lblSendDate
        '
        Me.lblSendDate.BackColor = System.Drawing.Color.Transparent
        Me.lblSendDate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblSendDate.Location = New System.Drawing.Point(14, 290)
        Me.lblSendDate.Name = "lblSendDate"
        Me.lblSendDate.Size = New System.Drawing.Size(105, 16)
        Me.lblSendDate.TabIndex = 46
        Me.lblSendDate.Text = "Fecha de envío"
        '
        'pbSendingNote
        '
        Me.pbSendingNote.Image = CType(resources.GetObject("pbSendingNote.Image"), System.Drawing.Image)
        Me.pbSendingNote.Location = New System.Drawing.Point(303, 273)
        Me.pbSendingNote.Name = "pbSendingNote"
        Me.pbSendingNote.Size = New System.Drawing.Size(70, 32)
        Me.pbSendingNote.TabIndex = 47
        Me.pbSendingNote.TabStop = False
        Me.pbSendingNote.Visible = False
        '
        'btnUserInformation
        '
        Me.btnUserInformation.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnUserInformation.Image = CType(resources.GetObject("btnUserInformation.Image"), System.Drawing.Image)
        Me.btnUserInformation.Location = New System.Drawing.Point(536, 272)
        Me.btnUserInformation.Name = "btnUserInformation"
        Me.btnUserInformation.Size = New System.Drawing.Size(32, 32)
        Me.btnUserInformation.TabIndex = 48
        Me.btnUserInformation.TabStop = False
        '
        'frmFormatEnviarA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(582, 316)
        Me.Controls.Add(Me.btnUserInformation)
        Me.Controls.Add(Me.pbSendingNote)
        Me.Controls.Add(Me.dtpSendDate)
        Me.Controls.Add(Me.lblSendDate)
        Me.Controls.Add(Me.dgvBuscador)
        Me.Controls.Add(Me.pbSelDest)
        Me.Controls.Add(Me.pbIconoEnviarA)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblEnviarMailA)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmFormatEnviarA"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.btnClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbIconoEnviarA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbSelDest, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvBuscador, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbSendingNote, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnUserInformation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblEnviarMailA As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.PictureBox
    Friend WithEvents pbIconoEnviarA As System.Windows.Forms.PictureBox
    Friend WithEvents pbSelDest As System.Windows.Forms.PictureBox
    Friend WithEvents dgvBuscador As System.Windows.Forms.DataGridView
    Friend WithEvents dtpSendDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblSendDate As System.Windows.Forms.Label
    Friend WithEvents tltTitulos As System.Windows.Forms.ToolTip
    Friend WithEvents pbSendingNote As System.Windows.Forms.PictureBox
    Friend WithEvents IdContact As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents oColFirstName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents oColLastName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents oColMail As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents oColCellPhone As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colBorrar As System.Windows.Forms.DataGridViewLinkColumn
    Friend WithEvents btnUserInformation As System.Windows.Forms.PictureBox
End Class
