Imports System.Collections.Generic
Imports GalraNo.Data

''' <summary>
''' Changes the signed-in user's e-mail account sign-on (user_mstr.email_login_id and
''' email_password, the password Blowfish-encrypted with the product's password key).
''' </summary>
Friend Class frmChangeEmail
    Inherits System.Windows.Forms.Form

    Private Const MESSAGE_BOX_TITLE As String = "GalraNo Security Logon"

    Friend WithEvents txtEmailLogin As New TextBox With {.Location = New Point(130, 15), .Width = 180}
    Friend WithEvents txtEmailPassword As New TextBox With {.Location = New Point(130, 45), .Width = 180, .UseSystemPasswordChar = True}
    Friend WithEvents txtConfirm As New TextBox With {.Location = New Point(130, 75), .Width = 180, .UseSystemPasswordChar = True}
    Friend WithEvents cmdOK As New Button With {.Text = "OK", .Location = New Point(154, 110)}
    Friend WithEvents cmdCancel As New Button With {.Text = "Cancel", .Location = New Point(235, 110)}

    Public Property UserAccessToken As NGCUserAccessToken
    Public ReadOnly Property EmailPwdChanged As Boolean

    Public Sub New()
        Text = "Change E-mail Password"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(325, 145)
        MaximizeBox = False
        MinimizeBox = False
        Controls.AddRange({New Label With {.Text = "E-mail login:", .Location = New Point(12, 18), .AutoSize = True}, txtEmailLogin,
                           New Label With {.Text = "E-mail password:", .Location = New Point(12, 48), .AutoSize = True}, txtEmailPassword,
                           New Label With {.Text = "Confirm password:", .Location = New Point(12, 78), .AutoSize = True}, txtConfirm, cmdOK, cmdCancel})
        AcceptButton = cmdOK
        CancelButton = cmdCancel
    End Sub

    Private Sub frmChangeEmail_Load(sender As Object, e As EventArgs) Handles Me.Load
        Using oDB As DatabaseClient = UserSecurityDBClient.GetDatabaseClient()
            txtEmailLogin.Text = oDB.ExecuteSmartValue("SELECT email_login_id FROM user_mstr WHERE user_id = @user_id",
                New SmartParam("@user_id", Convert.ToInt32(UserAccessToken.UserID))).GetString.Trim
        End Using
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        If txtEmailPassword.Text <> txtConfirm.Text Then
            MessageBox.Show("The passwords do not match.", MESSAGE_BOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtConfirm.Focus()
            Exit Sub
        End If
        Dim sEncrypted As String = New GalraNo.Shared.Crypto.Blowfish().EncryptString(txtEmailPassword.Text, GalraNo.Core.Cryptography.NGEncrypt.sNG_PASSWORD_KEY)
        Using oDB As DatabaseClient = UserSecurityDBClient.GetDatabaseClient()
            oDB.ExecuteNonQuery("UPDATE user_mstr SET email_login_id = @email_login_id, email_password = @email_password WHERE user_id = @user_id",
                New SmartParam("@email_login_id", txtEmailLogin.Text.Trim),
                New SmartParam("@email_password", sEncrypted),
                New SmartParam("@user_id", Convert.ToInt32(UserAccessToken.UserID)))
        End Using
        _EmailPwdChanged = True
        Close()
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Close()
    End Sub

End Class
