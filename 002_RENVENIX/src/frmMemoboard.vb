'Un memoboard: contenedor MDI de notas. Cerrarlo lo oculta y conserva sus notas.
Public Class frmMemoboard
    Inherits System.Windows.Forms.Form

    Public memoIndex As Integer
    Public frmMain As frmMain

    Public Sub New()
        MyBase.New()
        Me.IsMdiContainer = True
        Me.Text = "MEMO Board"
        Me.ShowInTaskbar = False
        Me.Size = New Size(500, 400)
        ' Setting IsMdiContainer creates the MdiClient that fills the client area, so the drag
        ' handlers are attached to it rather than to the form.
        For Each ctl As Control In Me.Controls
            If TypeOf ctl Is MdiClient Then
                ctl.AllowDrop = True
                AddHandler ctl.DragEnter, AddressOf Nota_DragEnter
                AddHandler ctl.DragDrop, AddressOf Nota_DragDrop
            End If
        Next
    End Sub

    Private Sub Nota_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs)
        If e.Data.GetDataPresent(GetType(frmNote)) Then e.Effect = DragDropEffects.Move
    End Sub

    'La nota soltada pasa a ser hija de este memoboard
    Private Sub Nota_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs)
        Dim oNota As frmNote = CType(e.Data.GetData(GetType(frmNote)), frmNote)
        ' Reparents the dropped note and records this board's index on it, so the note knows which
        ' board now holds it.
        oNota.MdiParent = Me
        oNota.memoIndex = memoIndex
    End Sub

    Private Sub frmMemoboard_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Cancelling keeps the form and its child notes alive; the board is only hidden and can be
        ' shown again.
        e.Cancel = True
        Me.Hide()
    End Sub

End Class
