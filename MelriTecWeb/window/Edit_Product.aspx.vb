' Admin page code-behind for editing a product; the request's cid, id, keys and PageNow values
' arrive in public fields. On the first request, main builds the output in a fixed order, and one
' StringBuilder is cleared between steps. The steps are a breadcrumb from the category given by
' cid, the product's form fields, one category select row per id in the product's Cid list (each
' filled by Option_Tree), and an image preview with thumbnail strip. Category_Name and Option_Tree
' read through Bll_Category, and Category_Name overwrites the shared Model_Category field each
' time it finds a category.
Imports System.Web
Imports MelriTec.Common
Imports MelriTec.Model
Imports System.Data
Imports System.Text

Partial Class Aspx_1_Window_Edit_Product
    Inherits System.Web.UI.Page

    Dim Bll_Product As New MelriTec.BLL.MelriTec_Product
    Dim Model_Product As New MelriTec.Model.MelriTec_Product
    Dim Bll_Img As New MelriTec.BLL.MelriTec_Img
    Dim Model_Img As New MelriTec.Model.MelriTec_Img
    Private Bll_Category As New MelriTec.BLL.MelriTec_Category
    Private Model_Category As New MelriTec.Model.MelriTec_Category
    Dim config As New Config()
    Public ImgPath As String = config.ImgPath
    Public ShopPath As String = config.ShopPath.ToString()
    Public cid As Integer = 0
    Public keys As String = ""
    Public proid As Integer = 0
    ''' <summary>
    ''' Replaced after a successful category loop by the count of ids in the product's Cid list plus
    ''' one. For example, "4,7" gives 3, even if one of those categories no longer exists.
    ''' </summary>
    Public sel_nums As Integer = 2
    ''' <summary>
    ''' Becomes a display:none style attribute when the product has no images.
    ''' </summary>
    Public style_img As String = ""
    Public PageNow As Integer = -1
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim pub As New PubLib
        pub.IsAdmin()
        ' The -1 passed here is the fallback when the query value is absent.
        cid = MelriTec.Common.GSRequest.GetInt("cid", -1)
        proid = MelriTec.Common.GSRequest.GetInt("id", -1)
        keys = MelriTec.Common.GSRequest.GetString("keys")
        PageNow = MelriTec.Common.GSRequest.GetInt("PageNow", -1)
        If Not IsPostBack Then
            main()
        End If

    End Sub


    Private Sub main()
        Dim sb As New StringBuilder
        Dim i As Integer = 0
        Dim Path As String = ""
        ' If cid names no category, Path stays empty and Lit_Path is set to an empty string.
        If Bll_Category.Exists(cid) = True Then
            Model_Category = Bll_Category.GetModel(cid)
            Path = Model_Category.Path.ToString()
        End If
        If Path.Trim() <> "" Then
            ' The category path is "|"-separated ids. For "1|5|9": i=0 writes name(1) and opens
            ' the span, i=1 writes "> name(5)", and i=2 only closes the span, so the last element
            ' is never parsed. For a single id, i=0 is also the last index, so the span opens and
            ' closes.
            Dim sArray As Array = Split(Path, "|")
            For i = 0 To sArray.Length - 1
                If i = 0 Then
                    sb.Append(Category_Name(Int32.Parse(sArray(i))) & " <span class=""fontSet00"">")
                End If
                If i > 0 And i < sArray.Length - 1 Then
                    sb.Append("> " & Category_Name(Int32.Parse(sArray(i))) & vbTab)
                End If

                If i = sArray.Length - 1 Then
                    sb.Append("</span>" & vbTab)
                End If
            Next
        End If
        Lit_Path.Text = sb.ToString()
        ' Clearing lets the same builder collect the category select rows next.
        sb.Remove(0, sb.Length)

        Dim sArray_td As Array ' 定义 Array 数组。

        '分类
        If Bll_Product.Exists(proid) Then
            Model_Product = Bll_Product.GetModel(proid)

            Lit_Name.Text = HttpUtility.HtmlEncode(Model_Product.name)
            txt_name.Value = Model_Product.name
            txt_price.Value = Model_Product.price
            txt_zprice.Value = Model_Product.zprice
            txt_brand.Value = Model_Product.Brand
            txt_prono.Value = Model_Product.ProNo
            txt1.Value = Model_Product.Field1
            txt1_value.Value = Model_Product.Field1_value
            txt2.Value = Model_Product.Field2
            txt2_value.Value = Model_Product.Field2_value
            txt3.Value = Model_Product.Field3
            txt3_value.Value = Model_Product.Field3_value

            txt_message.Value = Model_Product.Content
            ' Cid holds comma-separated category ids. Any exception here skips the assignments to
            ' sel_nums and Lit_Sel and the clearing of sb, because the Catch is empty.
            If Model_Product.Cid.Trim <> "" Then
                Try
                    sArray_td = Split(Model_Product.Cid.Trim(), ",")
                    For i = 0 To sArray_td.Length - 1
                        If Bll_Category.Exists(Int32.Parse(sArray_td(i))) Then
                            Model_Category = Bll_Category.GetModel(Int32.Parse(sArray_td(i)))

                            ' Row ids follow the position in the list (tr_1, tr_2, ...). A skipped
                            ' id leaves a gap in the numbering.
                            sb.Append("<tr id=""tr_" & i + 1 & """>")
                            sb.Append(vbTab & "<td width=""1""></td>")
                            sb.Append(vbTab & "<td>")
                            sb.Append("    <select name=""sel_cid"" id=""sel_cid"" class=""select231_19"">")
                            sb.Append(Option_Tree(Int32.Parse(sArray_td(i))))
                            sb.Append("    </select>")
                            sb.Append("    <br /></td>")
                            sb.Append("</tr>")
                        End If
                    Next
                    sel_nums = sArray_td.Length + 1
                    Lit_Sel.Text = sb.ToString()
                    sb.Remove(0, sb.Length)
                Catch ex As Exception

                End Try
            End If
            '图片
            Dim Main_List As DataSet = Bll_Img.GetList(" proid=" & proid & " order by sort,id desc")
            ' With no images, a hidden placeholder img0 with value 0 is still written, so the
            ' client-side script can find #img0.
            If Main_List.Tables(0).Rows.Count < 1 Then
                style_img = "style=""display:none;"""
                Lit_Img.Text = "<img id=""img0"" value=""0"" src=""#"" class=""bd1"" style=""display:none;"" />"
            End If
            For i = 0 To Main_List.Tables(0).Rows.Count - 1
                ' The first row becomes the large preview. Its link is the raw imgurl, while its
                ' src is ShopPath followed by "." and imgurl.
                If i = 0 Then
                    Lit_Img.Text = "<a id=""a_img0"" href=""" & Main_List.Tables(0).Rows(i)("imgurl") & """ target=""_bland""><img id=""img0"" value=""" & Main_List.Tables(0).Rows(i)("id") & """ src=""" & ShopPath & "." & Main_List.Tables(0).Rows(i)("imgurl").ToString() & """ class=""bd1"" width=""98%"" /></a>"
                End If
                ' Each thumbnail's click copies its src, id and imgurl into the preview. The
                ' buttons below it pass the image id to up_img and down_img, and pass proid, image
                ' id and cid to del_img.
                sb.Append("<li id=""li_img_" & Main_List.Tables(0).Rows(i)("id") & """>" & vbCr)
                sb.Append(vbTab & "<table>" & vbCr)
                sb.Append(vbTab & vbTab & "<tr><td width=""47px"" height=""60px"" valign=""top"" style=""padding:1px;""><a href=""javascript:"" onclick=""$('#img0').attr('src',$('#img_" & Main_List.Tables(0).Rows(i)("id") & "').attr('src'));$('#img0').attr('value'," & Main_List.Tables(0).Rows(i)("id") & ");$('#a_img0').attr('href','" & Main_List.Tables(0).Rows(i)("imgurl").ToString() & "')""><img src=""" & Main_List.Tables(0).Rows(i)("imgurl").ToString() & """ id=""img_" & Main_List.Tables(0).Rows(i)("id") & """ class=""bd1"" name=""rprdimg"" width=""47px"" /></a></td></tr>" & vbCr)
                sb.Append(vbTab & vbTab & "<tr><td align=""center"" class=""ptb5""><a href=""javascript:"" onclick=""javascript:up_img(" & Main_List.Tables(0).Rows(i)("id") & ")""><img src=""/css/default/img/b03.gif"" title=""点上移一位""></a><a href=""javascript:"" onclick=""javascript:down_img(" & Main_List.Tables(0).Rows(i)("id") & ")""><img src=""/css/default/img/b04.gif"" title=""下移一位""></a><a href=""javascript:"" onclick=""javascript:del_img(" & Main_List.Tables(0).Rows(i)("proid") & "," & Main_List.Tables(0).Rows(i)("id") & "," & cid & ")""><img src=""/css/default/img/b05.gif"" title=""删除此分类""></a></td></tr>" & vbCr)
                sb.Append(vbTab & "</table>" & vbCr)
                sb.Append("</li>" & vbCr)
                ' Adds a spacer item after every fifth thumbnail (i = 4, 9, ...).
                If (i + 1) Mod 5 = 0 Then
                    sb.Append("<li><div style=""width:250px""></li>")
                End If
            Next

            Lit_Main.Text = sb.ToString()
            Main_List.Clear()

            sb.Remove(0, sb.Length)
        End If
    End Sub

    ''' <summary>
    ''' Returns the HTML-encoded category name, or an empty string for an unknown id.
    ''' </summary>
    Private Function Category_Name(ByVal id As Integer) As String
        If Bll_Category.Exists(id) Then
            Model_Category = Bll_Category.GetModel(id)
            Category_Name = HttpUtility.HtmlEncode(Model_Category.Name.ToString())
        Else
            Category_Name = ""
        End If
    End Function

    ''' <summary>
    ''' Loads every category with display=1 in sort order and writes one option per row. The option
    ''' whose id equals the given id is marked selected. Depth 1, 2 and 3 get growing tree prefixes,
    ''' and rows of any other depth are left out. A leading option with value 0 is always present.
    ''' main calls this once per category row, so the list is queried again for each row.
    ''' </summary>
    Function Option_Tree(ByVal id As Integer) As String
        Dim i As Integer = 0
        Dim sb As New System.Text.StringBuilder
        Dim selected As String = ""
        sb.Append("<option value='0'>请选择所属类别</option>")
        Dim Depth As String
        Dim ListNew As DataSet = Bll_Category.GetList(" display=1 order by sort")
        For i = 0 To ListNew.Tables(0).Rows.Count - 1
            If ListNew.Tables(0).Rows(i)("id") = id Then
                selected = "selected"
            End If
            Depth = ListNew.Tables(0).Rows(i)("Depth").ToString
            If Depth = "1" Then
                sb.Append("<option value='" & ListNew.Tables(0).Rows(i)("id") & "' " & selected & ">" & HttpUtility.HtmlEncode(ListNew.Tables(0).Rows(i)("name").ToString) & "</option>")
            ElseIf Depth = "2" Then
                sb.Append("<option value='" & ListNew.Tables(0).Rows(i)("id") & "' " & selected & ">├" & HttpUtility.HtmlEncode(ListNew.Tables(0).Rows(i)("name").ToString) & "</option>")
            ElseIf Depth = "3" Then
                sb.Append("<option value='" & ListNew.Tables(0).Rows(i)("id") & "' " & selected & ">│    ├" & HttpUtility.HtmlEncode(ListNew.Tables(0).Rows(i)("name").ToString) & "</option>")
            End If
            ' Reset on each row so that only the matching row carries the selected attribute.
            selected = ""
        Next
        Return sb.ToString()
    End Function


End Class
