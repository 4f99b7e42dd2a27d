Imports System.Data
Imports System.Text
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports MelriTec.Common

Partial Class Aspx_1_User_Orders
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Order business object used in Main for the row count and the filter text.
    ''' </summary>
    Dim Bll_Orders As New MelriTec.BLL.MelriTec_Orders
    Dim Model_Orders As New MelriTec.Model.MelriTec_Orders

    ''' <summary>
    ''' User business object used per row to turn the order's uid into a user name; Model_User is
    ''' replaced on each row that finds a user.
    ''' </summary>
    Private Bll_User As New MelriTec.BLL.MelriTec_users
    Private Model_User As New MelriTec.Model.MelriTec_users

    Dim config As New Config  '引用shoppingconfig.ini中的参数设置

    Public ImgPath As String = config.ImgPath() '图片访路径
    Public ShopPath As String = config.ShopPath '商城访问路径

    ''' <summary>
    ''' Text put before both price columns; it is not HTML-encoded.
    ''' </summary>
    Private Currency As String = config.Currency
    ''' <summary>
    ''' Table name handed to PageController.
    ''' </summary>
    Dim tbl As String = "MelriTec_Orders"
    ''' <summary>
    ''' Joined to ShopPath to form the pager's home link.
    ''' </summary>
    Dim localurl As String = "User_Orders.aspx"

    Dim PageNow As Integer = 1
    Const PageSize = 10
    ''' <summary>
    ''' Selects which order list Main shows; it comes from the "Sty" query value.
    ''' </summary>
    Dim _Sty As Integer = 1


    ''' <summary>
    ''' Runs on every request. PubLib.IsUser is called before anything else. The query-string values
    ''' are then re-read on each request, but the list is built only on the first request, not on
    ''' postbacks.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim LibValue As PubLib = New PubLib
        LibValue.IsUser()


        PageNow = GSRequest.GetInt("PageNow", 1)
        _Sty = GSRequest.GetInt("Sty", 1)
        ' Only 0 to 5 match a case in Main; any other value falls back to 1.
        If _Sty < 0 Or _Sty > 5 Then _Sty = 1
        If Not IsPostBack Then

            Main()

        End If
    End Sub

    Private Sub Main()
        Dim strwhere As New StringBuilder

        ' Each case sets the heading and a filter clause with no trailing "and". This lets the uid
        ' condition below be appended with a leading " and ". Every case but 5 also requires a
        ' non-empty orders value.
        Select Case _Sty
            Case 0
                Lit_title.Text = "到货未确认订单"
                strwhere.Append(" orders<>'' and issend=1 and ispay>0 and deleted=0 ")  '已发货还未到货
            Case 1
                Lit_title.Text = "待付款订单"
                strwhere.Append(" orders<>'' and ispay=0 and deleted=0 ")  '未付款
            Case 2
                Lit_title.Text = "待发货订单"
                strwhere.Append(" orders<>'' and issend=0 and deleted=0 ")  '未发货
            Case 3
                Lit_title.Text = "已完成订单"
                strwhere.Append(" orders<>'' and issend=2 and ispay=2 and deleted=0 ")  '已完成订单
            Case 4
                Lit_title.Text = "所有订单列表"
                strwhere.Append(" orders<>'' and deleted=0 ")  '所有订单
            Case 5
                Lit_title.Text = "作废订单列表"
                strwhere.Append(" deleted=1")  '所有已作废订单
        End Select

        ' Limits every list to the uid from config, so a user sees only their own orders.
        strwhere.Append(" and uid=" & config.Uid)

        ' The whole filtered set is fetched only to count rows. PageController then fetches just
        ' the current page with the same filter.
        Dim Dt_list As DataSet = Bll_Orders.GetList(strwhere.ToString)  '在这里只为取listcount
        Dim listcount = Dt_list.Tables(0).Rows.Count

        If listcount > 0 Then
            Dim dlst As New PageController
            dlst.pagesize = PageSize
            dlst.tblname = tbl
            dlst.pagenow = PageNow
            dlst.wheresql = strwhere.ToString
            dlst.tlfname = "id"
            dlst.order_str = " id desc"
            dlst.PageBindRep(Repeater1)
            PageEnd1.homepage = ShopPath & localurl
            PageEnd1.num = listcount
            PageEnd1.pagenow = PageNow
            ' Ceiling division. For example, 25 rows give (24 \ 10) + 1 = 3 pages, and 10 rows
            ' give 1.
            PageEnd1.pagenum = ((listcount - 1) \ PageSize) + 1
            ' Carries the current list type into the pager's links, so paging keeps the same
            ' filter.
            PageEnd1.wherestr = "sty=" & _Sty
            PageEnd1.sys = 1
            Repeater1.Dispose()
        Else
            ' Spans 8 columns to fill the row width when the filter matches nothing.
            noinfo.Text = "<tr><td colspan='8'>没有找到信息！</td></tr>"
        End If

    End Sub

    ''' <summary>
    ''' Builds nothing, so it always returns an empty string.
    ''' </summary>
    Public Function JSload() As String
        Dim jsstr As New StringBuilder
        Return jsstr.ToString
    End Function

    ''' <summary>
    ''' Writes one table row per order into the item's "myItem" Literal. Order number, time and
    ''' prices are HTML-encoded.
    ''' </summary>
    Protected Sub Repeater1_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.RepeaterItemEventArgs) Handles Repeater1.ItemDataBound
        Dim iRow As Literal = e.Item.FindControl("myItem")

        Dim strHTML As New StringBuilder
        Dim _id As String = DataBinder.Eval(e.Item.DataItem, "id", "")
        Dim _orders As String = DataBinder.Eval(e.Item.DataItem, "orders", "")
        Dim _addtime As String = DataBinder.Eval(e.Item.DataItem, "dateandtime", "")
        ' Read without a format argument and converted to Integer, so these columns must hold
        ' numeric values.
        Dim _uid As Integer = DataBinder.Eval(e.Item.DataItem, "uid")
        Dim _sumprice As String = DataBinder.Eval(e.Item.DataItem, "sumprice", "")
        Dim _Actualprice As String = DataBinder.Eval(e.Item.DataItem, "Actualprice", "")
        Dim _issend As Integer = DataBinder.Eval(e.Item.DataItem, "issend")
        Dim _ispay As Integer = DataBinder.Eval(e.Item.DataItem, "ispay")


        ' The "tr_" plus id row id gives client script a way to find this row.
        strHTML.Append("<tr id=""tr_" & _id & """>")
        ' Clicking any data cell opens Orders_info.aspx for this order id in a 700-wide window
        ' through showWin.
        strHTML.Append("<td onclick=""javascript:showWin('url','" & ShopPath & "window/Orders_info.aspx',{id:" & _id & "},700);"" onmouseleave=""this.bgColor='#ffffff'"" onmouseenter=""this.bgColor='#f5f5f5'"" bgColor=#ffffff style=""cursor: hand"">" & Server.HtmlEncode(_orders) & "</td>")
        strHTML.Append("<td onclick=""javascript:showWin('url','" & ShopPath & "window/Orders_info.aspx',{id:" & _id & "},700);"" onmouseleave=""this.bgColor='#ffffff'"" onmouseenter=""this.bgColor='#f5f5f5'"" bgColor=#ffffff style=""cursor: hand"">" & Server.HtmlEncode(_addtime) & "</td>")
        strHTML.Append("<td onclick=""javascript:showWin('url','" & ShopPath & "window/Orders_info.aspx',{id:" & _id & "},700);"" class=""red"" onmouseleave=""this.bgColor='#ffffff'"" onmouseenter=""this.bgColor='#f5f5f5'"" bgColor=#ffffff style=""cursor: hand"">")
        ' Falls back to fixed text when the uid has no user record.
        If Bll_User.Exists(_uid) Then
            Model_User = Bll_User.GetModel(_uid)
            strHTML.Append(Server.HtmlEncode(Model_User.userName))
        Else
            strHTML.Append("不存在")
        End If
        strHTML.Append("</td>")
        strHTML.Append("<td onclick=""javascript:showWin('url','" & ShopPath & "window/Orders_info.aspx',{id:" & _id & "},700);"" onmouseleave=""this.bgColor='#ffffff'"" onmouseenter=""this.bgColor='#f5f5f5'"" bgColor=#ffffff style=""cursor: hand"">" & Currency & " " & Server.HtmlEncode(_sumprice) & "</td>")
        strHTML.Append("<td onclick=""javascript:showWin('url','" & ShopPath & "window/Orders_info.aspx',{id:" & _id & "},700);"" onmouseleave=""this.bgColor='#ffffff'"" onmouseenter=""this.bgColor='#f5f5f5'"" bgColor=#ffffff style=""cursor: hand"">" & Currency & " " & Server.HtmlEncode(_Actualprice) & "</td>")
        strHTML.Append("<td onclick=""javascript:showWin('url','" & ShopPath & "window/Orders_info.aspx',{id:" & _id & "},700);"" onmouseleave=""this.bgColor='#ffffff'"" onmouseenter=""this.bgColor='#f5f5f5'"" bgColor=#ffffff style=""cursor: hand"">")
        ' Only 0, 1 and 2 have labels; any other value leaves the cell empty.
        Select Case _ispay
            Case 0
                strHTML.Append("未付款")
            Case 1
                strHTML.Append("已付款")
            Case 2
                strHTML.Append("已到账")
        End Select
        strHTML.Append("</td>")
        strHTML.Append("<td onclick=""javascript:showWin('url','" & ShopPath & "window/Orders_info.aspx',{id:" & _id & "},700);"" onmouseleave=""this.bgColor='#ffffff'"" onmouseenter=""this.bgColor='#f5f5f5'"" bgColor=#ffffff style=""cursor: hand"">")
        Select Case _issend
            Case 0
                strHTML.Append("未发货")
            Case 1
                strHTML.Append("已发货")
            Case 2
                strHTML.Append("已到货")
        End Select
        strHTML.Append("</td>")
        ' The action cell depends on the list type. List 5 offers only delete, calling del_orders.
        ' Every other list offers an edit link that passes sty and id. The void action,
        ' orders_del, appears only while issend is 0. Both script actions ask for confirmation
        ' first.
        Select Case _Sty
            Case 5 '删除
                strHTML.Append("<td colspan=""5""><a href=""javascript:"" onclick=""javascript:if (confirm('确实要删除吗？')==true){del_orders(" & _id & ");}else{return false}"">删除</a></td>")

            Case Else
                strHTML.Append("<td colspan=""5""><a href=""User_Orders_Add.aspx?sty=" & _Sty & "&id=" & _id & """>修改</a> ")
                If _issend = 0 Then
                    strHTML.Append("<a href=""javascript:"" onclick=""javascript:if (confirm('确实要做废吗？')==true){orders_del(" & _id & ");}else{return false}"">做废</a>")
                End If
                strHTML.Append("</td>")
        End Select

        strHTML.Append("</tr>")


        ' Replaces the Literal's text with the finished row.
        iRow.Text = strHTML.ToString
    End Sub


End Class
