Imports Microsoft.VisualBasic.Strings
Imports System
Imports MelriTec.Common
Imports System.Text
Imports System.Data.Common
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Class Aspx_1_User_Pwd
    Inherits System.Web.UI.Page
    Dim Bll_Users As New MelriTec.BLL.MelriTec_users
    Dim Model_Users As New MelriTec.Model.MelriTec_users
    Dim config As New Config
    Public ImgPath As String = config.ImgPath()
    Public ShopPath As String = config.ShopPath
    ''' <summary>
    ''' PubLib provides both the login check and the old-password check used below.
    ''' </summary>
    Dim obj As New PubLib

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on every request, so main and the button handler are reached only after the user
        ' check.
        obj.IsUser()
        If Not IsPostBack Then
            main()
        End If
    End Sub

    Private Sub main()
        If Bll_Users.Exists(config.Uid) = True Then

            Model_Users = Bll_Users.GetModel(config.Uid)

            Txt_UserName.Text = Model_Users.userName
        End If
    End Sub

    Public Function JSload() As String
        Dim sb As New System.Text.StringBuilder
        Return sb.ToString()
    End Function

    Protected Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Response.End stops the request when the two new passwords differ, so none of the code
        ' below runs.
        If Txt_Pwd1.Text <> Txt_Pwd2.Text Then
            Response.Write("<script>alert('两次输入的密码不相同!');history.go(-1);</script>")
            Response.End()
        End If
        ' If the current user no longer exists, nothing is saved and the page simply renders
        ' again.
        If Bll_Users.Exists(config.Uid) = True Then

            Model_Users = Bll_Users.GetModel(config.Uid)

            ' CheckUsers must return the current user's id for the stored name and the old
            ' password; for user id 7, the change goes through only when it returns 7.
            If obj.CheckUsers(Model_Users.userName, Txt_Pwd0.Text) = config.Uid Then
                ' The new password is trimmed, hashed with MD5 and stored as lowercase hex.
                Model_Users.userPwd = System.Web.Security.FormsAuthentication.HashPasswordForStoringInConfigFile(Txt_Pwd1.Text.Trim, "MD5").ToLower
                Bll_Users.Update(Model_Users)
                Response.Write("<script>alert('修改成功!');history.go(-1);</script>")
                Response.End()
            Else
                Response.Write("<script>alert('原密码输入错误!');history.go(-1);</script>")
                Response.End()
            End If
        End If
    End Sub
End Class
