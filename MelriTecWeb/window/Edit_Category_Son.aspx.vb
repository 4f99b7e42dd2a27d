' Loads one category, chosen by the cid query value, into an admin edit window, and builds the
' HTML option list for picking a category. Page_Load reads cid on every request but calls main
' only on the first request, so the title box and the public fields columnnum and nums are set
' then and stay 0 on postbacks. Category_Name reuses the shared Model_Category field, so calling
' it after main replaces the loaded category.
Imports System.Data
Imports System.Text
Partial Class Aspx_1_Window_Edit_Category_Son
    Inherits System.Web.UI.Page

    Private Bll_Config As New MelriTec.BLL.MelriTec_Config()
    Private Model_Config As New MelriTec.Model.MelriTec_Config()
    Private Bll_Style As New MelriTec.BLL.MelriTec_Style()
    Private Model_Style As New MelriTec.Model.MelriTec_Style()
    Private Bll_Sort As New MelriTec.BLL.MelriTec_Sort()
    Private Bll_Category As New MelriTec.BLL.MelriTec_Category()
    Private Model_Category As New MelriTec.Model.MelriTec_Category()
    Private config As New config()
    Public ImgPath As String = config.ImgPath()
    Public ShopPath As String = config.ShopPath.ToString()
    ''' <summary>
    ''' Category id from the query string; -1 when GetInt falls back to its default.
    ''' </summary>
    Public cid As Int32 = 0
    Public columnnum As Int32 = 0
    Public nums As Int32 = 0


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim chk As New PubLib()
        chk.IsAdmin()
        cid = MelriTec.Common.GSRequest.GetInt("cid", -1)
        If Not IsPostBack Then
            main()
        End If
    End Sub

    Private Sub main()
        Dim sb As New StringBuilder()
        Dim _ID As Int32 = 0
        Dim _Path As String = ""
        If Bll_Category.Exists(cid) Then
            Model_Category = Bll_Category.GetModel(cid)
            txt_title.Value = Model_Category.Name.ToString()
            _Path = Model_Category.Path.ToString()
            columnnum = Model_Category.ColumnNums
            ' Count of sort records whose cid equals this category's id.
            nums = Bll_Sort.GetList("cid=" & cid).Tables(0).Rows.Count
        Else
            txt_title.Value = cid
        End If
    End Sub

    Private Function Category_Name(ByVal id As Int32) As String
        If Bll_Category.Exists(id) Then
            Model_Category = Bll_Category.GetModel(id)
            Return Model_Category.Name.ToString()
        Else
            Return ""
        End If
    End Function

    Public Function Option_Tree(ByVal id As Int32) As String
        Dim i As Int32 = 0
        Dim sb As New StringBuilder()
        Dim select_id As String = ""
        ' A placeholder with value 0 always heads the list, before any category rows.
        sb.Append("<option value='0'>请选择所属类别</option>")
        Dim ds As DataSet = Bll_Category.GetList(" display=1 order by sort")
        For i = 0 To ds.Tables(0).Rows.Count - 1
            ' select_id is cleared after every row, so only rows whose id equals the argument get
            ' the selected attribute; e.g. id 5 on a depth-2 row named A gives <option value='5'
            ' selected>├A</option>.
            If ds.Tables(0).Rows(i)("id") = id Then
                select_id = "selected"
            End If
            Dim Depth As String = ds.Tables(0).Rows(i)("Depth").ToString()
            ' Depth sets the tree prefix: none for 1, a branch for 2, a bar plus branch for 3;
            ' rows of any other depth are left out.
            If Depth = "1" Then
                sb.Append("<option value='" & ds.Tables(0).Rows(i)("id") & "' " & select_id & ">" & Server.HtmlEncode(ds.Tables(0).Rows(i)("name").ToString()) & "</option>")
            ElseIf Depth = "2" Then
                sb.Append("<option value='" & ds.Tables(0).Rows(i)("id") & "' " & select_id & ">├" & Server.HtmlEncode(ds.Tables(0).Rows(i)("name").ToString()) & "</option>")
            ElseIf Depth = "3" Then
                sb.Append("<option value='" & ds.Tables(0).Rows(i)("id") & "' " & select_id & ">│    ├" & Server.HtmlEncode(ds.Tables(0).Rows(i)("name").ToString()) & "</option>")
            End If
            select_id = ""
        Next
        Return sb.ToString()
    End Function

End Class
