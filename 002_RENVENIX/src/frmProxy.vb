Imports System.Resources
''' <summary>
''' Edits frmMain's proxy settings the same way the profile form edits the profile. Load fills the
''' boxes from frmMain, and Guardar writes them back and calls frmMain.Save, so frmMain must be set
''' before Show.
''' </summary>
Public Class frmProxy
    Inherits System.Windows.Forms.Form

    Public frmMain As frmMain
    Private RM As ResourceManager
    Friend WithEvents lblProxy, lblUsuario, lblPassword, lblDominio As Label
    Friend WithEvents txtProxy, txtUsuario, txtPassword, txtDominio As TextBox
    Friend WithEvents btnGuardar As Button

    Public Sub New()
        MyBase.New()
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(300, 150)
        ' Four rows sit 30 pixels apart, and each label is 3 pixels lower than its box.
        lblProxy = Etiqueta(10) : txtProxy = Texto(10)
        lblUsuario = Etiqueta(40) : txtUsuario = Texto(40)
        lblPassword = Etiqueta(70) : txtPassword = Texto(70)
        lblDominio = Etiqueta(100) : txtDominio = Texto(100)
        ' Masking only changes what the screen shows; Guardar stores the password exactly as
        ' typed.
        txtPassword.UseSystemPasswordChar = True
        btnGuardar = New Button With {.Location = New Point(210, 122), .Size = New Size(80, 23)}
        Me.Controls.Add(btnGuardar)
        Me.AcceptButton = btnGuardar
    End Sub

    Private Function Etiqueta(ByVal Top As Integer) As Label
        Etiqueta = New Label With {.Location = New Point(10, Top + 3), .Size = New Size(100, 20)}
        Me.Controls.Add(Etiqueta)
    End Function

    Private Function Texto(ByVal Top As Integer) As TextBox
        Texto = New TextBox With {.Location = New Point(115, Top), .Size = New Size(175, 20)}
        Me.Controls.Add(Texto)
    End Function

    Private Sub frmProxy_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        RM = New ResourceManager(GetType(frmProxy))
        Me.Text = RM.GetString("meTxt")
        lblProxy.Text = RM.GetString("lblProxy")
        lblUsuario.Text = RM.GetString("lblUsuario")
        lblPassword.Text = RM.GetString("lblPassword")
        lblDominio.Text = RM.GetString("lblDominio")
        btnGuardar.Text = RM.GetString("btnGuardar")
        txtProxy.Text = frmMain.strProxy
        txtUsuario.Text = frmMain.strProxyUsr
        txtPassword.Text = frmMain.strProxyPass
        txtDominio.Text = frmMain.strDominio
    End Sub

    Private Sub btnGuardar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGuardar.Click
        frmMain.strProxy = txtProxy.Text.Trim
        frmMain.strProxyUsr = txtUsuario.Text.Trim
        ' The password is the only value not trimmed, so leading or trailing spaces stay part of
        ' it.
        frmMain.strProxyPass = txtPassword.Text
        frmMain.strDominio = txtDominio.Text.Trim
        frmMain.Save()
        ' Closing the form any way other than Guardar keeps the earlier values on frmMain.
        Me.Close()
    End Sub

End Class
