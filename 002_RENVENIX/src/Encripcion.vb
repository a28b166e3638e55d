'frmMain.VerificarRegistry crea esta clase y no llama a ninguno de sus miembros: no descifra nada.
Public Class Encripcion
End Class
