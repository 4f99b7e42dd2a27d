''' <summary>
''' Shows the current visitor's open order as a cart with a total, lists the available payment
''' methods as radio buttons, and fills in the contact details to prefill. The open order is found
''' by user id for signed-in visitors and by client IP for anonymous ones, and its line items are
''' rendered as table rows whose client handlers call ordersinfo.ashx. Each line's price times
''' quantity is added into the total. The payment rows reuse the same StringBuilder after the cart
''' HTML is written out. The four public contact fields are set only when a user record exists for
''' the configured uid.
''' </summary>
Public Class Aspx_1_PublicAscx_Orders
    Inherits System.Web.UI.UserControl
    Protected WithEvents Lit_Main As System.Web.UI.WebControls.Literal
    Protected WithEvents Lit_Sumprice As System.Web.UI.WebControls.Literal
    Protected WithEvents Lit_pay As System.Web.UI.WebControls.Literal
    Private Bll_Product As New MelriTec.BLL.View_Product()
    Private Model_Product As New MelriTec.Model.View_Product()
    Private Bll_Orders As New MelriTec.BLL.MelriTec_Orders()
    Private Model_Orders As New MelriTec.Model.MelriTec_Orders()
    Private Bll_OrdersInfo As New MelriTec.BLL.MelriTec_Ordersinfo()
    Private Model_OrdersInfo As New MelriTec.Model.MelriTec_Ordersinfo()
    Private Bll_Pay As New MelriTec.BLL.MelriTec_Pay()
    Private Config As New Config()
    Public ShopPath As String = Config.ShopPath
    ''' <summary>
    ''' Taken from Config when the control is built; a value above zero selects the signed-in cart
    ''' query in main.
    ''' </summary>
    Dim uid As Integer = Config.Uid
    ''' <summary>
    ''' These contact fields stay empty unless main finds a user record for uid.
    ''' </summary>
    Public _orders_name As String = ""
    Public _orders_tel As String = ""
    Public _orders_address As String = ""
    Public _orders_zip As String = ""

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The markup is built only on the first request, not on postbacks.
        If Not IsPostBack Then
            main()
        End If
    End Sub

    Private Sub main()
        Dim strHtml As New System.Text.StringBuilder
        Dim i As Integer = 0
        Dim Ordersid As Integer = 0
        Dim Sumprice As Decimal = 0
        Dim ds As DataSet
        ' An open order is one whose Orders column is null or empty; anonymous carts are matched
        ' by client IP with uid -1, with single quotes in the IP doubled.
        If uid > 0 Then
            ds = Bll_Orders.GetList(" (Orders is null or orders='') and uid=" & uid)
        Else
            ds = Bll_Orders.GetList(" (Orders is null or orders='') and ip='" & Replace(Request.ServerVariables("remote_addr"), "'", "''") & "' and uid=-1")
        End If

        ' Only the first matching order is used; with none, Ordersid stays 0 and the line query
        ' filters on 0.
        If ds.Tables(0).Rows.Count > 0 Then
            Ordersid = ds.Tables(0).Rows(0)("id")
        End If
        ds.Clear()
        ds = Bll_OrdersInfo.GetList(" ordersid=" & Ordersid)
        If ds.Tables(0).Rows.Count > 0 Then
            For i = 0 To ds.Tables(0).Rows.Count - 1
                strHtml.Append("<tr>" & vbCr)
                strHtml.Append("	<td class=""pl10 pr8 pt8"">" & ds.Tables(0).Rows(i)("Proname") & "<br />" & vbCr)
                ' The line id builds the span ids span_sub_, span_nums_ and span_add_ and is
                ' passed to each client handler with the handler path and ShopPath.
                strHtml.Append("		<div class=""lay_right"">" & Config.Currency & ds.Tables(0).Rows(i)("price") & "	 <span class=""ari10"" id=""span_sub_" & ds.Tables(0).Rows(i)("id") & """><a href=""javascript:"" onclick=""javascript:ordersinfo_sub('" & ShopPath & "ashx/ordersinfo.ashx'," & ds.Tables(0).Rows(i)("id") & ",'" & ShopPath & "')""><</a></span> <span class=""ari10"" id=""span_nums_" & ds.Tables(0).Rows(i)("id") & """>" & ds.Tables(0).Rows(i)("nums") & "</span> <span class=""ari10"" id=""span_add_" & ds.Tables(0).Rows(i)("id") & """><a href=""javascript:"" onclick=""javascript:ordersinfo_add('" & ShopPath & "ashx/ordersinfo.ashx'," & ds.Tables(0).Rows(i)("id") & ",'" & ShopPath & "')"">></a></span>	<a href=""javascript:"" onclick=""javascript:del_ordersinfo('" & ShopPath & "ashx/ordersinfo.ashx'," & ds.Tables(0).Rows(i)("id") & ",'" & ShopPath & "');""><span class=""ari8"">×</span></a></div>" & vbCr)
                strHtml.Append("	</td>" & vbCr)
                strHtml.Append("</tr>" & vbCr)
                ' For example, price 12.50 with nums 3 adds 37.50 to Sumprice.
                Sumprice += ds.Tables(0).Rows(i)("price") * ds.Tables(0).Rows(i)("nums")
            Next
        Else
            ' A single message row is shown when the order has no lines.
            strHtml.Append("<tr>")
            strHtml.Append("	<td height=""31"" class=""pl10"">您还没有购买商品</td>")
            strHtml.Append("</tr>")
        End If

        Lit_Main.Text = strHtml.ToString
        Lit_Sumprice.Text = Config.Currency() & Sumprice
        ' The builder is emptied so it can be reused for the payment rows.
        strHtml.Remove(0, strHtml.Length)

        ds = Bll_Pay.GetList(" 1=1 order by sort")
        For i = 0 To ds.Tables(0).Rows.Count - 1
            ' The pay text serves as both the radio value and its label, so the posted rad_pay
            ' value is that text.
            strHtml.Append("<tr><td width=""16"" valign=""top""><input name=""rad_pay"" type=""radio"" value=""" & ds.Tables(0).Rows(i)("pay") & """ class=""radio01""/></td><td>" & ds.Tables(0).Rows(i)("pay") & "</td></tr>" & vbCr)
        Next
        Lit_pay.Text = strHtml.ToString
        ds.Clear()
        strHtml.Remove(0, strHtml.Length)

        Dim Bll_users As New MelriTec.BLL.MelriTec_users
        Dim Model_users As New MelriTec.Model.MelriTec_users
        ' Exists is checked first, so GetModel is called only for a uid that has a record.
        If Bll_users.Exists(uid) Then
            Model_users = Bll_users.GetModel(uid)

            _orders_name = Model_users.nickname
            _orders_tel = Model_users.tel
            _orders_address = Model_users.address
            _orders_zip = Model_users.zip

        End If
    End Sub

End Class
