'Muestra la imagen de una nota en su lugar mientras la nota esta oculta
Public Class frmNoteDummy
    Inherits System.Windows.Forms.Form

    Public Note As frmNote
    Public pos As Rectangle

    Public Sub New()
        MyBase.New()
        Me.FormBorderStyle = FormBorderStyle.None
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.Manual
    End Sub

    Private Sub frmNoteDummy_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.DesktopBounds = pos
    End Sub

End Class
