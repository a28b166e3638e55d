Imports System.Resources
''' <summary>
''' Load copies frmMain's strPerfil fields into the controls, and Guardar writes them back and calls
''' frmMain.Save. Both dereference frmMain, so it must be set before the form is shown.
''' </summary>
Public Class frmPerfilUsuario
    Inherits System.Windows.Forms.Form

    Public frmMain As frmMain
    Private RM As ResourceManager
    Friend WithEvents lblNombre, lblApellido, lblEmail, lblPais, lblSexo, lblEdad As Label
    Friend WithEvents txtNombre, txtApellido, txtEmail, txtEdad As TextBox
    Friend WithEvents cboPais, cboSexo As ComboBox
    Friend WithEvents btnGuardar As Button

    Public Sub New()
        MyBase.New()
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(320, 215)
        ' Rows sit 30 pixels apart, from top 10 to top 160. Each label is 3 pixels lower than its
        ' box so the text lines up.
        lblNombre = Etiqueta(10) : txtNombre = Control(10, New TextBox)
        lblApellido = Etiqueta(40) : txtApellido = Control(40, New TextBox)
        lblEmail = Etiqueta(70) : txtEmail = Control(70, New TextBox)
        lblPais = Etiqueta(100) : cboPais = Control(100, New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList})
        lblSexo = Etiqueta(130) : cboSexo = Control(130, New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList})
        lblEdad = Etiqueta(160) : txtEdad = Control(160, New TextBox)
        ' The blank item lets the gender stay unset. Load selects by exact string, so a stored
        ' value other than "", "M" or "F" leaves nothing selected.
        cboSexo.Items.AddRange(New Object() {"", "M", "F"})
        btnGuardar = New Button With {.Location = New Point(230, 187), .Size = New Size(80, 23)}
        Me.Controls.Add(btnGuardar)
        Me.AcceptButton = btnGuardar
    End Sub

    Private Function Etiqueta(ByVal Top As Integer) As Label
        Etiqueta = New Label With {.Location = New Point(10, Top + 3), .Size = New Size(100, 20)}
        Me.Controls.Add(Etiqueta)
    End Function

    ''' <summary>
    ''' The result is typed Control and is narrowed on assignment to the TextBox and ComboBox
    ''' fields, which needs Option Strict Off.
    ''' </summary>
    Private Function Control(ByVal Top As Integer, ByVal ctl As Control) As Control
        ctl.Location = New Point(115, Top)
        ctl.Size = New Size(195, 20)
        Me.Controls.Add(ctl)
        Return ctl
    End Function

    Private Sub frmPerfilUsuario_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The texts come from the resources named after this form's type. GetString gives Nothing
        ' for a missing key, which leaves that caption empty.
        RM = New ResourceManager(GetType(frmPerfilUsuario))
        Me.Text = RM.GetString("meTxt")
        lblNombre.Text = RM.GetString("lblNombre")
        lblApellido.Text = RM.GetString("lblApellido")
        lblEmail.Text = RM.GetString("lblEmail")
        lblPais.Text = RM.GetString("lblPais")
        lblSexo.Text = RM.GetString("lblSexo")
        lblEdad.Text = RM.GetString("lblEdad")
        btnGuardar.Text = RM.GetString("btnGuardar")

        ' Tables(1) is the list sorted by name with a blank first row, so the country can be left
        ' empty.
        cboPais.DataSource = clsPais.GetCountries().Tables(1)
        cboPais.DisplayMember = "CountryName"
        cboPais.ValueMember = "CountryCode"

        txtNombre.Text = frmMain.strPerfilFirstName
        txtApellido.Text = frmMain.strPerfilLastName
        txtEmail.Text = frmMain.strPerfilEmail
        cboPais.SelectedValue = frmMain.strPerfilCountry
        cboSexo.SelectedItem = frmMain.strPerfilGender
        txtEdad.Text = frmMain.strPerfilAge
    End Sub

    Private Sub btnGuardar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGuardar.Click
        frmMain.strPerfilFirstName = txtNombre.Text.Trim
        frmMain.strPerfilLastName = txtApellido.Text.Trim
        frmMain.strPerfilEmail = txtEmail.Text.Trim
        ' SelectedValue is the CountryCode of the chosen row, or "" when the blank first row is
        ' chosen.
        frmMain.strPerfilCountry = cboPais.SelectedValue
        frmMain.strPerfilGender = cboSexo.Text
        frmMain.strPerfilAge = txtEdad.Text.Trim
        ' Only Guardar saves. Closing the form any other way leaves frmMain's values as they were.
        frmMain.Save()
        Me.Close()
    End Sub

End Class
