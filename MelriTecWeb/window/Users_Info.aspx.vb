' Admin window that shows one user's profile, picked by the id query value, in read-only literals.
' Page_Load reads the id on every request, but main fills the literals only on the first request
' and only if the user exists; otherwise they are left unset.
Partial Class Aspx_1_Window_Users_Info
    Inherits System.Web.UI.Page

    Private Bll_Orders As New MelriTec.BLL.MelriTec_Orders()
    Private Model_Orders As New MelriTec.Model.MelriTec_Orders()
    Private Bll_Users As New MelriTec.BLL.MelriTec_users()
    Private Model_Users As New MelriTec.Model.MelriTec_users()
    Private Bll_Product As New MelriTec.BLL.MelriTec_Product()
    Private Model_Product As New MelriTec.Model.MelriTec_Product()
    Private Bll_Orders_Info As New MelriTec.BLL.MelriTec_Ordersinfo()
    Private Config As New Config()
    Public ImgPath As String = Config.ImgPath
    Public ShopPath As String = Config.ShopPath.ToString()
    Private Currency As String = Config.Currency()
    Private _Id As Int32 = 0

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim chk As New PubLib()
        chk.IsAdmin()
        _Id = MelriTec.Common.GSRequest.GetInt("id", 0)
        If Not IsPostBack Then
            main()
        End If
    End Sub

    Private Sub main()
        If Bll_Users.Exists(_Id) Then
            Model_Users = Bll_Users.GetModel(_Id)
            ' Text fields are HTML-encoded before going into the literals; loginNums, lastvisit
            ' and ordersnums are assigned without encoding.
            Lit_username.Text = Server.HtmlEncode(Model_Users.userName)
            Lit_nickname.Text = Server.HtmlEncode(Model_Users.nickname)
            Lit_loginnums.Text = Model_Users.loginNums
            Lit_sex.Text = Server.HtmlEncode(Model_Users.sex)
            ' adminid maps to a status label: -1 frozen, 0 administrator, any other value ordinary
            ' member; e.g. 3 shows the ordinary-member label.
            Select Case Model_Users.adminid
                Case -1
                    Lit_adminid.Text = "已冻结"
                Case 0
                    Lit_adminid.Text = "管理员"
                Case Else
                    Lit_adminid.Text = "普通会员"
            End Select
            Lit_regip.Text = Server.HtmlEncode(Model_Users.regip)
            Lit_lastip.Text = Server.HtmlEncode(Model_Users.lastip)
            Lit_lastvisit.Text = Model_Users.lastvisit
            Lit_ordersnums.Text = Model_Users.ordersnums
            Lit_email.Text = Server.HtmlEncode(Model_Users.email)
            Lit_bday.Text = Server.HtmlEncode(Model_Users.bday)
            Lit_tel.Text = Server.HtmlEncode(Model_Users.tel)
            Lit_address.Text = Server.HtmlEncode(Model_Users.address)
            Lit_zip.Text = Server.HtmlEncode(Model_Users.zip)
        End If
    End Sub
End Class
