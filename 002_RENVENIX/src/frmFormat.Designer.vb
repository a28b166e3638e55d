Partial Class frmFormat
#Region "Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
    End Sub
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFormat))
        Me.btnBold = New System.Windows.Forms.CheckBox()
        Me.cmbFont = New System.Windows.Forms.ComboBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tabFormato = New System.Windows.Forms.TabPage()
        Me.btnVinieta = New System.Windows.Forms.Button()
        Me.btnLeft = New System.Windows.Forms.RadioButton()
        Me.btnNotecolor = New System.Windows.Forms.Button()
        Me.btnCenter = New System.Windows.Forms.RadioButton()
        Me.cmbFontSize = New System.Windows.Forms.ComboBox()
        Me.btnUnderline = New System.Windows.Forms.CheckBox()
        Me.btnFontColor = New System.Windows.Forms.Button()
        Me.btnRight = New System.Windows.Forms.RadioButton()
        Me.btnItalic = New System.Windows.Forms.CheckBox()
        Me.tabAlarma = New System.Windows.Forms.TabPage()
        Me.cmbRepeat = New System.Windows.Forms.ComboBox()
        Me.lblRepeat = New System.Windows.Forms.Label()
        Me.dtpDate = New System.Windows.Forms.DateTimePicker()
        Me.chkActive = New System.Windows.Forms.CheckBox()
        Me.lblActivate = New System.Windows.Forms.Label()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.PictureBox()
        Me.imglstTabs = New System.Windows.Forms.ImageList(Me.components)
        Me.pbIconoFormato = New System.Windows.Forms.PictureBox()
        Me.pbIconoAlarma = New System.Windows.Forms.PictureBox()
        Me.TabControl1.SuspendLayout()
        Me.tabFormato.SuspendLayout()
        Me.tabAlarma.SuspendLayout()
        CType(Me.btnClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbIconoFormato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbIconoAlarma, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnBold
        '
        resources.ApplyResources(Me.btnBold, "btnBold")
        Me.btnBold.Name = "btnBold"
        '
        'cmbFont
        '
        resources.ApplyResources(Me.cmbFont, "cmbFont")
        Me.cmbFont.Name = "cmbFont"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tabFormato)
        Me.TabControl1.Controls.Add(Me.tabAlarma)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'tabFormato
        '
        Me.tabFormato.BackColor = System.Drawing.Color.White
        Me.tabFormato.Controls.Add(Me.cmbFont)
        Me.tabFormato.Controls.Add(Me.btnVinieta)
        Me.tabFormato.Controls.Add(Me.btnBold)
        Me.tabFormato.Controls.Add(Me.btnLeft)
        Me.tabFormato.Controls.Add(Me.btnNotecolor)
        Me.tabFormato.Controls.Add(Me.btnCenter)
        Me.tabFormato.Controls.Add(Me.cmbFontSize)
        Me.tabFormato.Controls.Add(Me.btnUnderline)
        Me.tabFormato.Controls.Add(Me.btnFontColor)
        Me.tabFormato.Controls.Add(Me.btnRight)
        Me.tabFormato.Controls.Add(Me.btnItalic)
        Me.tabFormato.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.tabFormato, "tabFormato")
        Me.tabFormato.Name = "tabFormato"
        Me.tabFormato.UseVisualStyleBackColor = True
        '
        'btnVinieta
        '
        resources.ApplyResources(Me.btnVinieta, "btnVinieta")
        Me.btnVinieta.Name = "btnVinieta"
        '
        'btnLeft
        '
        resources.ApplyResources(Me.btnLeft, "btnLeft")
        Me.btnLeft.Name = "btnLeft"
        '
        'btnNotecolor
        '
        resources.ApplyResources(Me.btnNotecolor, "btnNotecolor")
        Me.btnNotecolor.Name = "btnNotecolor"
        '
        'btnCenter
        '
        resources.ApplyResources(Me.btnCenter, "btnCenter")
        Me.btnCenter.Name = "btnCenter"
        '
        'cmbFontSize
        '
        Me.cmbFontSize.Items.AddRange(New Object() {resources.GetString("cmbFontSize.Items"), resources.GetString("cmbFontSize.Items1"), resources.GetString("cmbFontSize.Items2"), resources.GetString("cmbFontSize.Items3"), resources.GetString("cmbFontSize.Items4"), resources.GetString("cmbFontSize.Items5"), resources.GetString("cmbFontSize.Items6"), resources.GetString("cmbFontSize.Items7"), resources.GetString("cmbFontSize.Items8"), resources.GetString("cmbFontSize.Items9"), resources.GetString("cmbFontSize.Items10"), resources.GetString("cmbFontSize.Items11"), resources.GetString("cmbFontSize.Items12"), resources.GetString("cmbFontSize.Items13"), resources.GetString("cmbFontSize.Items14"), resources.GetString("cmbFontSize.Items15")})
        resources.ApplyResources(Me.cmbFontSize, "cmbFontSize")
        Me.cmbFontSize.Name = "cmbFontSize"
        '
        'btnUnderline
        '
        resources.ApplyResources(Me.btnUnderline, "btnUnderline")
        Me.btnUnderline.Name = "btnUnderline"
        '
        'btnFontColor
        '
        resources.ApplyResources(Me.btnFontColor, "btnFontColor")
        Me.btnFontColor.Name = "btnFontColor"
        '
        'btnRight
        '
        resources.ApplyResources(Me.btnRight, "btnRight")
        Me.btnRight.Name = "btnRight"
        '
        'btnItalic
        '
        resources.ApplyResources(Me.btnItalic, "btnItalic")
        Me.btnItalic.Name = "btnItalic"
        '
        'tabAlarma
        '
        Me.tabAlarma.BackColor = System.Drawing.Color.White
        Me.tabAlarma.Controls.Add(Me.cmbRepeat)
        Me.tabAlarma.Controls.Add(Me.lblRepeat)
        Me.tabAlarma.Controls.Add(Me.dtpDate)
        Me.tabAlarma.Controls.Add(Me.chkActive)
        Me.tabAlarma.Controls.Add(Me.lblActivate)
        Me.tabAlarma.Controls.Add(Me.lblDate)
        resources.ApplyResources(Me.tabAlarma, "tabAlarma")
        Me.tabAlarma.Name = "tabAlarma"
        Me.tabAlarma.UseVisualStyleBackColor = True
        '
        'cmbRepeat
        '
        Me.cmbRepeat.AllowDrop = True
        Me.cmbRepeat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRepeat.FormattingEnabled = True
        resources.ApplyResources(Me.cmbRepeat, "cmbRepeat")
        Me.cmbRepeat.Name = "cmbRepeat"
        '
        'lblRepeat
        '
        Me.lblRepeat.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblRepeat, "lblRepeat")
        Me.lblRepeat.Name = "lblRepeat"
        '
        'dtpDate
        '
        resources.ApplyResources(Me.dtpDate, "dtpDate")
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDate.Name = "dtpDate"
        '
        'chkActive
        '
        resources.ApplyResources(Me.chkActive, "chkActive")
        Me.chkActive.Name = "chkActive"
        '
        'lblActivate
        '
        Me.lblActivate.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblActivate, "lblActivate")
        Me.lblActivate.Name = "lblActivate"
        '
        'lblDate
        '
        Me.lblDate.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblDate, "lblDate")
        Me.lblDate.Name = "lblDate"
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.Transparent
        Me.btnClose.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.TabStop = False
        '
        'imglstTabs
        '
        Me.imglstTabs.ImageStream = CType(resources.GetObject("imglstTabs.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imglstTabs.TransparentColor = System.Drawing.Color.Transparent
        Me.imglstTabs.Images.SetKeyName(0, "tab1.png")
        Me.imglstTabs.Images.SetKeyName(1, "tab1_selected.png")
        '
        'pbIconoFormato
        '
        resources.ApplyResources(Me.pbIconoFormato, "pbIconoFormato")
        Me.pbIconoFormato.Name = "pbIconoFormato"
        Me.pbIconoFormato.TabStop = False
        '
        'pbIconoAlarma
        '
        resources.ApplyResources(Me.pbIconoAlarma, "pbIconoAlarma")
        Me.pbIconoAlarma.Name = "pbIconoAlarma"
        Me.pbIconoAlarma.TabStop = False
        '
        'frmFormat
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.pbIconoAlarma)
        Me.Controls.Add(Me.pbIconoFormato)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmFormat"
        Me.ShowInTaskbar = False
        Me.TabControl1.ResumeLayout(False)
        Me.tabFormato.ResumeLayout(False)
        Me.tabAlarma.ResumeLayout(False)
        CType(Me.btnClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbIconoFormato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbIconoAlarma, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tabFormato As System.Windows.Forms.TabPage
    Friend WithEvents tabAlarma As System.Windows.Forms.TabPage
    Friend WithEvents cmbFont As System.Windows.Forms.ComboBox
    Friend WithEvents cmbFontSize As System.Windows.Forms.ComboBox
    Friend WithEvents btnBold As System.Windows.Forms.CheckBox
    Friend WithEvents btnRight As System.Windows.Forms.RadioButton
    Friend WithEvents btnCenter As System.Windows.Forms.RadioButton
    Friend WithEvents btnLeft As System.Windows.Forms.RadioButton
    Friend WithEvents btnUnderline As System.Windows.Forms.CheckBox
    Friend WithEvents btnItalic As System.Windows.Forms.CheckBox
    Friend WithEvents btnNotecolor As System.Windows.Forms.Button
    Friend WithEvents btnFontColor As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.PictureBox
    Friend WithEvents dtpDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents lblActivate As System.Windows.Forms.Label
    Friend WithEvents btnVinieta As System.Windows.Forms.Button
    Friend WithEvents imglstTabs As System.Windows.Forms.ImageList
    Friend WithEvents pbIconoFormato As System.Windows.Forms.PictureBox
    Friend WithEvents pbIconoAlarma As System.Windows.Forms.PictureBox
    Friend WithEvents cmbRepeat As System.Windows.Forms.ComboBox
    Friend WithEvents lblRepeat As System.Windows.Forms.Label
    Friend WithEvents chkActive As System.Windows.Forms.CheckBox
End Class
