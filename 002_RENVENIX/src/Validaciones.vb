Public Class Validaciones

    'Una direccion de e-mail bien formada: usuario@dominio.ext
    Public Shared Function EsMailValido(ByVal Mail As String) As Boolean
        Return Mail IsNot Nothing AndAlso System.Text.RegularExpressions.Regex.IsMatch(Mail, "^[\w.%+'-]+@[\w-]+(\.[\w-]+)*\.[A-Za-z]{2,}$")
    End Function

End Class
