' Lists user accounts for an admin in a paged Repeater. Page_Load runs PubLib's admin check and
' reads the page number. On the first request, main counts users, passes table, filter, key and
' order to PageController to bind Repeater1, and sets up the PageEnd1 pager. For each bound row,
' Repeater1_ItemDataBound builds the row's HTML, including a role dropdown from adminqx. When no
' users exist, one notice row is shown instead.
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports MelriTec.BLL
Imports MelriTec.Common
Imports System.Text
Imports System.Web.UI
Partial Class Aspx_1_Get_Users
    Inherits System.Web.UI.Page
    Dim Bll_Users As New BLL.MelriTec_users
    Dim Model_Users As New Model.MelriTec_users
    Dim config As New Config
    Public ImgPath As String = config.ImgPath
    Public ShopPath As String = config.ShopPath
    '分页需定义区
    Dim tbl As String = "MelriTec_Users"
    Dim localurl As String = "Get_Users.aspx" '默认第一页的地址，后面页为P_页码，地址为基地址，如/index/
    Dim PageNow As Integer = 1
    Const PageSize = 10 '每页数量
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim pub As New PubLib
        pub.IsAdmin()
        ' Read on every request, postbacks included, with 1 passed as the default.
        PageNow = GSRequest.GetInt("PageNow", 1)
        If IsPostBack = False Then
            main()
        End If
    End Sub
    Private Sub main()
        Dim strWhere As New Text.StringBuilder
        ' The always-true " 1=1" gives a where clause that both GetList and PageController accept.
        strWhere.Append(" 1=1")
        Dim ds As DataSet = Bll_Users.GetList(strWhere.ToString.Replace("''", "'"))
        ' The count comes from the full unpaged list and feeds only the empty check and the pager.
        Dim totalCount As Integer = ds.Tables(0).Rows.Count

        If totalCount > 0 Then
            '/绑定到重复器/
            Dim pagec As New PageController
            pagec.pagesize = PageSize '每页数量
            pagec.tblname = tbl '数据表
            pagec.pagenow = PageNow '当前页码
            pagec.wheresql = strWhere.ToString '查询语句
            pagec.tlfname = "id" '主键字段
            pagec.order_str = " id desc" '排序字段
            pagec.PageBindRep(Repeater1)
            '////新模板分页///
            PageEnd1.homepage = ShopPath & localurl '地址为基地址，如/index/
            PageEnd1.num = totalCount
            PageEnd1.pagenow = PageNow
            ' Ceiling division: 25 users at PageSize 10 gives (24 \ 10) + 1 = 3 pages, while
            ' exactly 20 gives 19 \ 10 + 1 = 2.
            PageEnd1.pagenum = (totalCount - 1) \ PageSize + 1
            PageEnd1.wherestr = ""
            PageEnd1.sys = 1
            Repeater1.Dispose()
        Else
            ' colspan 8 matches the eight cells each row gets in Repeater1_ItemDataBound.
            noinfo.Text = "<tr><td colspan='8'>没有找到信息！</td></tr>"
        End If
    End Sub
    Public Function JSload() As String
        Dim sb As New Text.StringBuilder()

        Return sb.ToString
    End Function


    Protected Sub Repeater1_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.RepeaterItemEventArgs) Handles Repeater1.ItemDataBound
        ' The item template's "myItem" Literal receives the whole row's markup.
        Dim litem As Literal = e.Item.FindControl("myItem") '用来传
        Dim sb As New StringBuilder '生成HTML字符串
        ' id goes into the row's element id and into the script calls to showWin, pwd and
        ' users_del.
        Dim id As String = DataBinder.Eval(e.Item.DataItem, "id", "")
        Dim username As String = Server.HtmlEncode(DataBinder.Eval(e.Item.DataItem, "username", ""))
        Dim nickname As String = Server.HtmlEncode(DataBinder.Eval(e.Item.DataItem, "nickname", ""))
        Dim ordersnums As String = Server.HtmlEncode(DataBinder.Eval(e.Item.DataItem, "ordersnums", ""))
        Dim email As String = DataBinder.Eval(e.Item.DataItem, "email", "")
        Dim address As String = Server.HtmlEncode(DataBinder.Eval(e.Item.DataItem, "address", ""))
        Dim tel As String = Server.HtmlEncode(DataBinder.Eval(e.Item.DataItem, "tel", ""))
        Dim sex As String = Server.HtmlEncode(DataBinder.Eval(e.Item.DataItem, "sex", ""))
        Dim adminid As Integer = DataBinder.Eval(e.Item.DataItem, "adminid")
        sb.Append("<tr id=""tr_" & id & """>")
        ' Each of the six data cells opens Users_info.aspx through showWin with the user id and
        ' 700, and changes background on hover.
        sb.Append("<td onclick=""javascript:showWin('url','" & ShopPath & "window/Users_info.aspx',{id:" & id & "},700);"" onmouseleave=""this.bgColor='#ffffff'"" onmouseenter=""this.bgColor='#f5f5f5'"" bgColor=#ffffff style=""cursor: hand"">" & username & "</td>")
        sb.Append("<td onclick=""javascript:showWin('url','" & ShopPath & "window/Users_info.aspx',{id:" & id & "},700);"" onmouseleave=""this.bgColor='#ffffff'"" onmouseenter=""this.bgColor='#f5f5f5'"" bgColor=#ffffff style=""cursor: hand"">" & nickname & "</td>")
        sb.Append("<td onclick=""javascript:showWin('url','" & ShopPath & "window/Users_info.aspx',{id:" & id & "},700);"" onmouseleave=""this.bgColor='#ffffff'"" onmouseenter=""this.bgColor='#f5f5f5'"" bgColor=#ffffff style=""cursor: hand"">" & sex & "</td>")
        sb.Append("<td onclick=""javascript:showWin('url','" & ShopPath & "window/Users_info.aspx',{id:" & id & "},700);"" onmouseleave=""this.bgColor='#ffffff'"" onmouseenter=""this.bgColor='#f5f5f5'"" bgColor=#ffffff style=""cursor: hand"">" & ordersnums & "</td>")
        sb.Append("<td onclick=""javascript:showWin('url','" & ShopPath & "window/Users_info.aspx',{id:" & id & "},700);"" onmouseleave=""this.bgColor='#ffffff'"" onmouseenter=""this.bgColor='#f5f5f5'"" bgColor=#ffffff style=""cursor: hand"">" & address & "</td>")
        sb.Append("<td onclick=""javascript:showWin('url','" & ShopPath & "window/Users_info.aspx',{id:" & id & "},700);"" onmouseleave=""this.bgColor='#ffffff'"" onmouseenter=""this.bgColor='#f5f5f5'"" bgColor=#ffffff style=""cursor: hand"">" & tel & "</td>")
        ' After confirmation, calls the page's pwd script with the id; the prompt says the
        ' password becomes 123456.
        sb.Append("<td><a href=""javascript:"" onclick=""javascript:if (confirm('确实要将密码重置为123456吗？')==true){pwd(" & id & ");}else{return false}"">重置密码</a></td>")
        sb.Append("<td width=""120px"">")
        sb.Append(adminqx(id, adminid))
        ' The prompt warns that the user's orders are deleted too before calling users_del.
        sb.Append(" <a href=""javascript:"" onclick=""javascript:if (confirm('删除此用户将同时删除其下所有订单，确实要删除吗？')==true){users_del(" & id & ");}else{return false}"">删除</a></td>")
        sb.Append("</tr>")
        litem.Text = sb.ToString
    End Sub
    ''' <summary>
    ''' The select id admin_&lt;uid&gt; lets change_admin read the new value with jQuery, and it is
    ''' disabled for the row whose uid equals config.Uid. Options are -1 frozen, 0 administrator and
    ''' 10 ordinary member, and the one equal to adminid is marked selected; any other adminid marks
    ''' none, so the browser shows the first.
    ''' </summary>
    Private Function adminqx(ByVal uid As Integer, ByVal adminid As Integer) As String
        Dim sb As New StringBuilder '生成HTML字符串
        If config.Uid = uid Then
            sb.Append("<select name=""admin_" & uid & """ disabled id=""admin_" & uid & """ onchange=""javascript:change_admin(" & uid & ",$('#admin_" & uid & "').val())"">")
        Else
            sb.Append("<select name=""admin_" & uid & """ id=""admin_" & uid & """ onchange=""javascript:change_admin(" & uid & ",$('#admin_" & uid & "').val())"">")
        End If

        If adminid = -1 Then
            sb.Append("<option value=""-1"" selected>已冻结</option>")
        Else
            sb.Append("<option value=""-1"">已冻结</option>")
        End If
        If adminid = 0 Then
            sb.Append("<option value=""0"" selected>管理员</option>")
        Else
            sb.Append("<option value=""0"">管理员</option>")
        End If

        If adminid = 10 Then
            sb.Append("<option value=""10"" selected>普通会员</option>")
        Else
            sb.Append("<option value=""10"">普通会员</option>")
        End If
        sb.Append("</select>")
        Return sb.ToString
    End Function

End Class
