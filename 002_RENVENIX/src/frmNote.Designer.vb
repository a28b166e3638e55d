Partial Class frmNote
    Inherits System.Windows.Forms.Form

#Region " Código generado por el Diseñador de Windows Forms "

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Puede modificarse utilizando el Diseñador de Windows Forms. 
    'No lo modifique con el editor de código.
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtNote As System.Windows.Forms.RichTextBox
    Friend WithEvents btnOptions As System.Windows.Forms.PictureBox
    Friend WithEvents btnOnTop As System.Windows.Forms.PictureBox
    Friend WithEvents btnClose As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents menuText As System.Windows.Forms.ContextMenu
    Friend WithEvents btnMaximMinimize As System.Windows.Forms.PictureBox
    Friend WithEvents imgIcons1 As System.Windows.Forms.ImageList
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnEnviarA As System.Windows.Forms.PictureBox
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNote))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtNote = New System.Windows.Forms.RichTextBox()
        Me.btnOptions = New System.Windows.Forms.PictureBox()
        Me.btnOnTop = New System.Windows.Forms.PictureBox()
        Me.btnClose = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.menuText = New System.Windows.Forms.ContextMenu()
        Me.btnMaximMinimize = New System.Windows.Forms.PictureBox()
        Me.imgIcons1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnEnviarA = New System.Windows.Forms.PictureBox()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.Panel1.SuspendLayout()
        CType(Me.btnOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnOnTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnMaximMinimize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnEnviarA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.txtNote)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'txtNote
        '
        Me.txtNote.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.txtNote.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.txtNote, "txtNote")
        Me.txtNote.HideSelection = False
        Me.txtNote.Name = "txtNote"
        '
        'btnOptions
        '
        Me.btnOptions.BackColor = System.Drawing.Color.Transparent
        Me.btnOptions.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnOptions, "btnOptions")
        Me.btnOptions.Name = "btnOptions"
        Me.btnOptions.TabStop = False
        '
        'btnOnTop
        '
        Me.btnOnTop.BackColor = System.Drawing.Color.Transparent
        Me.btnOnTop.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnOnTop, "btnOnTop")
        Me.btnOnTop.Name = "btnOnTop"
        Me.btnOnTop.TabStop = False
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.Transparent
        Me.btnClose.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'btnMaximMinimize
        '
        Me.btnMaximMinimize.BackColor = System.Drawing.Color.Transparent
        Me.btnMaximMinimize.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnMaximMinimize, "btnMaximMinimize")
        Me.btnMaximMinimize.Name = "btnMaximMinimize"
        Me.btnMaximMinimize.TabStop = False
        '
        'imgIcons1
        '
        Me.imgIcons1.ImageStream = CType(resources.GetObject("imgIcons1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgIcons1.TransparentColor = System.Drawing.Color.Transparent
        Me.imgIcons1.Images.SetKeyName(0, "")
        Me.imgIcons1.Images.SetKeyName(1, "")
        Me.imgIcons1.Images.SetKeyName(2, "")
        Me.imgIcons1.Images.SetKeyName(3, "")
        Me.imgIcons1.Images.SetKeyName(4, "")
        Me.imgIcons1.Images.SetKeyName(5, "")
        Me.imgIcons1.Images.SetKeyName(6, "boton_alarma_activada_16x16.png")
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 1000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 100
        Me.ToolTip1.ShowAlways = True
        '
        'btnEnviarA
        '
        Me.btnEnviarA.BackColor = System.Drawing.Color.Transparent
        Me.btnEnviarA.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnEnviarA, "btnEnviarA")
        Me.btnEnviarA.Name = "btnEnviarA"
        Me.btnEnviarA.TabStop = False
        '
        'PrintDocument1
        '
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'frmNote
        '
        Me.AllowDrop = True
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.ControlBox = False
        Me.Controls.Add(Me.btnEnviarA)
        Me.Controls.Add(Me.btnOnTop)
        Me.Controls.Add(Me.btnMaximMinimize)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.btnOptions)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmNote"
        Me.ShowInTaskbar = False
        Me.TransparencyKey = System.Drawing.Color.DimGray
        Me.Panel1.ResumeLayout(False)
        CType(Me.btnOptions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnOnTop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnMaximMinimize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnEnviarA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
