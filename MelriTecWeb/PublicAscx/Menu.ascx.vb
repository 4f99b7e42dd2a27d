' On every load, including postbacks, looks up the configured user and shows the admin placeholder
' for adminid 0 or the users placeholder for adminid 10.
Partial Class Aspx_1_PublicAscx_Menu
    Inherits System.Web.UI.UserControl
    Dim config As New Config
    Public ShopPath As String = config.ShopPath.Trim()
    Dim Bll_User As New MelriTec.BLL.MelriTec_users
    Dim Model_User As New MelriTec.Model.MelriTec_users
    Dim uid As Integer = config.Uid
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Bll_User.Exists(uid) = True Then
            Model_User = Bll_User.GetModel(uid)
            If Model_User.adminid = 0 Then
                Place_Admin.Visible = True
            ElseIf Model_User.adminid = 10 Then
                Place_Users.Visible = True
            End If
        End If
    End Sub
End Class
