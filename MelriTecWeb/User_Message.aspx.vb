Imports System.Data
Imports System.Text
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Class Aspx_1_User_Message
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Bll_Message is used only to count the signed-in user's messages; the rows shown on the page
    ''' are fetched by PageController from the table named in tbl.
    ''' </summary>
    Dim Bll_Message As New MelriTec.BLL.MelriTec_Guestbook
    Dim Model_Message As New MelriTec.Model.MelriTec_Guestbook

    ''' <summary>
    ''' Bll_Pro is queried once for each bound row in Repeater1_ItemDataBound to name that message's
    ''' product, and Model_Pro is overwritten on each such row.
    ''' </summary>
    Dim Bll_Pro As New MelriTec.BLL.MelriTec_Product
    Dim Model_Pro As New MelriTec.Model.MelriTec_Product

    Dim config As New Config
    Public ImgPath As String = config.ImgPath
    Public ShopPath As String = config.ShopPath

    ''' <summary>
    ''' tbl must name the table Bll_Message reads, because the row count and the paged rows come
    ''' from the same where clause run against two different readers.
    ''' </summary>
    Private tbl As String = "MelriTec_Guestbook"
    Private localurl As String = "User_Message.aspx"
    Dim PageNow As Integer = 1
    ''' <summary>
    ''' PageSize is shared by PageController and the page-count sum, so both agree on how many rows
    ''' make up a page.
    ''' </summary>
    Const PageSize As Integer = 10

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim pub As New PubLib
        pub.IsUser()

        '读取配置
        PageNow = Common.GSRequest.GetInt("PageNow", 1)
        ' Postbacks skip main, so the repeater is bound only on the first request.
        If IsPostBack Then Return Else main()
    End Sub

    Private Sub main()
        Dim wheresql As New StringBuilder

        ' uid<>-1 leaves out guest messages, which Add_Message stores with uid -1, and the uid
        ' clause keeps only the signed-in user's messages.
        wheresql.Append(" uid<>-1 and uid=" & config.Uid)

        '获取信息列表
        '信息实体
        Dim ds As DataSet = Bll_Message.GetList(wheresql.ToString().Replace("''", "'"))

        Dim count As Integer = ds.Tables(0).Rows.Count

        '显示信息
        If count > 0 Then
            Dim pagecontroller As New PageController
            pagecontroller.pagesize = PageSize
            pagecontroller.tblname = tbl
            pagecontroller.pagenow = PageNow
            pagecontroller.wheresql = wheresql.ToString()
            pagecontroller.tlfname = "id"
            pagecontroller.order_str = " id desc"
            ' PageBindRep fills Repeater1 with one page of rows, newest id first, raising
            ' ItemDataBound for each row.
            pagecontroller.PageBindRep(Repeater1)
            '设置页码
            PageEnd1.homepage = ShopPath & localurl
            PageEnd1.num = count
            PageEnd1.pagenow = PageNow
            ' The page count rounds up, for example 10 messages give (9 \ 10) + 1 = 1 page and 11
            ' give 2.
            PageEnd1.pagenum = (count - 1) \ PageSize + 1
            ' With an empty wherestr the pager links carry only the page number.
            PageEnd1.wherestr = ""
            PageEnd1.sys = 1
            Repeater1.Dispose()
        Else
            ' The empty-list row spans eight columns, matching the four cells plus the colspan-4
            ' status cell built for each message.
            noinfo.Text = "<tr><td colspan='8'>没有找到信息！</td></tr>"
        End If
    End Sub

    Public Function JSload() As String
        Dim str As New StringBuilder
        Return str.ToString()
    End Function

    Protected Sub Repeater1_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.RepeaterItemEventArgs) Handles Repeater1.ItemDataBound
        Dim myItem As Literal = CType(e.Item.FindControl("myItem"), Literal)
        Dim str As New StringBuilder

        Dim id As String = DataBinder.Eval(e.Item.DataItem, "id", "")
        Dim title As String = DataBinder.Eval(e.Item.DataItem, "title", "")
        Dim nickname As String = DataBinder.Eval(e.Item.DataItem, "nickname", "")
        Dim proid As Integer = DataBinder.Eval(e.Item.DataItem, "proid")
        Dim dateandtime As String = DataBinder.Eval(e.Item.DataItem, "dateandtime", "")
        Dim Re_Content As String = DataBinder.Eval(e.Item.DataItem, "Re_Content", "")

        ' Each message yields two rows: a summary row tr_<id> and a hidden reply row tr_re_<id>,
        ' and clicking any of the first four cells toggles the reply row through the $ toggle
        ' call.
        str.Append("<tr id='tr_" & id & "'>")

        ' Exists is checked first so that a message whose product has been removed shows the red
        ' 已不存在 cell instead of a name.
        If Bll_Pro.Exists(proid) Then
            Model_Pro = Bll_Pro.GetModel(proid)
            str.Append("<td onclick=""javascript:$('#tr_re_" & id & "').toggle();"" onmouseleave=""this.bgColor='#ffffff'"" onmouseenter=""this.bgColor='#f5f5f5'"" bgColor=#ffffff style=""cursor: hand"">" & Model_Pro.name & "(" & Model_Pro.ProNo & ")</td>")
        Else
            str.Append("<td onclick=""javascript:$('#tr_re_" & id & "').toggle();"" onmouseleave=""this.bgColor='#ffffff'"" onmouseenter=""this.bgColor='#f5f5f5'"" bgColor=#ffffff style=""cursor: hand""><font color=""red"">已不存在</font></td>")
        End If

        str.Append("<td onclick=""javascript:$('#tr_re_" & id & "').toggle();"" onmouseleave=""this.bgColor='#ffffff'"" onmouseenter=""this.bgColor='#f5f5f5'"" bgColor=#ffffff style=""cursor: hand"">" & HttpUtility.HtmlEncode(nickname) & "</td>")
        str.Append("<td onclick=""javascript:$('#tr_re_" & id & "').toggle();"" onmouseleave=""this.bgColor='#ffffff'"" onmouseenter=""this.bgColor='#f5f5f5'"" bgColor=#ffffff style=""cursor: hand"">" & HttpUtility.HtmlEncode(title) & "</td>")
        str.Append("<td onclick=""javascript:$('#tr_re_" & id & "').toggle();"" onmouseleave=""this.bgColor='#ffffff'"" onmouseenter=""this.bgColor='#f5f5f5'"" bgColor=#ffffff style=""cursor: hand"">" & dateandtime & "</td>")

        ' A reply that is only whitespace counts as no reply.
        If Re_Content.Trim() <> "" Then
            str.Append("<td colspan=""4"">已回复</td>")
        Else
            str.Append("<td colspan=""4""><font color='red'>未回复</font></td>")
        End If
        str.Append("</tr>")

        str.Append("<tr id='tr_re_" & id & "' style='display:none;'><td colspan=""8""><p align=""left"">")
        ' Without a reply the hidden row still exists but opens empty.
        If Re_Content.Trim() <> "" Then
            str.Append("&nbsp;回复：" & Re_Content)
        End If
        str.Append("</p></td></tr>")
        ' A Literal named myItem must be in the item template to receive this markup.
        myItem.Text = str.ToString()
    End Sub
End Class
