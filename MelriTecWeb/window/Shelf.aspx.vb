' Builds two HTML fragments after the PubLib admin check: a category breadcrumb in Lit_Path and a
' table row with a category select in Lit_Sel. Page_Load reads cid and id into public fields on
' every request, and main uses them only on the first load. Category_Name and Option_Tree share
' Bll_Category, and Category_Name overwrites the Model_Category field.
Imports System.Data
Imports System.Text
Imports MelriTec.Common

Public Class Aspx_1_Window_Edit_Shelf
  Inherits System.Web.UI.Page

    Protected WithEvents Header1 As PublicAscx_Header
    Protected WithEvents Lit_Path As System.Web.UI.WebControls.Literal
    Protected WithEvents Lit_Sel As System.Web.UI.WebControls.Literal
    Protected WithEvents myForm As System.Web.UI.HtmlControls.HtmlForm

    Dim Bll_Product As New MelriTec.BLL.MelriTec_Product
    Dim Model_Product As New MelriTec.Model.MelriTec_Product

    Dim Bll_Img As New MelriTec.BLL.MelriTec_Img
    Dim Model_Img As New MelriTec.Model.MelriTec_Img

    Dim Bll_Category As New MelriTec.BLL.MelriTec_Category
    Dim Model_Category As New MelriTec.Model.MelriTec_Category


    Private config As New Config
    Public ImgPath As String = config.ImgPath()
    Public ShopPath As String = config.ShopPath.ToString()

    Public cid As Integer = 0
    Public proid As Integer = 0
    Public sel_nums As Integer = 2
    Public style_img As String = ""

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
  
        Dim pub As New PubLib()
        pub.IsAdmin()

        ' -1 is the default GetInt returns when the value cannot be read.
        cid = GSRequest.GetInt("cid", -1)
        proid = GSRequest.GetInt("id", -1)
        If Not IsPostBack Then
            main()
        End If

    End Sub
    Private Sub main()

        Dim sb As New StringBuilder
        Dim i As Integer = 0

        '获取分类
        Dim path As String = ""
        ' If the category is not found, path stays empty and Lit_Path is set to an empty string.
        If Bll_Category.Exists(cid) Then
            Model_Category = Bll_Category.GetModel(cid)
            path = Model_Category.Path.ToString
        End If

        Dim patharr As Array
        If path.Trim <> "" Then
            ' Path holds category ids separated by "|", and Integer.Parse throws on any
            ' non-numeric piece.
            patharr = Split(path, "|")

            For i = 0 To patharr.Length - 1

                ' Trace for "1|5|9": i=0 writes name 1 and opens the span, i=1 writes "> " and
                ' name 5, and i=2 only closes the span, so the last id's name is not written. With
                ' a single id, i=0 both opens and closes the span.
                If i = 0 Then
                    sb.Append(Category_Name(Integer.Parse(patharr(i))) & " <span class=""fontSet00"">")
                End If

                If i > 0 And i < patharr.Length - 1 Then
                    sb.Append("> " & Category_Name(Integer.Parse(patharr(i))) & vbTab)
                End If

               
                If i = patharr.Length - 1 Then
                    sb.Append("</span>" & vbTab)
                End If

            Next
        End If

        Lit_Path.Text = sb.ToString
        sb.Remove(0, sb.Length)
        patharr = Nothing

        '获取产品的类别选择'
        If Bll_Product.Exists(proid) Then
            Model_Product = Bll_Product.GetModel(proid)
            ' Lit_Sel is filled only for an existing product with a non-blank Cid.
            If Model_Product.Cid.Trim <> "" Then

                sb.Append("<tr id=""tr_0"">")
                sb.Append(vbTab & "<td>")
                sb.Append("    <select name=""sel_cid"" id=""sel_cid"" class=""select231_19"" onchange=""javascript:choose_pro($('#sel_cid').val())"">")
                ' With 0, no option is marked selected unless a row has id 0, so the leading
                ' placeholder is shown.
                sb.Append(Option_Tree(0))
                sb.Append("    </select>")
                sb.Append("    <br /></td>")
                sb.Append("</tr>")

                Lit_Sel.Text = sb.ToString
                sb.Remove(0, sb.Length)
            End If
        End If
       

    End Sub
    '类别名称'
    Private Function Category_Name(ByVal id As Integer) As String
        ' An unknown id yields an empty string, so that breadcrumb piece is blank.
        If Bll_Category.Exists(id) Then
            Model_Category = Bll_Category.GetModel(id)
            Return Server.HtmlEncode(Model_Category.Name.ToString)
        Else
            Return ""
        End If
    End Function

    Public Function Option_Tree(ByVal id As Integer) As String
        Dim i As Integer = 0
        Dim sb As New StringBuilder
        Dim mark As String = ""
       
        sb.Append("<option value='0'>请选择所属类别</option>")
        Dim ds As DataSet
        ' Only rows with display=1 and sty=0 are listed, ordered by sort, and the indentation
        ' comes only from each row's Depth.
        ds = Bll_Category.GetList(" display=1 and sty=0 order by sort")
        For i = 0 To ds.Tables(0).Rows.Count - 1
          
            If ds.Tables(0).Rows(i)("id") = id Then
                mark = "selected"
            End If

            ' Depth 1 has no prefix, 2 gets "├" and 3 gets "│    ├". Rows with any other Depth are
            ' left out, and mark is reset after each row.
            Select Case ds.Tables(0).Rows(i)("Depth").ToString

                Case "1"
                    sb.Append("<option value='" & ds.Tables(0).Rows(i)("id") & "' " & mark & ">" & Server.HtmlEncode(ds.Tables(0).Rows(i)("name").ToString) & "</option>")
                Case "2"
                    sb.Append("<option value='" & ds.Tables(0).Rows(i)("id") & "' " & mark & ">├" & Server.HtmlEncode(ds.Tables(0).Rows(i)("name").ToString) & "</option>")
                Case "3"
                    sb.Append("<option value='" & ds.Tables(0).Rows(i)("id") & "' " & mark & ">│    ├" & Server.HtmlEncode(ds.Tables(0).Rows(i)("name").ToString) & "</option>")
            End Select
            mark = ""
        Next
        Return sb.ToString
    End Function


End Class
