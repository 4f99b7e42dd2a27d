' Lists guestbook messages for an admin page, ten per page, newest first. Page_Load calls IsAdmin,
' reads the page number from the request, and builds the list only on the first request, not on
' postbacks. main counts every message, has a PageController bind the current page into Repeater1,
' and sets up the PageEnd1 pager from the same count. Repeater1_ItemDataBound turns each message
' into two table rows: a clickable summary row and a hidden reply row that the click shows or
' hides.
Imports MelriTec.Common
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Text

Partial Class Aspx_1_Get_Message
    Inherits System.Web.UI.Page

    Dim Bll_Message As New MelriTec.BLL.MelriTec_Guestbook
    Dim Model_Message As New MelriTec.Model.MelriTec_Guestbook

    Dim Bll_Pro As New MelriTec.BLL.MelriTec_Product
    Dim Model_Pro As New MelriTec.Model.MelriTec_Product

    Dim config As New Config

    Public ImgPath As String = config.ImgPath
    Public ShopPath As String = config.ShopPath

    Dim tbl As String = "MelriTec_Guestbook"
    Dim localurl As String = "Get_Message.aspx"

    Private PageNow As Integer = 1
    Private Const PageSize As Integer = 10

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim com_Lib As New PubLib
        com_Lib.IsAdmin()
        ' The page number is read on every request, with 1 passed as the default.
        PageNow = GSRequest.GetInt("PageNow", 1)
        If Not IsPostBack Then
            main()
        End If
    End Sub

    Private Sub main()

        Dim where_str As New StringBuilder
        where_str.Append(" 1=1")

        ' The whole list is loaded here so that its row count can decide between the table and the
        ' empty message, and can feed the pager.
        Dim ds As DataSet = Bll_Message.GetList(where_str.ToString().Replace("''", "'"))
        Dim num As Integer = ds.Tables(0).Rows.Count

        If num > 0 Then

            ''绑定到控件上
            Dim pagectrl As New PageController
            pagectrl.pagesize = PageSize
            pagectrl.tblname = tbl
            pagectrl.pagenow = PageNow
            pagectrl.wheresql = where_str.ToString
            pagectrl.tlfname = "id"
            ' Sorting by descending id puts the newest messages first.
            pagectrl.order_str = " id desc"
            pagectrl.PageBindRep(Repeater1) '绑定Repeater

            ''分页
            PageEnd1.homepage = ShopPath & localurl
            PageEnd1.num = num
            PageEnd1.pagenow = PageNow
            ' Integer division rounds the page count up: 25 rows give 24 \ 10 + 1 = 3 pages, 10
            ' rows give 1 page and 11 rows give 2 pages.
            PageEnd1.pagenum = (num - 1) \ PageSize + 1
            PageEnd1.wherestr = ""
            PageEnd1.sys = 1
            Repeater1.Dispose()
        Else
            ' The colspan of 8 matches the eight columns of a message row.
            noinfo.Text = "<tr><td colspan='8'>没有找到信息！</td></tr>"
        End If

    End Sub

    Function JSload() As String
        Dim js As New StringBuilder

        Return js.ToString
    End Function

    Protected Sub Repeater1_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.RepeaterItemEventArgs) Handles Repeater1.ItemDataBound
        Dim myItem As Literal = DirectCast(e.Item.FindControl("myItem"), Literal)

        Dim body As New StringBuilder

        Dim id As String = DataBinder.Eval(e.Item.DataItem, "id", "")
        Dim title As String = DataBinder.Eval(e.Item.DataItem, "title", "")
        Dim nickname As String = DataBinder.Eval(e.Item.DataItem, "nickname", "")
        ' proid is converted straight to Integer, so the column must hold a number.
        Dim proid As Integer = DataBinder.Eval(e.Item.DataItem, "proid")
        Dim dateandtime As String = DataBinder.Eval(e.Item.DataItem, "dateandtime", "")
        Dim Re_Content As String = DataBinder.Eval(e.Item.DataItem, "Re_Content", "")

        ' The tr_ id pairs with the tr_re_ reply row below, and each summary cell's onclick uses
        ' jQuery to toggle that reply row.
        body.Append("<tr id='tr_" & id & "'>")

        ' Exists is checked before GetModel, so a message whose product has been removed shows red
        ' "no longer exists" text.
        If Bll_Pro.Exists(proid) = True Then
            Model_Pro = Bll_Pro.GetModel(proid)
            body.Append("<td onclick=""javascript:$('#tr_re_" & id & "').toggle();"" onmouseleave=""this.bgColor='#ffffff'"" onmouseenter=""this.bgColor='#f5f5f5'"" bgColor=#ffffff style=""cursor: hand"">" & Model_Pro.name & "(" & Model_Pro.ProNo & ")</td>")
        Else
            body.Append("<td onclick=""javascript:$('#tr_re_" & id & "').toggle();"" onmouseleave=""this.bgColor='#ffffff'"" onmouseenter=""this.bgColor='#f5f5f5'"" bgColor=#ffffff style=""cursor: hand""><font color=""red"">已不存在</font></td>")
        End If

        body.Append("<td onclick=""javascript:$('#tr_re_" & id & "').toggle();"" onmouseleave=""this.bgColor='#ffffff'"" onmouseenter=""this.bgColor='#f5f5f5'"" bgColor=#ffffff style=""cursor: hand"">" & Server.HtmlEncode(nickname) & "</td>")

        body.Append("<td onclick=""javascript:$('#tr_re_" & id & "').toggle();"" onmouseleave=""this.bgColor='#ffffff'"" onmouseenter=""this.bgColor='#f5f5f5'"" bgColor=#ffffff style=""cursor: hand"">" & Server.HtmlEncode(title) & "</td>")

        body.Append("<td onclick=""javascript:$('#tr_re_" & id & "').toggle();"" onmouseleave=""this.bgColor='#ffffff'"" onmouseenter=""this.bgColor='#f5f5f5'"" bgColor=#ffffff style=""cursor: hand"">" & dateandtime & "</td>")

        ' A reply made only of spaces counts as unreplied.
        If Re_Content.Trim <> "" Then
            body.Append("<td>已回复</td>")
        Else
            body.Append("<td><font color='red'>未回复</font></td>")
        End If

        ' Reply opens the edit page for this id, and Delete calls message_del only after the user
        ' confirms.
        body.Append("<td colspan=""3""><a href=""Get_Message_Add.aspx?id=" & id & """>回复</a> <a href=""javascript:"" onclick=""javascript:if (confirm('确实要删除吗？')==true){message_del(" & id & ");}else{return false}"">删除</a></td>")
        body.Append("</tr>")

        ' Four data cells, one status cell and the three-column action cell add up to the 8
        ' columns spanned here.
        body.Append("<tr id='tr_re_" & id & "' style='display:none;'><td colspan=""8""><p  align=""left"">")
        If Re_Content.Trim <> "" Then
            body.Append("&nbsp;回复：" & Re_Content)
        End If
        body.Append("</p></td></tr>")

        myItem.Text = body.ToString
    End Sub

End Class
