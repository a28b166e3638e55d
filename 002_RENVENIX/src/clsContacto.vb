'Los contactos se guardan en el archivo de contactos que indica frmMain
Public Class clsContacto

    Public IdContact As Integer
    Public FirstName As String = ""
    Public LastName As String = ""
    Public Mail As String = ""
    Public CellPhone As String = ""
    Public CellCountryCode As String = ""

    ''' <summary>
    ''' Read on every access, so it depends on the default frmMain instance and on its
    ''' ContactsFileName at that moment.
    ''' </summary>
    Private Shared ReadOnly Property Archivo() As String
        Get
            Return Application.StartupPath & "\" & My.Forms.frmMain.ContactsFileName
        End Get
    End Property

    ''' <summary>
    ''' The columns are created before ReadXml, so callers still get an empty Contact table when
    ''' there is no file. IdContact also keeps its Integer type for MAX and Select.
    ''' </summary>
    Public Shared Function GetContacts() As DataSet
        Dim ds As New DataSet
        Dim dt As DataTable = ds.Tables.Add("Contact")
        dt.Columns.Add("IdContact", GetType(Integer))
        For Each sCol As String In New String() {"FirstName", "LastName", "Mail", "CellPhone", "CellCountryCode"}
            dt.Columns.Add(sCol)
        Next
        If System.IO.File.Exists(Archivo) Then ds.ReadXml(Archivo)
        Return ds
    End Function

    Public Sub GetContact(ByVal Id As Integer)
        ' Rereads the file on each call. When no row has this id, every field keeps its value,
        ' IdContact included.
        For Each dr As DataRow In GetContacts().Tables("Contact").Select("IdContact = " & Id)
            IdContact = Id
            FirstName = dr("FirstName").ToString()
            LastName = dr("LastName").ToString()
            Mail = dr("Mail").ToString()
            CellPhone = dr("CellPhone").ToString()
            CellCountryCode = dr("CellCountryCode").ToString()
        Next
    End Sub

    'Agrega el contacto cuando IdContact es 0 (con un id nuevo); si no, lo modifica
    Public Sub Guardar()
        Dim ds As DataSet = GetContacts()
        Dim dt As DataTable = ds.Tables("Contact")
        Dim dr As DataRow
        If IdContact = 0 Then
            ' The new id is one above the largest id in the file. For example, ids 3 and 7 give 8,
            ' and an empty table gives 1.
            IdContact = CInt(IIf(dt.Rows.Count = 0, 0, dt.Compute("MAX(IdContact)", ""))) + 1
            dr = dt.Rows.Add(IdContact)
        Else
            ' An id that is not in the file leaves Select empty, so indexing it throws and nothing
            ' is written.
            dr = dt.Select("IdContact = " & IdContact)(0)
        End If
        dr("FirstName") = FirstName
        dr("LastName") = LastName
        dr("Mail") = Mail
        dr("CellPhone") = CellPhone
        dr("CellCountryCode") = CellCountryCode
        ds.WriteXml(Archivo)
    End Sub

    Public Sub Quitar()
        Dim ds As DataSet = GetContacts()
        ' Removes every row with this id. WriteXml leaves out deleted rows, so they vanish from
        ' the file.
        For Each dr As DataRow In ds.Tables("Contact").Select("IdContact = " & IdContact)
            dr.Delete()
        Next
        ds.WriteXml(Archivo)
    End Sub

End Class
