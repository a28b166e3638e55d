<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIdioma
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIdioma))
        Me.cboIdioma = New System.Windows.Forms.ComboBox
        Me.btnCargar = New System.Windows.Forms.Button
        Me.lblIdioma = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cboIdioma
        '
        Me.cboIdioma.AccessibleDescription = Nothing
        Me.cboIdioma.AccessibleName = Nothing
        resources.ApplyResources(Me.cboIdioma, "cboIdioma")
        Me.cboIdioma.BackgroundImage = Nothing
        Me.cboIdioma.Font = Nothing
        Me.cboIdioma.FormattingEnabled = True
        Me.cboIdioma.Name = "cboIdioma"
        '
        'btnCargar
        '
        Me.btnCargar.AccessibleDescription = Nothing
        Me.btnCargar.AccessibleName = Nothing
        resources.ApplyResources(Me.btnCargar, "btnCargar")
        Me.btnCargar.BackgroundImage = Nothing
        Me.btnCargar.Font = Nothing
        Me.btnCargar.Name = "btnCargar"
        Me.btnCargar.UseVisualStyleBackColor = True
        '
        'lblIdioma
        '
        Me.lblIdioma.AccessibleDescription = Nothing
        Me.lblIdioma.AccessibleName = Nothing
        resources.ApplyResources(Me.lblIdioma, "lblIdioma")
        Me.lblIdioma.Font = Nothing
        Me.lblIdioma.Name = "lblIdioma"
        '
        'frmIdioma
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.lblIdioma)
        Me.Controls.Add(Me.btnCargar)
        Me.Controls.Add(Me.cboIdioma)
        Me.Font = Nothing
        Me.Icon = Nothing
        Me.Name = "frmIdioma"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboIdioma As System.Windows.Forms.ComboBox
    Friend WithEvents btnCargar As System.Windows.Forms.Button
    Friend WithEvents lblIdioma As System.Windows.Forms.Label
End Class
