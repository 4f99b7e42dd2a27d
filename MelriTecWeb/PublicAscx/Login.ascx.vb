' On first load only (not on postbacks), shows PlaceHolder1 when the configured user id is
' positive and PlaceHolder2 otherwise. For a user record that exists, it fills in the HTML-encoded
' user name and a link chosen by adminid.
Partial Class Aspx_1_PublicAscx_Login
    Inherits System.Web.UI.UserControl
    Dim config As New Config
    Public ShopPath As String = config.ShopPath.Trim()
    Dim Bll_User As New MelriTec.BLL.MelriTec_users
    Dim Model_User As New MelriTec.Model.MelriTec_users
    Dim uid As Integer = config.Uid
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            main()
        End If
    End Sub
    Private Sub main()
        If uid > 0 Then
            PlaceHolder1.Visible = True
            PlaceHolder2.Visible = False
            ' If uid is positive but no record exists, PlaceHolder1 stays visible with both
            ' literals left unfilled.
            If Bll_User.Exists(uid) = True Then
                Model_User = Bll_User.GetModel(uid)
                Lit_Username.Text = Server.HtmlEncode(Model_User.userName)
                ' An adminid of 0 links to the shop management page, and any other value links to
                ' the personal orders page.
                If Model_User.adminid = 0 Then
                    Lit_Index.Text = "<a href=""" + ShopPath + "Get.aspx""><span class=""money02"">商城管理</span></a>"
                Else
                    Lit_Index.Text = "<a href=""" + ShopPath + "User_Orders.aspx""><span class=""money02"">个人中心</span></a>"
                End If
            End If
        Else
            PlaceHolder1.Visible = False
            PlaceHolder2.Visible = True
        End If
    End Sub
End Class
