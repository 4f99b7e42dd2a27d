' Admin page that lists every record from the BLL.MelriTec_Other list as HTML table rows and shows
' the title and content of the record picked by the "id" query value. Page_Load calls
' PubLib.IsAdmin, reads the id, then runs Main only on the first request. Main writes the rows to
' Lit_Tree and fills the detail literals only when the id exists.
Imports System.Data.SqlClient
Imports System.Text
Imports MelriTec.BLL
Imports System.Web.UI.WebControls
Imports System.Web.UI

Partial Public Class Aspx_1_Get_Other
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState
    Dim Bll_Other As New BLL.MelriTec_Other
    Dim Model_Other As New Model.MelriTec_Other
    Dim config As New Config
    Public ImgPath As String = config.ImgPath()
    Public ShopPath As String = config.ShopPath

    Dim _id As Integer = 0
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim obj As New PubLib
        obj.IsAdmin()
        ' -1 is the fallback passed to GetInt when "id" is absent or not an integer.
        _id = MelriTec.Common.GSRequest.GetInt("id", -1)
        If Not IsPostBack Then
            Main()
        End If
    End Sub
    Private Sub Main()
        Dim strHtml As New StringBuilder()
        ' "1=1" selects every row, ordered by sort, then by id with the newest first.
        Dim ds As DataSet = Bll_Other.GetList(" 1=1 order by sort,id desc")
        For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
            ' Each row's id goes into the link, the anchor id "a_<id>" and the four action calls
            ' on the next line.
            strHtml.Append("<tr><td class=""pb8_1""><a href=""Get_Other.aspx?id=" & ds.Tables(0).Rows(i)("id") & """ id=""a_" & ds.Tables(0).Rows(i)("id") & """>" & ds.Tables(0).Rows(i)("title") & "</a>   ")
            strHtml.Append("<a href=""javascript:"" onclick=""javascript:showWin('url','/window/edit_other_title.aspx',{id:" & ds.Tables(0).Rows(i)("id") & "},724);""" & "><img src=""" & ImgPath & "img/b01.gif"" title=""编辑此栏目""></a>" & "<a href=""javascript:"" onclick=""up_other('" & ShopPath & "ashx/up_other.ashx'," & ds.Tables(0).Rows(i)("id") & ")""><img src=""" & ImgPath & "img/b03.gif""></a>" & "<a href=""javascript:"" onclick=""down_other('" & ShopPath & "ashx/down_other.ashx'," & ds.Tables(0).Rows(i)("id") & ")""><img src=""" & ImgPath & "img/b04.gif""></a>" & "<a href=""javascript:"" onclick=""if (confirm('确实要删除吗？')==true) {del_other(" & ds.Tables(0).Rows(i)("id") & ")}""><img src=""" & ImgPath & "img/b05.gif""></a></td>")
            strHtml.Append("</tr>")
        Next
        ds.Clear()
        Lit_Tree.Text = strHtml.ToString
        ' Exists guards GetModel, so the default -1 leaves the detail literals empty unless such a
        ' record exists.
        If Bll_Other.Exists(_id) Then
            Model_Other = Bll_Other.GetModel(_id)
            Lit_title.Text = Model_Other.title
            Lit_Content.Text = Model_Other.content
        End If
    End Sub
    Public Function JSload() As String
        Dim strHtml As New StringBuilder()
        ' The builder is never appended to, so this always returns an empty string.
        Return strHtml.ToString
    End Function
End Class
