'R8: memoboards listed, opened, notes dropped on them, saved and restored
Public Class MemoboardTests

    <Fact> Public Sub R8_UnaNotaSoltadaEnUnMemoboardVuelveAhi()
        EnUI(Sub()
                 Dim f As RENVENIX.frmMain = NotasTests.ArrancarConNotas()
                 ' The first dispenser menu item holds the board list, and its item 1 is the
                 ' Trabajo board with Index 2 from the data file.
                 Dim lista As MenuItem = f.menuForm.MenuItems(0)
                 Assert.Equal("Trabajo", lista.MenuItems(1).Text)
                 lista.MenuItems(1).PerformClick()
                 Dim tablero As RENVENIX.frmMemoboard = f.memoboards(2)
                 Assert.True(tablero.Visible)

                 Dim nota As RENVENIX.frmNote = f.notes(1)
                 ' Drops note 1 at 150,150 on the board, wrapping the note form itself in the
                 ' DataObject.
                 Llamar(tablero, "Nota_DragDrop", tablero, New DragEventArgs(New DataObject(nota), 0, 150, 150, DragDropEffects.All, DragDropEffects.Move))
                 Assert.Same(tablero, nota.MdiParent)
                 Assert.Equal(2, nota.memoIndex)
                 ' Closing hides the board without disposing it, so its settings can still be
                 ' changed and saved.
                 tablero.Close()
                 Assert.False(tablero.Visible)
                 Assert.False(tablero.IsDisposed)
                 tablero.Left = 300
                 f.Save()
                 Assert.Equal("2", Tabla("Notes").Rows(0)("Memo"))

                 ' The restart keeps the files, so the new start must rebuild the board, its
                 ' position and note 1's place from the saved data. Note 2 was never dropped, so
                 ' it keeps -1.
                 Reiniciar(False)
                 f = Arrancar()
                 Assert.Same(f.memoboards(2), CType(f.notes(1), RENVENIX.frmNote).MdiParent)
                 Assert.Equal(300, CType(f.memoboards(2), RENVENIX.frmMemoboard).Left)
                 Assert.Equal(-1, CType(f.notes(2), RENVENIX.frmNote).memoIndex)
             End Sub)
    End Sub

End Class
