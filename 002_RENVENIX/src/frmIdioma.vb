' Lets the user pick a language and stores the matching culture name in frmMain.Culture before
' closing. On load it first sets the thread's UI culture from frmMain.strCulture, defaulting an
' empty value to "es-AR", and translates its own caption, label and button from resources. Load
' reads frmMain, so it must be assigned before the form is shown.
Imports System.Resources
Public Class frmIdioma

    Public frmMain As frmMain
    Private RM As ResourceManager

    Private Sub frmIdioma_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetUICulture()
        fillCboIdioma()
    End Sub

    Private Sub fillCboIdioma()
        Me.cboIdioma.Items.Insert(0, "English")
        Me.cboIdioma.Items.Insert(1, "Español")
        Me.cboIdioma.Items.Insert(2, "Português")
        ' Starts on English whatever the current culture is.
        Me.cboIdioma.SelectedIndex = 0
    End Sub

    Private Sub btnCargar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCargar.Click
        ' Indexes follow the insert order in fillCboIdioma: 0 English, 1 Spanish, 2 Portuguese.
        Select Case cboIdioma.SelectedIndex
            Case 0 : frmMain.Culture = "en"
            Case 1 : frmMain.Culture = "es-AR"
            Case 2 : frmMain.Culture = "pt-BR"
            ' Also covers -1, when nothing is selected.
            Case Else : frmMain.Culture = "es-AR"
        End Select
        Me.Close()
    End Sub

    Private Sub SetUICulture()
        RM = New ResourceManager(GetType(frmIdioma))

        Try
            If frmMain.strCulture = "" Then
                frmMain.strCulture = "es-AR"
            End If
            ' An unrecognized culture name throws here, so the Catch skips the three resource
            ' lookups and the controls keep their designer text.
            Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo(frmMain.strCulture)
            ' Load the values from resources corresponding to the current UI Culture
            Me.lblIdioma.Text = RM.GetString("lblIdioma")
            Me.btnCargar.Text = RM.GetString("btnCargar")
            Me.Text = RM.GetString("meTxt")
        Catch
            MessageBox.Show("Locale '" & frmMain.strCulture & "' isn't supported", "Error", MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End Try
    End Sub
End Class
