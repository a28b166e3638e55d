Partial Class frmMain

    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.tttMain = New System.Windows.Forms.ToolTip(Me.components)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.tmrAlarm = New System.Windows.Forms.Timer(Me.components)
        Me.menuForm = New System.Windows.Forms.ContextMenu
        Me.menuTray = New System.Windows.Forms.ContextMenu
        Me.iconTray = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.tmrSave = New System.Windows.Forms.Timer(Me.components)
        Me.tmrUpdate = New System.Windows.Forms.Timer(Me.components)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'tmrAlarm
        '
        Me.tmrAlarm.Interval = 1000
        '
        'iconTray
        '
        resources.ApplyResources(Me.iconTray, "iconTray")
        '
        'tmrSave
        '
        Me.tmrSave.Interval = 1000
        '
        'tmrUpdate
        '
        Me.tmrUpdate.Interval = 120000
        '
        'frmMain
        '
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ContextMenu = Me.menuForm
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmMain"
        Me.Opacity = 0.7
        Me.ShowInTaskbar = False
        Me.TopMost = True
        Me.TransparencyKey = System.Drawing.Color.WhiteSmoke
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tttMain As System.Windows.Forms.ToolTip
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents tmrAlarm As System.Windows.Forms.Timer
    Friend WithEvents menuForm As System.Windows.Forms.ContextMenu
    Friend WithEvents menuTray As System.Windows.Forms.ContextMenu
    Friend WithEvents iconTray As System.Windows.Forms.NotifyIcon
    Friend WithEvents tmrSave As System.Windows.Forms.Timer
    Friend WithEvents tmrUpdate As System.Windows.Forms.Timer

End Class
