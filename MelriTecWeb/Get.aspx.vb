' Builds an admin view of the shop front page: on the first request Page_Load calls main, which
' fills the notice and tip labels from the current style, a seven-per-row table of brand logos, a
' horizontal category bar whose child links come from distree, and vertical category boxes whose
' product shelves come from dispro. All markup is assembled in StringBuilders and assigned to
' literals, with edit, hide, reorder and delete controls wired to client functions and ashx
' handlers under ShopPath. The brand flag DisBrand is set by main, kept in view state across
' postbacks, and read by JSload, which emits a jQuery ready script that fades the brand block and
' every hidden top-level category. Model_Img and Model_Product are page fields that each render
' step overwrites in turn.
Imports System.Text

Partial Class Aspx_1_Get
    Inherits System.Web.UI.Page
    Dim Bll_Config As New MelriTec.BLL.MelriTec_Config()
    Dim Model_Config As New MelriTec.Model.MelriTec_Config()
    Dim Bll_Style As New MelriTec.BLL.MelriTec_Style()
    Dim Model_Style As New MelriTec.Model.MelriTec_Style()
    Dim Bll_Product As New MelriTec.BLL.MelriTec_Product()
    Dim Model_Product As New MelriTec.Model.MelriTec_Product
    Dim Bll_Img As New MelriTec.BLL.MelriTec_Img()
    ''' <summary>
    ''' Shared by the brand loop in main and by dispro, so after any row it holds the image loaded
    ''' most recently, not one tied to the current product.
    ''' </summary>
    Dim Model_Img As New MelriTec.Model.MelriTec_Img()
    Dim Bll_Category As New MelriTec.BLL.MelriTec_Category()
    Dim Model_Category As New MelriTec.Model.MelriTec_Category()
    Dim config As New Config
    ''' <summary>
    ''' Read once when the page object is built; public, so the page markup can use the same paths
    ''' as the generated HTML.
    ''' </summary>
    Public ImgPath As String = config.ImgPath()
    Public ShopPath As String = config.ShopPath
    ''' <summary>
    ''' Starts at 1 on every request; only main can lower it to 0, and on a postback it is
    ''' overwritten from view state.
    ''' </summary>
    Private DisBrand As Integer = 1  '品牌是否开启（0：否，1：是）
    Dim obj As New PubLib
    ''' <summary>
    ''' Runs the admin check before anything is built. The page is rendered only on the first
    ''' request; postbacks keep the literals, labels and DisBrand from view state.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim PubLib As New PubLib
        ' Called before the IsPostBack test, so it runs on postbacks as well as on the first
        ' request.
        PubLib.IsAdmin()
        If Not IsPostBack Then
            main()
            ' Saved after main so it holds the value main chose from the style; if main exits
            ' early the default 1 is saved.
            ViewState("DisBrand") = DisBrand
        Else
            DisBrand = ViewState("DisBrand")
        End If
    End Sub

    Private Sub main()
        ' With no config record nothing is built: the labels and literals keep their markup
        ' defaults and DisBrand stays 1.
        If Not Bll_Config.Exists() Then
            Exit Sub
        End If
        Dim StyleId As Integer = config.StyleId()
        Dim i As Integer = 0
        Dim sb As New StringBuilder
        Model_Config = Bll_Config.GetModel()
        ' When the style for StyleId is missing, the labels stay unset and the brand section
        ' counts as enabled.
        If Bll_Style.Exists(StyleId) Then
            Model_Style = Bll_Style.GetModel(StyleId)
            ' The angle brackets are escaped before line breaks become br tags, so the tags added
            ' here are not escaped themselves; ampersands are left as they are. This title
            ' replaces only LF, while the others also replace CR.
            Lab_Title_Notice.Text = Model_Style.Title_Notice.Replace("<", "&lt;").Replace(">", "&gt;").Replace(vbLf, "<br />")
            ' A CRLF pair is handled in two passes, LF and then CR, so "a" CR LF "b" becomes "a"
            ' followed by four br tags and then "b".
            Lab_Notice.Text = Model_Style.Notice.Replace("<", "&lt;").Replace(">", "&gt;").Replace(vbLf, "<br /><br />").Replace(vbCr, "<br /><br />")
            Lab_Title_Tips.Text = Model_Style.Title_Tips.Replace("<", "&lt;").Replace(">", "&gt;").Replace(vbLf, "<br />").Replace(vbCr, "<br />")
            Lab_Tips.Text = Model_Style.Tips.Replace("<", "&lt;").Replace(">", "&gt;").Replace(vbLf, "<br /><br />").Replace(vbCr, "<br /><br />")
            Lab_Brand.Text = Model_Style.Title_brannd.Replace("<", "&lt;").Replace(">", "&gt;").Replace(vbLf, "<br />").Replace(vbCr, "<br />")
            If Model_Style.DisBrand = 0 Then
                DisBrand = 0
            End If
        End If
        '品牌
        Dim tr As Integer = 0
        ' Products with sty=2 serve as brand entries, ordered by sort and then by newest id.
        Dim ds As DataSet = Bll_Product.GetList("sty=2 order by sort,id desc")
        For i = 0 To ds.Tables(0).Rows.Count - 1
            ' Only products that have an sty=2 image are shown; the same filter is then used with
            ' GetModel to load that image.
            If Bll_Img.GetList("sty=2 and proid=" & ds.Tables(0).Rows(i)("id") & "").Tables(0).Rows.Count > 0 Then
                Model_Img = Bll_Img.GetModel("sty=2 and proid=" & ds.Tables(0).Rows(i)("id") & "")
                ' tr counts shown logos, not loop rows, so products without an image do not leave
                ' gaps in the grid.
                tr = tr + 1
                ' Rows open at the 1st, 8th, 15th shown logo, and so on.
                If tr Mod 7 = 1 Then sb.Append("<tr>")
                sb.Append("<td height=""24""><a href=""" & Server.HtmlEncode(Convert.ToString(ds.Tables(0).Rows(i)("url"))) & """><img src=""" & Server.HtmlEncode(ShopPath & "." & Convert.ToString(Model_Img.imgurl)) & """ height=""24px"" width=""108px""></a></td>")
                ' A short last row is closed after the loop, so 9 shown logos make rows of 7 and 2.
                If tr Mod 7 = 0 Then sb.Append("</tr>")
            End If
        Next
        ' When no logo is shown, tr is 0, 0 Mod 7 is 0, and no stray closing tag is written.
        If tr Mod 7 <> 0 Then sb.Append("</tr>")
        Lit_Brand.Text = sb.ToString
        ' The same builder is reused for the next literal, so it must be emptied here.
        sb.Remove(0, sb.Length)
        ds.Clear()
        '目录树(横栏)
        ds = Bll_Category.GetList("sty=0 and fid=0 order by sort")
        For i = 0 To ds.Tables(0).Rows.Count - 1
            ' The div_tree_ id is what JSload targets when it fades a hidden category.
            sb.Append("<div id=""div_tree_" & ds.Tables(0).Rows(i)("id") & """ class=""ll_box01 mb10"">")
            ' Only the category name is HTML-encoded; the id goes straight into the URLs and
            ' script calls, and each control posts that id to its own handler under ShopPath.
            sb.Append("<div class=""title01 mb7""><div id=""div_category_" & ds.Tables(0).Rows(i)("id") & """><a href=""Get_List.aspx?Cid=" & ds.Tables(0).Rows(i)("id") & """  style=""color:#000000"">" & Server.HtmlEncode(Convert.ToString(ds.Tables(0).Rows(i)("Name"))) & "</a></div><a href=""javascript:showWin('url','/window/edit_category.aspx',{cid:" & ds.Tables(0).Rows(i)("id") & "},424);""><img src=""" & ImgPath & "img/b01.gif"" title=""编辑此分类及其所属分类""></a><a href=""javascript:"" onclick=""dis_category('" & ShopPath & "ashx/dis_category.ashx'," & ds.Tables(0).Rows(i)("id") & ")""><img src=""" & ImgPath & "img/b02.gif"" title=""点击此处可隐藏""></a><a href=""javascript:"" onclick=""sort_category('" & ShopPath & "ashx/up_category.ashx'," & ds.Tables(0).Rows(i)("id") & ",'up')""><img src=""" & ImgPath & "img/b03.gif"" title=""点上移一位""></a><a href=""javascript:"" onclick=""sort_category('" & ShopPath & "ashx/down_category.ashx'," & ds.Tables(0).Rows(i)("id") & ",'down')""><img src=""" & ImgPath & "img/b04.gif"" title=""下移一位""></a><a href=""javascript:"" onclick=""if (confirm('删除此类将同时删除下属所有子类及产品相关信息，确实要删除吗？')==true) {del_category('" & ShopPath & "ashx/del_category.ashx'," & ds.Tables(0).Rows(i)("id") & ")}""><img src=""" & ImgPath & "img/b05.gif"" title=""删除此分类""></a></div>" & vbCr)
            sb.Append("<div class=""ll_area01"">" & vbCr)
            sb.Append("	<ul class=""list01"" id=""ul_category_" & ds.Tables(0).Rows(i)("id") & """>" & vbCr)
            ' distree lists one level of children only; deeper levels are not shown here.
            sb.Append(distree(ds.Tables(0).Rows(i)("id")))
            sb.Append("	</ul>" & vbCr)
            sb.Append("</div>" & vbCr)
            sb.Append("</div>" & vbCr)
        Next
        ds.Clear()
        Lit_Tree.Text = sb.ToString
        sb.Remove(0, sb.Length)
        '目录树(竖栏)
        ds = Bll_Category.GetList("sty=1 and fid=0 order by sort")
        For i = 0 To ds.Tables(0).Rows.Count - 1
            sb.Append("<!---->" & vbCr)
            sb.Append("<div id=""div_tree_" & ds.Tables(0).Rows(i)("id") & """ class=""lr_box01"">" & vbCr)
            ' Unlike the horizontal bar, the name is not linked, and editing opens
            ' edit_category_son.aspx at width 482.
            sb.Append("	<div class=""title01 mb7""><div id=""div_category_" & ds.Tables(0).Rows(i)("id") & """>" & Server.HtmlEncode(Convert.ToString(ds.Tables(0).Rows(i)("Name"))) & "</div><a href=""javascript:showWin('url','/window/edit_category_son.aspx',{cid:" & ds.Tables(0).Rows(i)("id") & "},482);""><img src=""" & ImgPath & "img/b01.gif"" title=""编辑此分类""></a><a href=""javascript:"" onclick=""dis_category('" & ShopPath & "ashx/dis_category.ashx'," & ds.Tables(0).Rows(i)("id") & ")""><img src=""" & ImgPath & "img/b02.gif"" title=""点击此处可隐藏""></a><a href=""javascript:"" onclick=""sort_category('" & ShopPath & "ashx/up_category.ashx'," & ds.Tables(0).Rows(i)("id") & ",'up')""><img src=""" & ImgPath & "img/b03.gif"" title=""点上移一位""></a><a href=""javascript:"" onclick=""sort_category('" & ShopPath & "ashx/down_category.ashx'," & ds.Tables(0).Rows(i)("id") & ",'down')""><img src=""" & ImgPath & "img/b04.gif"" title=""下移一位""></a><a href=""javascript:"" onclick=""if (confirm('删除此类将同时删除下属所有子类及产品相关信息，确实要删除吗？')==true) {del_category('" & ShopPath & "ashx/del_category.ashx'," & ds.Tables(0).Rows(i)("id") & ")}""><img src=""" & ImgPath & "img/b05.gif"" title=""删除此分类""></a></div>" & vbCr)
            sb.Append("	<div class=""lr_text01""  id=""div_tree_content_" & ds.Tables(0).Rows(i)("id") & """>" & vbCr)
            ' ColumnNums sets the shelf width; dispro writes items only for 3 or 5, so any other
            ' value gives an empty box.
            sb.Append(dispro(ds.Tables(0).Rows(i)("id"), ds.Tables(0).Rows(i)("ColumnNums")))
            sb.Append("	</div>" & vbCr)
            sb.Append("</div>" & vbCr)
            sb.Append("<div class=""clear""></div>" & vbCr)
            sb.Append("<!---->" & vbCr)
        Next
        ds.Clear()
        Lit_Main.Text = sb.ToString
    End Sub

    '产品列表
    Private Function dispro(ByVal cid As Integer, ByVal trnums As Integer) As String
        ' Sort rows link products to the category (cid, proid) and set their order on the shelf.
        Dim Bll_Sort As New MelriTec.BLL.MelriTec_Sort()
        Dim sb As New StringBuilder
        Dim i As Integer = 0
        Dim n As Integer = 0
        Dim ds As DataSet = Bll_Sort.GetList(" cid=" & cid & " order by sort")
        ' A category with no sort rows gives an empty string, so the box is left empty.
        If ds.Tables(0).Rows.Count < 1 Then
            Return ""
        Else
            ' The last sort row whose product still exists ends the shelf's last row.
            Dim last As Integer = ds.Tables(0).Rows.Count - 1
            ' Scans back from the end past rows whose product no longer exists. With 4 rows where
            ' rows 2 and 3 are missing, last becomes 1. Row 0 is never tested, so last is at least
            ' 0.
            Do While last > 0 AndAlso Not Bll_Product.Exists(ds.Tables(0).Rows(last)("proid"))
                last = last - 1
            Loop
            ' i walks every sort row, while n counts only the products actually rendered; row
            ' breaks are based on n, so missing products do not shift the layout.
            For i = 0 To ds.Tables(0).Rows.Count - 1
                If Bll_Product.Exists(ds.Tables(0).Rows(i)("proid")) Then
                    Model_Product = Bll_Product.GetModel(ds.Tables(0).Rows(i)("proid"))
                    Select Case trnums
                        Case 3
                            ' Three columns, five products: n=0 opens a ul, n=2 is a row end with
                            ' no right padding and closes it, n=3 opens another, n=4 has i=last
                            ' and closes it. The "<> 1" test keeps a lone item on a new row in the
                            ' opening branch, so its ul is still written.
                            If ((n + 1) Mod trnums = 0 Or i = last) And (n + 1) Mod trnums <> 1 Then
                                '一列结尾
                                sb.Append("<li id=""li_" & ds.Tables(0).Rows(i)("proid") & """ style=""float:left;padding-bottom:10px;"">" & vbCr)
                            ElseIf (n + 1) Mod trnums = 1 Then
                                '一列开头
                                sb.Append("<ul>" & vbCr)
                                sb.Append("<li id=""li_" & ds.Tables(0).Rows(i)("proid") & """ style=""float:left;padding-right:18px;padding-bottom:10px;"">" & vbCr)
                            Else
                                '其他
                                sb.Append("<li id=""li_" & ds.Tables(0).Rows(i)("proid") & """ style=""float:left;padding-right:18px;padding-bottom:10px;"">" & vbCr)
                            End If
                            sb.Append("					<table>" & vbCr)
                            sb.Append("						<tr><td class=""pb8"">")
                            ' The first image by sort is used; "M" is passed to Get_Img for the
                            ' 170px three-column layout.
                            If Bll_Img.GetList(" proid=" & ds.Tables(0).Rows(i)("proid") & "  order by sort").Tables(0).Rows.Count > 0 Then
                                Model_Img = Bll_Img.GetModel(" proid=" & ds.Tables(0).Rows(i)("proid") & "  order by sort")
                                sb.Append("<a href=""Get_product_info.aspx?cid=" & ds.Tables(0).Rows(i)("cid") & "&proid=" & ds.Tables(0).Rows(i)("proid") & """><img id=""img_pro_" & Model_Img.id & """ src=""" & ShopPath & "." & obj.Get_Img("M", Model_Img.imgurl.ToString) & """ class=""bd1"" width=""170px""></a>")
                            Else
                                ' With no image, a placeholder links to the shelf edit dialog
                                ' instead of the product page.
                                sb.Append("<a href=""javascript:showWin('url','/window/edit_shelf.aspx',{cid:" & cid & ",id:" & ds.Tables(0).Rows(i)("proid") & "},482);""><img id=""img_pro_" & Model_Img.id & """ src=""" & ImgPath & "img/bg03.gif"" class=""bd1"" width=""170px""></a>")
                            End If
                            ' Shows price inside the money span, then zprice, each with the
                            ' configured currency prefix; the buy link sends the proid to
                            ' add_ordersinfo.
                            sb.Append("</td></tr><tr><td align=""center"" class=""lh-18"">" & Server.HtmlEncode(Convert.ToString(Model_Product.name)) & "<br /><span class=""money"">" & config.Currency() & Model_Product.price & "</span> " & config.Currency() & Model_Product.zprice & "<br /><a href=""javascript:"" onclick=""javascript:add_ordersinfo('" & ShopPath & "ashx/add_ordersinfo.ashx'," & ds.Tables(0).Rows(i)("proid") & ",'" & ShopPath & "')"">购买</a> | " & vbCr)
                            ' Deleting passes the product id, the category and this row's sort
                            ' value, so the handler can act on this shelf slot.
                            sb.Append("						  <a href=""javascript:showWin('url','/window/edit_shelf.aspx',{cid:" & cid & ",id:" & ds.Tables(0).Rows(i)("proid") & "},482);""><img src=""" & ImgPath & "img/b01.gif"" title=""编辑此产品""></a><a href=""javascript:"" onclick=""sort_product('" & ShopPath & "ashx/up_product.ashx'," & ds.Tables(0).Rows(i)("proid") & "," & cid & ",'" & ShopPath & "')""><img src=""" & ImgPath & "img/b03.gif"" title=""点上移一位""></a><a href=""javascript:"" onclick=""sort_product('" & ShopPath & "ashx/down_product.ashx'," & ds.Tables(0).Rows(i)("proid") & "," & cid & ",'" & ShopPath & "')""><img src=""" & ImgPath & "img/b04.gif"" title=""下移一位""></a><a href=""javascript:"" onclick=""if (confirm('确实要删除吗？')==true) {clear_product('" & ShopPath & "ashx/clear_product.ashx'," & Model_Product.id & "," & cid & "," & ds.Tables(0).Rows(i)("sort") & ",'" & ShopPath & "')}""><img src=""" & ImgPath & "img/b05.gif"" title=""删除此产品""></a></td></tr>" & vbCr)
                            sb.Append("					</table>" & vbCr)
                            sb.Append("</li>" & vbCr)
                            ' A row closes after every trnums items or at the last existing
                            ' product, so a short final row is still closed.
                            If (n + 1) Mod trnums = 0 Or i = last Then
                                '一列结尾
                                sb.Append("</ul>" & vbCr)
                                sb.Append("<div class=""clear""></div>")
                            End If
                        Case 5
                            ' The same row logic as the three-column case, with 14px spacing
                            ' instead of 18px.
                            If ((n + 1) Mod trnums = 0 Or i = last) And (n + 1) Mod trnums <> 1 Then
                                '一列结尾
                                sb.Append("<li id=""li_" & ds.Tables(0).Rows(i)("proid") & """ style=""float:left;padding-bottom:10px;"">" & vbCr)
                            ElseIf (n + 1) Mod trnums = 1 Then
                                '一列开头
                                sb.Append("<ul>" & vbCr)
                                sb.Append("<li id=""li_" & ds.Tables(0).Rows(i)("proid") & """ style=""float:left;padding-right:14px;padding-bottom:10px;"">" & vbCr)
                            Else
                                '其他
                                sb.Append("<li id=""li_" & ds.Tables(0).Rows(i)("proid") & """ style=""float:left;padding-right:14px;padding-bottom:10px;"">" & vbCr)
                            End If
                            sb.Append("					<table>" & vbCr)
                            sb.Append("						<tr><td class=""pb8"">")
                            If Bll_Img.GetList(" proid=" & ds.Tables(0).Rows(i)("proid") & "  order by sort").Tables(0).Rows.Count > 0 Then
                                Model_Img = Bll_Img.GetModel(" proid=" & ds.Tables(0).Rows(i)("proid") & "  order by sort")
                                ' The five-column layout asks Get_Img for "S" and draws images
                                ' 93px wide.
                                sb.Append("<a href=""Get_product_info.aspx?cid=" & ds.Tables(0).Rows(i)("cid") & "&proid=" & ds.Tables(0).Rows(i)("proid") & """><img id=""img_pro_" & Model_Img.id & """ src=""" & ShopPath & "." & obj.Get_Img("S", Model_Img.imgurl.ToString) & """ class=""bd1"" width=""93px""></a>")
                            Else
                                sb.Append("<a href=""javascript:showWin('url','/window/edit_shelf.aspx',{cid:" & cid & ",id:" & ds.Tables(0).Rows(i)("proid") & "},482);""><img id=""img_pro_" & Model_Img.id & """ src=""" & ImgPath & "img/bg01.gif"" class=""bd1"" width=""93px""></a>")
                            End If
                            ' The fixed width and word-break keep long names inside the narrow
                            ' 93px cell.
                            sb.Append("</td></tr><tr><td align=""center"" class=""lh-18"" width=""93px"" style=""table-layout:fixed; word-break: all"">" & Server.HtmlEncode(Convert.ToString(Model_Product.name)) & "<br /><span class=""money"">" & config.Currency() & Model_Product.price & "</span> " & config.Currency() & Model_Product.zprice & "<br /><a href=""javascript:"" onclick=""javascript:add_ordersinfo('" & ShopPath & "ashx/add_ordersinfo.ashx'," & ds.Tables(0).Rows(i)("proid") & ",'" & ShopPath & "')"">购买</a>|" & vbCr)
                            sb.Append("						  <a href=""javascript:showWin('url','/window/edit_shelf.aspx',{cid:" & cid & ",id:" & ds.Tables(0).Rows(i)("proid") & "},482);""><img src=""" & ImgPath & "img/b01.gif"" title=""编辑此产品""></a><a href=""javascript:"" onclick=""sort_product('" & ShopPath & "ashx/up_product.ashx'," & ds.Tables(0).Rows(i)("proid") & "," & cid & ",'" & ShopPath & "')""><img src=""" & ImgPath & "img/b03.gif"" title=""点上移一位""></a><a href=""javascript:"" onclick=""sort_product('" & ShopPath & "ashx/down_product.ashx'," & ds.Tables(0).Rows(i)("proid") & "," & cid & ",'" & ShopPath & "')""><img src=""" & ImgPath & "img/b04.gif"" title=""下移一位""></a><a href=""javascript:"" onclick=""if (confirm('确实要删除吗？')==true) {clear_product('" & ShopPath & "ashx/clear_product.ashx'," & Model_Product.id & "," & cid & "," & ds.Tables(0).Rows(i)("sort") & ",'" & ShopPath & "')}""><img src=""" & ImgPath & "img/b05.gif"" title=""删除此产品""></a></td></tr>" & vbCr)
                            sb.Append("					</table>" & vbCr)
                            sb.Append("</li>" & vbCr)
                            If (n + 1) Mod trnums = 0 Or i = last Then
                                '一列结尾
                                sb.Append("</ul>" & vbCr)
                                sb.Append("<div class=""clear""></div>")
                            End If
                    End Select
                    ' Incremented only for products that exist, whatever trnums is.
                    n = n + 1
                End If
            Next
            Return sb.ToString
        End If
    End Function

    '目录树
    Private Function distree(ByVal fid As Integer) As String
        Dim sb As New StringBuilder
        Dim i As Integer = 0
        ' Filters only on fid, so children of any sty are listed, ordered by sort.
        Dim ds As DataSet = Bll_Category.GetList(" fid=" & fid & " order by sort")
        For i = 0 To ds.Tables(0).Rows.Count - 1
            ' Each child links to Get_List.aspx by its id; only the name is HTML-encoded.
            sb.Append("		<li id=""li_category_" & ds.Tables(0).Rows(i)("id") & """><a href=""Get_List.aspx?Cid=" & ds.Tables(0).Rows(i)("id") & """><div id=""div_category_" & ds.Tables(0).Rows(i)("id") & """>" & Server.HtmlEncode(Convert.ToString(ds.Tables(0).Rows(i)("Name"))) & "</div></a></li>" & vbCr)
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' The emitted script depends on DisBrand, which main sets and a postback takes back from view
    ''' state.
    ''' </summary>
    Public Function JSload() As String
        Dim sb As New StringBuilder
        Dim i As Integer = 0
        sb.Append("$(document).ready(function(){" & vbCr)
        ' DisBrand is written into the script as a number, so the test runs in the browser; when
        ' it is 0 the brand block fades to 30% opacity.
        sb.Append("    if (" & DisBrand & "==0){" & vbCr)
        sb.Append("        $('#div_brand').fadeTo(""slow"", 0.30);" & vbCr)
        sb.Append("        $('#div_brand').val(1);" & vbCr)
        sb.Append("    }" & vbCr)
        ' Hidden top-level categories of both sty values are matched here, since main gives each
        ' of them a div_tree_ id. This query runs on every call, including postbacks.
        Dim ds As DataSet = Bll_Category.GetList(" display=0 and fid=0")
        For i = 0 To ds.Tables(0).Rows.Count - 1
            sb.Append("        $('#div_tree_" & ds.Tables(0).Rows(i)("id") & "').fadeTo(""slow"", 0.30);" & vbCr)
            ' Each faded box also gets val(1), the same marker set on the brand block.
            sb.Append("        $('#div_tree_" & ds.Tables(0).Rows(i)("id") & "').val(1)" & vbCr)
        Next
        ds.Clear()
        sb.Append("}); " & vbCr)
        Return sb.ToString
    End Function
End Class
