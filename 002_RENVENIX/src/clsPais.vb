Public Class clsPais

    'Tables(0): los paises del archivo; Tables(1): la lista para los combos, la primera fila vacia
    Public Shared Function GetCountries() As DataSet
        Dim ds As New DataSet
        ds.ReadXml(Application.StartupPath & "\" & My.Forms.frmMain.CountriesFileName)
        Dim dtLista As DataTable = ds.Tables(0).Clone()
        dtLista.TableName = "CountryList"
        dtLista.Rows.Add("", "")
        For Each dr As DataRow In ds.Tables(0).Select("", "CountryName")
            dtLista.ImportRow(dr)
        Next
        ds.Tables.Add(dtLista)
        Return ds
    End Function

End Class
