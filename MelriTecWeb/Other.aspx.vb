Partial Class Aspx_1_Other
    Inherits System.Web.UI.Page


    Dim Bll_Other As New MelriTec.BLL.MelriTec_Other
    Dim Model_Other As New MelriTec.Model.MelriTec_Other

    Dim config As New Config
    Public ImgPath As String = config.ImgPath
    Public ShopPath As String = config.ShopPath

    ''' <summary>
    ''' Holds the requested record id; Page_Load fills it from the "id" query value, with -1 passed
    ''' as the fallback.
    ''' </summary>
    Dim _id As Integer = 0

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        '读取配置
        _id = Common.GSRequest.GetInt("id", -1)
        ' The list and detail are built only on the first request, not on postbacks.
        If IsPostBack Then Return Else main()
    End Sub

    Private Sub main()

        Dim sb As New System.Text.StringBuilder
        ' Sorts rows by sort ascending, then by newest id.
        Dim ds As DataSet = Bll_Other.GetList(" 1=1 order by sort,id desc")
        Dim i As Integer
        ' Last row index; with no rows it is -1 and the loop body never runs.
        Dim count As Integer = ds.Tables(0).Rows.Count - 1
        For i = 0 To count
            ' Each row links back to this page with its own id, and the anchor id is "a_" plus
            ' that id.
            sb.Append("<tr><td class=""pb8_1""><a href=""Other.aspx?id=" & ds.Tables(0).Rows(i).Item("id") & """ id=""a_" & ds.Tables(0).Rows(i).Item("id") & """>" & ds.Tables(0).Rows(i).Item("title") & "</a>   ")
            sb.Append("</td>")
            sb.Append("</tr>")
        Next
        ds.Clear()
        Lit_Tree.Text = sb.ToString()

        ' Title and content are filled only when the requested id exists.
        If Bll_Other.Exists(_id) Then
            Model_Other = Bll_Other.GetModel(_id)
            Lit_title.Text = Model_Other.title
            Lit_Content.Text = Model_Other.content
        End If
    End Sub
End Class
