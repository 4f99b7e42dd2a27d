' Builds a product detail page from the cid and Proid query values: a category breadcrumb, a large
' product image with a clickable thumbnail strip, price and attribute rows, and a numbered list of
' every category the product belongs to. Page_Load stores both values in public fields and calls
' main only on the first request. main fills Literal controls with HTML from one StringBuilder,
' which it empties after each section. CatePath repeats the breadcrumb logic for any category id.
' Both methods overwrite the shared Model_Category field. main fills nothing unless
' Bll_Config.Exists is true.
Imports System.Text
Imports MelriTec.Common
Partial Public Class Aspx_1_Get_Info
    Inherits System.Web.UI.Page

    Dim Bll_Config As New BLL.MelriTec_Config
    Dim Model_Config As New Model.MelriTec_Config
    Dim Bll_Style As New BLL.MelriTec_Style
    Dim Model_Style As New Model.MelriTec_Style
    Dim Bll_Product As New BLL.MelriTec_Product
    Dim Model_Product As New Model.MelriTec_Product
    Dim Bll_Img As New BLL.MelriTec_Img
    Dim Model_Img As New Model.MelriTec_Img
    Dim Bll_Category As New BLL.MelriTec_Category
    Dim Model_Category As New Model.MelriTec_Category

    Dim Cfg As New Config
    ''' <summary>
    ''' These paths are read from Config when the page object is constructed; ShopPath prefixes
    ''' every image src built below.
    ''' </summary>
    Public ImgPath As String = Cfg.ImgPath()  '商品缩略图路径
    Public ShopPath As String = Cfg.ShopPath
    Private DisBrand As Integer = 1
    ''' <summary>
    ''' Defaults used when the query string lacks a value; the Exists checks in main then decide
    ''' whether the breadcrumb and product sections are built at all.
    ''' </summary>
    Public Cid As Integer = -1
    Public Proid As Integer = 0

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Cid = GSRequest.GetInt("cid", -1)
        Proid = GSRequest.GetInt("Proid", 0)
        ' On postback main is skipped, so none of the literals are rebuilt.
        If Not IsPostBack Then
            main()
        End If
    End Sub
    Private Sub main()
        If Bll_Config.Exists Then
            Dim i As Integer = 0
            Dim j As Integer = 0
            Dim sb As New StringBuilder
            Model_Config = Bll_Config.GetModel
            '类别路径
            If Bll_Category.Exists(Cid) Then
                Model_Category = Bll_Category.GetModel(Cid)
                ' Path holds ancestor ids separated by "|"; for "3|7|12" the output is "A <span
                ' class="fontSet00">> B, tab, > C </span>", and a single id yields just the
                ' encoded name. Each piece goes through Integer.Parse, so a non-numeric piece
                ' throws. Ids without a category are skipped, but the index alone still decides
                ' which markup is used.
                Dim ArrList_Id As Array = Split(Model_Category.Path, "|")
                For i = 0 To ArrList_Id.Length - 1
                    If Bll_Category.Exists(Integer.Parse(ArrList_Id(i))) Then
                        Model_Category = Bll_Category.GetModel(Integer.Parse(ArrList_Id(i)))
                        If i = 0 And ArrList_Id.Length <= 1 Then
                            sb.Append(Server.HtmlEncode(Model_Category.Name))
                        ElseIf i = 0 Then
                            sb.Append(Server.HtmlEncode(Model_Category.Name) & " <span class=""fontSet00"">")
                        ElseIf i = ArrList_Id.Length - 1 Then
                            sb.Append("> " & Server.HtmlEncode(Model_Category.Name) & " </span>")
                        Else
                            sb.Append("> " & Server.HtmlEncode(Model_Category.Name) & vbTab)
                        End If
                    End If
                Next
                Lit_Path.Text = sb.ToString
                ' Resets the shared builder; every later section assumes it starts empty.
                sb.Remove(0, sb.Length)
            End If
            If Bll_Product.Exists(Proid) Then
                Model_Product = Bll_Product.GetModel(Proid)
                ' The product name is appended after the breadcrumb, so when cid matches no
                ' category Lit_Path holds only this segment.
                Lit_Path.Text += " <span class=""fontSet00"">> " & Model_Product.name & "</span>"
                '图片
                Dim Ds_Img As DataSet
                ' Rows come ordered by sort, then newest id, and the first row becomes the large
                ' image. Its ids a_info_img0 and info_img0 are the targets that the thumbnail
                ' script rewrites.
                Ds_Img = Bll_Img.GetList(" proid=" & Proid & " order by sort,id desc")
                If Ds_Img.Tables(0).Rows.Count > 0 Then
                    Lit_Img.Text = "<a id=""a_info_img0"" href=""" & Ds_Img.Tables(0).Rows(0)("imgurl") & """ target=""_bland""><img id=""info_img0"" value=""" & Ds_Img.Tables(0).Rows(0)("id") & """ src=""" & ShopPath & "." & Ds_Img.Tables(0).Rows(0)("imgurl").ToString & """ class=""bd1"" width=""98%"" /></a>"
                End If
                Ds_Img.Clear()
                Lit_Name.Text = Model_Product.name
                ' The same list is fetched again for the thumbnail strip, since the first DataSet
                ' was cleared.
                Ds_Img = Bll_Img.GetList(" proid=" & Proid & " order by sort,id desc")
                '图片列表
                For i = 0 To Ds_Img.Tables(0).Rows.Count - 1
                    sb.Append("<li>" & vbCr)
                    sb.Append(vbTab & "<table>" & vbCr)
                    ' Each thumbnail's onclick copies its own src, its row id and its imgurl into
                    ' the large image and its link, using the jQuery $ function on the page.
                    sb.Append(vbTab & vbTab & "<tr><td width=""47px"" height=""60px"" valign=""top"" style=""padding:1px;""><a href=""javascript:"" onclick=""javascript:$('#info_img0').attr('src',$('#info_img_" & Ds_Img.Tables(0).Rows(i)("id") & "').attr('src'));$('#info_img0').attr('value'," & Ds_Img.Tables(0).Rows(i)("id") & ");$('#a_info_img0').attr('href','" & Ds_Img.Tables(0).Rows(i)("imgurl").ToString & "')""><img src=""" & ShopPath & "." & Ds_Img.Tables(0).Rows(i)("imgurl").ToString & """ id=""info_img_" & Ds_Img.Tables(0).Rows(i)("id") & """ class=""bd1"" name=""rprdimg"" width=""47px"" /></a></td></tr>" & vbCr)
                    sb.Append(vbTab & vbTab & "<tr><td align=""center"" class=""ptb5""></td></tr>" & vbCr)
                    sb.Append(vbTab & "</table>" & vbCr)
                    sb.Append("</li>" & vbCr)
                    ' An extra li follows every fifth thumbnail; with 12 images it is added after
                    ' items 5 and 10.
                    If (i + 1) Mod 5 = 0 Then
                        sb.Append("<li><div style=""width:250px""></li>")
                    End If
                Next
                Lit_Main.Text = sb.ToString
                Ds_Img.Clear()
                sb.Remove(0, sb.Length)
                Lit_Name1.Text = Model_Product.name
                ' Both prices are shown as the Cfg.Currency text followed by the value.
                Lit_price.Text = Cfg.Currency & Model_Product.price
                Lit_zprice.Text = Cfg.Currency & Model_Product.zprice
                Lit_ProBrand.Text = Model_Product.Brand
                Lit_Hits.Text = Model_Product.hits
                Lit_No.Text = Model_Product.ProNo
                ' Each of the three attribute rows appears when its label or its value is
                ' non-blank after trimming.
                If (Model_Product.Field1.Trim <> "") Or (Model_Product.Field1_value.Trim <> "") Then
                    sb.Append("<tr><td>" & Model_Product.Field1 & "</td><td>" & Model_Product.Field1_value & "</td></tr>")
                End If
                If (Model_Product.Field2.Trim <> "") Or (Model_Product.Field2_value.Trim <> "") Then
                    sb.Append("<tr><td>" & Model_Product.Field2 & "</td><td>" & Model_Product.Field2_value & "</td></tr>")
                End If
                If (Model_Product.Field3.Trim <> "") Or (Model_Product.Field3_value.Trim <> "") Then
                    sb.Append("<tr><td>" & Model_Product.Field3 & "</td><td>" & Model_Product.Field3_value & "</td></tr>")
                End If
                Lit_Additional.Text = sb.ToString
                sb.Remove(0, sb.Length)
                If Model_Product.Cid.Trim <> "" Then '类别
                    Dim Array_Cid As Array
                    ' Cid holds comma-separated category ids. j counts only ids that exist, so for
                    ' "4,99,6" with 99 missing the rows are numbered 1 and 2.
                    Array_Cid = Split(Model_Product.Cid, ",")
                    j = 0
                    For i = 0 To Array_Cid.Length - 1
                        If Bll_Category.Exists(Integer.Parse(Array_Cid(i))) = True Then
                            j += 1
                            Model_Category = Bll_Category.GetModel(Integer.Parse(Array_Cid(i)))
                            sb.Append("<tr>")
                            sb.Append(vbTab & "<td width=""18"">" & j & "</td>")
                            sb.Append(vbTab & "<td>" & CatePath(Model_Category.id) & "</td>")
                            sb.Append("</tr>")
                            sb.Append("<tr><td colspan=""2"" height=""5""></td></tr>")
                        End If
                    Next
                End If
                Lit_Category.Text = sb.ToString
                sb.Remove(0, sb.Length)
                Lit_Message.Text = Model_Product.Content
            End If
            ' Lit_Name1 is still empty when the product does not exist, so the link's title then
            ' has an empty product part.
            Lit_Fav.Text = "<a href=javascript:window.external.AddFavorite(location.href,'" & Cfg.SiteName & ":::(商品：" & Lit_Name1.Text & ")')>收 藏</a>"
        End If
    End Sub
    ''' <summary>
    ''' Returns the same breadcrumb markup main builds for a category id, or an empty string when
    ''' the id does not exist. It reassigns the page-level Model_Category on each lookup.
    ''' </summary>
    Private Function CatePath(ByVal Cid As Integer) As String
        '类别路径
        Dim sb As New StringBuilder
        Dim i As Integer = 0
        If Bll_Category.Exists(Cid) Then
            Model_Category = Bll_Category.GetModel(Cid)
            Dim ArrList_Id As Array = Split(Model_Category.Path, "|")
            For i = 0 To ArrList_Id.Length - 1
                If Bll_Category.Exists(Integer.Parse(ArrList_Id(i))) Then
                    Model_Category = Bll_Category.GetModel(Integer.Parse(ArrList_Id(i)))
                    If i = 0 And ArrList_Id.Length <= 1 Then
                        sb.Append(Server.HtmlEncode(Model_Category.Name))
                    ElseIf i = 0 Then
                        sb.Append(Server.HtmlEncode(Model_Category.Name) & " <span class=""fontSet00"">")
                    ElseIf i = ArrList_Id.Length - 1 Then
                        sb.Append("> " & Server.HtmlEncode(Model_Category.Name) & " </span>")
                    Else
                        sb.Append("> " & Server.HtmlEncode(Model_Category.Name) & vbTab)
                    End If
                End If
            Next
        End If
        Return sb.ToString
    End Function
End Class
