' Shows one order's details and its item lines. Page_Load reads the order id and loads the order.
' When the order's uid differs from config.Uid, it calls PubLib.IsAdmin. An unknown id returns
' before main. On the first load, main fetches the order again and fills the literals,
' HTML-encoding the buyer and shipping fields. It also turns the payment and shipping status codes
' into labels and renders the order's items as table rows from Bll_Orders_Info.GetList.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Text
Imports System.Web
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.WebParts
Imports System.Web.UI.HtmlControls
Imports MelriTec.BLL
Imports MelriTec.Model
Imports MelriTec.Common
Partial Class Aspx_1_Window_Orders_Info
    Inherits System.Web.UI.Page
    ''订单
    Private Bll_Orders As New BLL.MelriTec_Orders()
    Private Model_Orders As New Model.MelriTec_Orders()
    ''用户
    Private Bll_Users As New BLL.MelriTec_users()
    Private Model_Users As New Model.MelriTec_users()
    ''商品
    Private Bll_Product As New BLL.MelriTec_Product
    Private Model_Product As New Model.MelriTec_Product
    ''产品列表
    Private Bll_Orders_Info As New BLL.MelriTec_Ordersinfo
    ''' <summary>
    ''' Field initializers run in declaration order, so Config is built before ImgPath, ShopPath and
    ''' Currency read from it.
    ''' </summary>
    Private Config As New Config()
    Public ImgPath As String = Config.ImgPath
    Public ShopPath As String = Config.ShopPath.ToString
    Private Currency As String = Config.Currency
    Private _Id As Integer = 0
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' _Id feeds both the order lookup and the item filter in main.
        _Id = GSRequest.GetInt("id", 0)
        Dim pub As New PubLib
        If Bll_Orders.Exists(_Id) Then
            Model_Orders = Bll_Orders.GetModel(_Id)
            ' IsAdmin is called as a statement, so any effect on the request comes from inside
            ' that call.
            If Not Model_Orders.uid = Config.Uid Then
                pub.IsAdmin()
            End If
        Else
            ' Returning here skips main, leaving every literal with its markup content.
            Exit Sub
        End If
        If Not IsPostBack Then
            Me.main()
        End If
    End Sub

    Private Sub main()
        If Bll_Orders.Exists(_Id) Then
            Model_Orders = Bll_Orders.GetModel(_Id)
            Lit_Orders.Text = Model_Orders.orders
            ' A stored user shows as "userName(nickname)". A uid of -1 gets the guest label. Any
            ' other uid gets the label saying the user no longer exists.
            If Bll_Users.Exists(Model_Orders.uid) Then
                Model_Users = Bll_Users.GetModel(Model_Orders.uid)
                Lit_User.Text = HttpUtility.HtmlEncode(Model_Users.userName) & "(" & HttpUtility.HtmlEncode(Model_Users.nickname) & ")"
            ElseIf Model_Orders.uid = -1 Then
                Lit_User.Text = "游客"
            Else
                Lit_User.Text = "此用户已不存在"
            End If
            Lit_Sumprice.Text = Currency & " " & Model_Orders.sumprice
            Lit_Actualprice.Text = Currency & " " & Model_Orders.Actualprice
            Lit_Dateandtime.Text = Model_Orders.dateandtime
            Lit_Pay.Text = HttpUtility.HtmlEncode(Model_Orders.pay)
            ' Code 2 means the money has arrived. A code outside 0 to 2 leaves Lit_IsPay as the
            ' markup set it.
            Select Case Model_Orders.isPay 'isPay（0,未支付，1,已支付）
                Case 0
                    Lit_IsPay.Text = "未付款"
                Case 1
                    Lit_IsPay.Text = "已付款"
                Case 2
                    Lit_IsPay.Text = "已到账"
            End Select
            ' The codes 0, 1 and 2 mean not shipped, shipped and delivered. Any other value leaves
            ' Lit_IsSend unchanged.
            Select Case Model_Orders.issend
                Case 0
                    Lit_IsSend.Text = "未发货"
                Case 1
                    Lit_IsSend.Text = "已发货"
                Case 2
                    Lit_IsSend.Text = "已到货"
            End Select
            Lit_Paytime.Text = Model_Orders.PayTime
            Lit_Sendtime.Text = Model_Orders.sendtime
            Lit_Receivedtime.Text = Model_Orders.receivedtime
            Lit_Arrivaltime.Text = Model_Orders.Arrivaltime
            Lit_Message.Text = HttpUtility.HtmlEncode(Model_Orders.Message)
            Lit_name.Text = HttpUtility.HtmlEncode(Model_Orders.name)
            Lit_tel.Text = HttpUtility.HtmlEncode(Model_Orders.tel)
            Lit_address.Text = HttpUtility.HtmlEncode(Model_Orders.address)
            Lit_zip.Text = HttpUtility.HtmlEncode(Model_Orders.zip)
        End If
        ''订单列表
        Dim i As Integer = 0
        Dim strTemp As New StringBuilder
        ' The condition text carries its own ordering, and _Id, being an Integer, adds only
        ' digits. For example, _Id 7 gives "ordersid=7 order by id desc", so the newest item comes
        ' first.
        Dim ds As DataSet = Bll_Orders_Info.GetList("ordersid=" & _Id & " order by id desc")
        ' Each item becomes one row whose id is tr_pro_ plus the item id. Column values are
        ' appended as stored, without HTML encoding. With no items, the literal is set to an empty
        ' string.
        For i = 0 To ds.Tables(0).Rows.Count - 1
            strTemp.Append("<tr id=""tr_pro_" & ds.Tables(0).Rows(i)("id") & """>")
            strTemp.Append("  <td>" & ds.Tables(0).Rows(i)("proname") & "</td>")
            strTemp.Append("  <td>" & ds.Tables(0).Rows(i)("prono") & "</td>")
            strTemp.Append("  <td>" & ds.Tables(0).Rows(i)("nums") & "</td>")
            strTemp.Append("  <td>" & ds.Tables(0).Rows(i)("price") & "</td>")
            strTemp.Append("</tr>")
        Next
        Lit_Pro_Info.Text = strTemp.ToString
    End Sub


End Class
