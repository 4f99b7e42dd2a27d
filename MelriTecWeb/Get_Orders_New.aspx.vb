' Lists orders for the back office one page at a time, filtered by the Sty query value. Page_Load
' reads PageNow and Sty into fields. On the first request only, main builds a WHERE fragment from
' Sty, counts the matching rows through the orders BLL, and passes the same fragment to
' PageController to bind one page of Repeater1 before setting up the PageEnd1 pager. Each bound
' row then raises Repeater1_ItemDataBound, which writes a whole HTML table row, including the
' buyer's name and the action links chosen by the same _Sty value.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Text
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports MelriTec.BLL
Imports MelriTec.Common
Imports MelriTec.Model

Partial Class Aspx_1_Get_Orders_New
    Inherits System.Web.UI.Page
    '实例化类
    Dim Bll_Orders As New BLL.MelriTec_Orders
    Dim Model_Orders As New Model.MelriTec_Orders
    Dim Bll_User As New BLL.MelriTec_users
    Dim Model_User As New Model.MelriTec_users
    Dim config As New Config

    Public ImgPath As String = config.ImgPath
    Public ShopPath As String = config.ShopPath
    Dim Currency As String = config.Currency
    Dim tbl As String = "MelriTec_Orders"
    ''' <summary>
    ''' Joined to ShopPath to form the pager's base address, so it has to name this page.
    ''' </summary>
    Dim localurl As String = "Get_Orders_New.aspx"

    Dim PageNow As Integer = 1 '页码
    ''' <summary>
    ''' Used both as the PageController page size and in the page-count arithmetic in main, so the
    ''' two always agree.
    ''' </summary>
    Const PageSize As Integer = 10
    ' 这一页要显示多少条
    Dim _Sty As Integer = 0
    '变量
#Region "Page_Load"
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim M_Lib As New PubLib
        M_Lib.IsAdmin()
        '检查是否登陆
        PageNow = MelriTec.Common.GSRequest.GetInt("PageNow", 1)
        ' A missing Sty reads as 0, the pending list; a value outside 0 to 5 matches no Case in
        ' main, leaving the title unset and the filter string empty.
        _Sty = MelriTec.Common.GSRequest.GetInt("Sty", 0)
        If Not IsPostBack Then
            main()

        End If
    End Sub
#End Region

#Region "main"
    Private Sub main()
        Dim strTemp As New StringBuilder
        ' Each case pairs a heading with a WHERE fragment over the issend and ispay flags, whose
        ' values 0, 1 and 2 are the states spelled out in Repeater1_ItemDataBound; only case 5
        ' drops the orders<>'' test.
        Select Case _Sty
            Case 0
                Lit_title.Text = "待处理订单"
                strTemp.Append(" orders<>'' and issend=0 and ispay=0 and deleted=0 ")
            Case 1
                Lit_title.Text = "待付款订单"
                strTemp.Append(" orders<>'' and ispay=0 and deleted=0 ")
            Case 2
                Lit_title.Text = "待发货订单"
                strTemp.Append(" orders<>'' and issend=0 and deleted=0 ")
            Case 3
                Lit_title.Text = "已完成订单"
                strTemp.Append(" orders<>'' and issend=2 and ispay=2 and deleted=0 ")
            Case 4
                Lit_title.Text = "所有订单列表"
                strTemp.Append(" orders<>'' and deleted=0 ")
            Case 5
                Lit_title.Text = "作废订单列表"
                strTemp.Append(" deleted=1")
        End Select
        Dim DS As DataSet
        ' The full matching list is fetched only to count its rows; the displayed page itself is
        ' loaded by PageController.
        DS = Bll_Orders.GetList(strTemp.ToString())
        Dim recordCount As Integer = DS.Tables(0).Rows.Count
        '总记录数 
        If recordCount > 0 Then
            Dim pagination As PageController = New PageController '创建分页实体
            pagination.pagesize = PageSize
            pagination.tblname = tbl
            pagination.pagenow = PageNow
            ' The same fragment as the count query, so the pager's totals and the bound page
            ' describe the same rows.
            pagination.wheresql = strTemp.ToString
            pagination.tlfname = "id" '主键，主要是决定下面的排序。

            pagination.order_str = " id desc" '排序

            pagination.PageBindRep(Me.Repeater1)
            PageEnd1.homepage = ShopPath & localurl
            PageEnd1.num = recordCount
            PageEnd1.pagenow = PageNow
            ' Ceiling division: 25 records give (25 - 1) \ 10 + 1 = 3 pages, and 20 records give
            ' 19 \ 10 + 1 = 2.
            PageEnd1.pagenum = (recordCount - 1) \ PageSize + 1
            ' Carried into the pager's links so that moving between pages keeps the current list
            ' type.
            PageEnd1.wherestr = "sty=" & _Sty
            PageEnd1.sys = 1
            Repeater1.Dispose()
        Else
            ' The colspan of 8 matches the seven data cells plus the action cell of each row.
            noinfo.Text = "<tr><td colspan='8'>没有找到信息！</td></tr>"
        End If
    End Sub
#End Region

#Region "JS"
    Function JSload() As String
        Dim strTemp As New StringBuilder

        Return strTemp.ToString
    End Function
#End Region

#Region "Repeater1_ItemDataBound"

    Protected Sub Repeater1_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.RepeaterItemEventArgs) Handles Repeater1.ItemDataBound
        ' Each item renders through its myItem Literal as raw HTML, so every cell is assembled
        ' here as markup.
        Dim myItem As Literal = CType(e.Item.FindControl("myItem"), Literal)
        Dim sb As New StringBuilder 'stringbuilder
        '获取各值

        Dim id As String = DataBinder.Eval(e.Item.DataItem, "id", "") '获取id字段
        Dim Orders As String = DataBinder.Eval(e.Item.DataItem, "orders", "")
        Dim dateandtime As String = DataBinder.Eval(e.Item.DataItem, "dateandtime", "")
        Dim uid As Integer = DataBinder.Eval(e.Item.DataItem, "uid")
        Dim sumprice As String = DataBinder.Eval(e.Item.DataItem, "sumprice", "")
        Dim Actualprice As String = DataBinder.Eval(e.Item.DataItem, "Actualprice", "")
        Dim issend As Integer = DataBinder.Eval(e.Item.DataItem, "issend")
        Dim ispay As Integer = DataBinder.Eval(e.Item.DataItem, "ispay")

        sb.Append("<tr id=""tr_" & id & """>")

        '内容
        sb.Append("<td onclick=""javascript:showWin('url','" & ShopPath & "window/Orders_info.aspx',{id:" & id & "},700);"" onmouseleave=""this.bgColor='#ffffff'"" onmouseenter=""this.bgColor='#f5f5f5'"" bgColor=#ffffff style=""cursor: hand"">" & Server.HtmlEncode(Orders) & "</td>")
        ' Every data cell opens the same order detail window for this id, so a click anywhere on
        ' the row shows the order.
        sb.Append("<td onclick=""javascript:showWin('url','" & ShopPath & "window/Orders_info.aspx',{id:" & id & "},700);"" onmouseleave=""this.bgColor='#ffffff'"" onmouseenter=""this.bgColor='#f5f5f5'"" bgColor=#ffffff style=""cursor: hand"">" & Server.HtmlEncode(dateandtime) & "</td>")
        sb.Append("<td onclick=""javascript:showWin('url','" & ShopPath & "window/Orders_info.aspx',{id:" & id & "},700);"" class=""red"" onmouseleave=""this.bgColor='#ffffff'"" onmouseenter=""this.bgColor='#f5f5f5'"" bgColor=#ffffff style=""cursor: hand"">")
        ' A uid with no matching user shows the guest label instead of a name.
        If Bll_User.Exists(uid) Then
            Model_User = Bll_User.GetModel(uid)
            sb.Append("" & Server.HtmlEncode(Model_User.userName) & "")
        Else
            sb.Append("游客")
        End If
        sb.Append("</td>")
        sb.Append("<td onclick=""javascript:showWin('url','" & ShopPath & "window/Orders_info.aspx',{id:" & id & "},700);"" onmouseleave=""this.bgColor='#ffffff'"" onmouseenter=""this.bgColor='#f5f5f5'"" bgColor=#ffffff style=""cursor: hand"">" & Currency & " " & Server.HtmlEncode(sumprice) & "</td>")
        sb.Append("<td onclick=""javascript:showWin('url','" & ShopPath & "window/Orders_info.aspx',{id:" & id & "},700);"" onmouseleave=""this.bgColor='#ffffff'"" onmouseenter=""this.bgColor='#f5f5f5'"" bgColor=#ffffff style=""cursor: hand"">" & Currency & " " & Server.HtmlEncode(Actualprice) & "</td>")
        sb.Append("<td onclick=""javascript:showWin('url','" & ShopPath & "window/Orders_info.aspx',{id:" & id & "},700);"" onmouseleave=""this.bgColor='#ffffff'"" onmouseenter=""this.bgColor='#f5f5f5'"" bgColor=#ffffff style=""cursor: hand"">")
        ' A payment flag outside 0 to 2 leaves this cell empty; the shipping flag below behaves
        ' the same way.
        Select Case ispay

            Case 0
                sb.Append("未付款")
            Case 1
                sb.Append("已付款")
            Case 2
                sb.Append("已到账")

        End Select
        sb.Append("</td>")
        sb.Append("<td onclick=""javascript:showWin('url','" & ShopPath & "window/Orders_info.aspx',{id:" & id & "},700);"" onmouseleave=""this.bgColor='#ffffff'"" onmouseenter=""this.bgColor='#f5f5f5'"" bgColor=#ffffff style=""cursor: hand"">")
        Select Case issend

            Case 0
                sb.Append("未发货")
            Case 1
                sb.Append("已发货")
            Case 2
                sb.Append("已到货")
        End Select
        sb.Append("</td>")
        ' The voided list offers restore and delete, and every other list offers an edit link to
        ' Get_Orders_Add.aspx carrying sty and id plus a void action; each script action waits for
        ' a confirm.
        Select Case _Sty
            Case 5
                sb.Append("<td colspan=""5""><a href=""javascript:"" onclick=""javascript:if (confirm('确实要还原吗？')==true){orders_back(" & id & ");}else{return false}"">还原</a> <a href=""javascript:"" onclick=""javascript:if (confirm('确实要删除吗？')==true){del_orders(" & id & ");}else{return false}"">删除</a></td>")
            Case Else
                sb.Append("<td colspan=""5""><a href=""Get_Orders_Add.aspx?sty=" & _Sty & "&id=" & id & """>修改</a> <a href=""javascript:"" onclick=""javascript:if (confirm('确实要做废吗？')==true){orders_del(" & id & ");}else{return false}"">做废</a></td>")
        End Select


        sb.Append("</tr>")
        myItem.Text = sb.ToString

    End Sub
#End Region
End Class
