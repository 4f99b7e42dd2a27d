' Admin page that lists the payment-method records of the MelriTec_Pay table, ten per page, in a
' repeater. Page_Load checks admin rights and reads the requested page number, then calls main on
' the first load only. main loads every row just to get the total, lets PageController bind the
' current page to Repeater1 and fills the PageEnd1 footer. Repeater1_ItemDataBound then renders
' each bound row as HTML.
Imports System.Text
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports MelriTec.BLL
Imports MelriTec.Model
Imports MelriTec.Common

Public Class Aspx_1_Get_Pay
    Inherits System.Web.UI.Page

    Private Bll_Pay As New MelriTec.BLL.MelriTec_Pay
    Private Model_Pay As New MelriTec.Model.MelriTec_Pay

    Private config As New Config
    Public ImgPath As String = config.ImgPath()
    Public ShopPath As String = config.ShopPath

    Private tbl As String = "MelriTec_Pay"

    Private localurl As String = "Get_Pay.aspx"
    Private PageNow As Integer = 1
    Private Const PageSize As Integer = 10


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim [lib] As New PubLib()
        [lib].IsAdmin()

        ' Falls back to page 1 when the query value is absent or not a number.
        PageNow = GSRequest.GetInt("PageNow", 1)
        If Not IsPostBack Then
            main()
        End If
    End Sub

    Private Sub main()
        '查询数据
        Dim strWhere As New StringBuilder
        strWhere.Append(" 1=1")
        Dim dset As DataSet
        ' The whole row set is fetched only to count it; the Replace collapses doubled quotes and
        ' has no effect on " 1=1".
        dset = Bll_Pay.GetList(strWhere.ToString.Replace("''", "'"))
        Dim total As Integer = dset.Tables(0).Rows.Count()

        If total > 0 Then

            Dim pagecontroller As New PageController
            pagecontroller.pagesize = PageSize
            pagecontroller.tblname = tbl
            pagecontroller.pagenow = PageNow
            pagecontroller.wheresql = strWhere.ToString()
            pagecontroller.tlfname = "id"
            ' Rows are sorted by sort ascending, then newest id first.
            pagecontroller.order_str = " sort,id desc"


            pagecontroller.PageBindRep(Repeater1)

            '底部导航，传总数
            PageEnd1.homepage = ShopPath & localurl
            PageEnd1.num = total
            PageEnd1.pagenow = PageNow
            ' Integer ceiling: total 25 gives 24\10+1 = 3 pages, and total 10 gives 9\10+1 = 1.
            PageEnd1.pagenum = (total - 1) \ PageSize + 1
            PageEnd1.wherestr = ""
            PageEnd1.sys = 1
            Repeater1.Dispose()

        Else
            ' colspan 8 matches a data row's three cells plus the colspan-5 action cell.
            noinfo.Text = "<tr><td colspan='8'>没有找到信息！</td></tr>"
        End If


    End Sub


    Public Function JSload() As String
        Dim sb As StringBuilder = New StringBuilder

        Return sb.ToString
    End Function

    Protected Sub Repeater1_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.RepeaterItemEventArgs) Handles Repeater1.ItemDataBound
        Dim myItem As Literal = CType(e.Item.FindControl("myItem"), Literal)
        Dim sb As New StringBuilder


        Dim id As String = DataBinder.Eval(e.Item.DataItem, "id", "") '获取id
        Dim pay As String = DataBinder.Eval(e.Item.DataItem, "pay", "")
        Dim sort As String = DataBinder.Eval(e.Item.DataItem, "sort", "") '获取sort

        sb.Append("<tr id=""tr_" & id & """>")
        sb.Append("<td>" & id & "</td>")
        sb.Append("<td>" & pay & "</td>")
        sb.Append("<td class=""red"">" & sort & "</td>")
        ' Delete asks for browser confirmation before calling pay_del with the row id.
        sb.Append("<td colspan=""5""><a href=""Get_Pay_Add.aspx?id=" & id & """>修改</a> <a href=""javascript:"" onclick=""javascript:if (confirm('确实要删除吗？')==true){pay_del(" & id & ");}else{return false}"">删除</a></td>")
        sb.Append("</tr>")
        myItem.Text = sb.ToString()
    End Sub


End Class
