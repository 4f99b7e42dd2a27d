' Renders a product-listing page. It calls obj.IsAdmin, reads the category id, search keywords and
' page number from the query string, and on the first request builds HTML fragments as strings for
' literal and label controls. main fills three areas: a brand-logo strip, a sidebar of top-level
' categories with their direct children from distree, and a main panel. The panel shows either a
' category with a CatePath breadcrumb and a paged grid from dispro, or a keyword-search grid from
' dispro_nosort. Both grid builders share the page fields keys, PageNow and PageSize and configure
' the PageEnd1 pager. JSload turns DisBrand into a jQuery startup script, and ViewState carries
' DisBrand across postbacks.
Imports System.Text
Imports MelriTec.Common.GSRequest
Partial Class Aspx_1_Get_List
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' The BLL objects take where-clause strings that may end with an "order by" part. The Model
    ''' fields are shared by every method and overwritten by each GetModel call, so reading one
    ''' gives whatever the most recent lookup in any method stored.
    ''' </summary>
    Dim Bll_Config As MelriTec.BLL.MelriTec_Config = New MelriTec.BLL.MelriTec_Config
    Dim Model_Config As MelriTec.Model.MelriTec_Config = New MelriTec.Model.MelriTec_Config
    Dim Bll_Style As MelriTec.BLL.MelriTec_Style = New MelriTec.BLL.MelriTec_Style
    Dim Model_Style As MelriTec.Model.MelriTec_Style = New MelriTec.Model.MelriTec_Style
    Dim Bll_Product As MelriTec.BLL.MelriTec_Product = New MelriTec.BLL.MelriTec_Product
    Dim Model_Product As MelriTec.Model.MelriTec_Product = New MelriTec.Model.MelriTec_Product
    Dim Bll_Img As MelriTec.BLL.MelriTec_Img = New MelriTec.BLL.MelriTec_Img
    Dim Model_Img As MelriTec.Model.MelriTec_Img = New MelriTec.Model.MelriTec_Img
    Dim Bll_Category As MelriTec.BLL.MelriTec_Category = New MelriTec.BLL.MelriTec_Category
    Dim Model_Category As MelriTec.Model.MelriTec_Category = New MelriTec.Model.MelriTec_Category
    ''' <summary>
    ''' config supplies the style id, image and shop paths and the currency prefix used throughout
    ''' the generated HTML.
    ''' </summary>
    Dim config As New Config()
    ''' <summary>
    ''' ImgPath and ShopPath are public, so the markup can read them as well. ImgPath prefixes the
    ''' icon images; ShopPath prefixes handler URLs and stored image paths.
    ''' </summary>
    Public ImgPath As String = config.ImgPath()
    Public ShopPath As String = config.ShopPath
    ''' <summary>
    ''' DisBrand stays 1 unless the active style record has DisBrand 0; JSload reads it to dim the
    ''' brand area.
    ''' </summary>
    Dim DisBrand As Integer = 1
    ''' <summary>
    ''' The -1 default matches no category id, so main then shows the search-result panel instead of
    ''' a category panel.
    ''' </summary>
    Public Cid As Integer = -1
    Dim PageNow As Integer = 1
    ''' <summary>
    ''' dispro and dispro_nosort overwrite PageSize from the column count before paging; 15 survives
    ''' only when some other column count is passed to dispro.
    ''' </summary>
    Dim PageSize As Integer = 15
    Dim keys As String = ""

    ''' <summary>
    ''' This class-level PubLib is the one the grid builders use for Get_Img; Page_Load declares a
    ''' separate local instance.
    ''' </summary>
    Dim obj As New PubLib
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim obj As New PubLib
        ' Runs before any query-string value is read or any HTML is built.
        obj.IsAdmin()

        ' The second argument is passed as the fallback value, so a missing cid means -1 and a
        ' missing Pagenow means page 1.
        Cid = GetInt("cid", -1)
        keys = GetString("keys")
        PageNow = GetInt("Pagenow", 1)
        ' HTML is built only on the first request. DisBrand is a plain field that resets to 1 on
        ' each request, so it is saved here and restored on postback; that keeps JSload consistent
        ' with what main derived.
        If Not IsPostBack Then
            main()
            ViewState("DisBrand") = DisBrand
        Else
            ' The ViewState entry is an Object and is converted implicitly to Integer on
            ' assignment.
            DisBrand = ViewState("DisBrand")
        End If
    End Sub
    Private Sub main()
        ' Without a config record main returns before filling any literal or label.
        If Not Bll_Config.Exists Then

            Exit Sub
        End If
        ' StyleId picks the style record that supplies the notice, tips and brand-title texts and
        ' the DisBrand flag.
        Dim StyleId As Integer = config.StyleId
        Dim i As Integer = 0

        Dim strtmp As New StringBuilder()
        Model_Config = Bll_Config.GetModel
        If Bll_Style.Exists(StyleId) Then
            Model_Style = Bll_Style.GetModel(StyleId)
            ' Only < and > are escaped, and each LF becomes <br />. A CRLF pair therefore renders
            ' as a CR followed by the break.
            Lab_Title_Notice.Text = Model_Style.Title_Notice.Replace("<", "&lt;").Replace(">", "&gt;").Replace(vbLf, "<br />")
            Lab_Notice.Text = Model_Style.Notice.Replace("<", "&lt;").Replace(">", "&gt;").Replace(vbLf, "<br />")
            Lab_Title_Tips.Text = Model_Style.Title_Tips.Replace("<", "&lt;").Replace(">", "&gt;").Replace(vbLf, "<br />")
            Lab_Tips.Text = Model_Style.Tips.Replace("<", "&lt;").Replace(">", "&gt;").Replace(vbLf, "<br />")
            Lab_Brand.Text = Model_Style.Title_brannd.Replace("<", "&lt;").Replace(">", "&gt;").Replace(vbLf, "<br />")
            If Model_Style.DisBrand = 0 Then
                DisBrand = 0
            End If
        End If


        ' m counts only products that actually have a brand image, so rows of seven cells are
        ' formed from displayed logos, not from product rows.
        Dim m As Integer = 0

        ' Products with sty=2 form the brand strip, ordered by sort and then newest id. A product
        ' appears only if an image with sty=2 and its proid exists.
        Dim ds_product As DataSet = Bll_Product.GetList("sty=2 order by sort,id desc")
        For i = 0 To ds_product.Tables(0).Rows.Count - 1
            If Bll_Img.GetList("sty=2 and proid=" & ds_product.Tables(0).Rows(i)("id") & "").Tables(0).Rows.Count > 0 Then
                Model_Img = Bll_Img.GetModel("sty=2 and proid=" & ds_product.Tables(0).Rows(i)("id") & "")
                m = m + 1
                ' Example with 9 logos: m=1 and m=8 open rows, m=7 closes the first row, and 9 Mod
                ' 7 = 2 leaves a two-cell row to close after the loop.
                If (m Mod 7) = 1 Then
                    strtmp.Append("<tr>")
                End If
                ' The link goes to the product's url column. The image source is ShopPath, a dot,
                ' then the stored imgurl.
                strtmp.Append("<td height=""24""><a href=""" & ds_product.Tables(0).Rows(i)("url") & """><img src=""" & ShopPath & "." & Model_Img.imgurl & """ height=""24px"" width=""108px""></a></td>")
                ' A partial final row is terminated after the loop.
                If (m Mod 7) = 0 Then
                    strtmp.Append("</tr>")
                End If
            End If
        Next
        If (m Mod 7) <> 0 Then strtmp.Append("</tr>")
        Lit_Brand.Text = strtmp.ToString
        ' The builder is emptied so the same instance can collect the sidebar next.
        strtmp.Remove(0, strtmp.Length)
        ds_product.Clear()

        ' Top-level categories only. Each box gets edit, hide, move-up, move-down and delete
        ' buttons, and each button's client call has the category id built in.
        Dim ds_category As DataSet = Bll_Category.GetList("sty=0 and fid=0 order by sort")
        For i = 0 To ds_category.Tables(0).Rows.Count - 1
            ' JSload targets the div_tree_ id to dim hidden categories; div_category_ and the ul
            ' ids are keyed by the same category id.
            strtmp.Append("<div id=""div_tree_" & ds_category.Tables(0).Rows(i)("id") & """ class=""ll_box01 mb10"">")
            strtmp.Append("<div class=""title01 mb7""><div id=""div_category_" & ds_category.Tables(0).Rows(i)("id") & """><a href=""Get_List.aspx?Cid=" & ds_category.Tables(0).Rows(i)("id") & """  style=""color:#000000"">" & Server.HtmlEncode(Convert.ToString(ds_category.Tables(0).Rows(i)("Name"))) & "</a></div><a href=""javascript:showWin('url','/window/edit_category.aspx',{cid:" & ds_category.Tables(0).Rows(i)("id") & "},424);""><img src=""" & ImgPath & "img/b01.gif"" title=""编辑此分类及其所属分类""></a><a href=""javascript:"" onclick=""dis_category('" & ShopPath & "ashx/dis_category.ashx'," & ds_category.Tables(0).Rows(i)("id") & ")""><img src=""" & ImgPath & "img/b02.gif"" title=""点击此处可隐藏""></a><a href=""javascript:"" onclick=""sort_category('" & ShopPath & "ashx/up_category.ashx'," & ds_category.Tables(0).Rows(i)("id") & ",'up')""><img src=""" & ImgPath & "img/b03.gif"" title=""点上移一位""></a><a href=""javascript:"" onclick=""sort_category('" & ShopPath & "ashx/down_category.ashx'," & ds_category.Tables(0).Rows(i)("id") & ",'down')""><img src=""" & ImgPath & "img/b04.gif"" title=""下移一位""></a><a href=""javascript:"" onclick=""if (confirm('删除此类将同时删除下属所有子类及产品相关信息，确实要删除吗？')==true) {del_category('" & ShopPath & "ashx/del_category.ashx'," & ds_category.Tables(0).Rows(i)("id") & ")}""><img src=""" & ImgPath & "img/b05.gif"" title=""删除此分类""></a></div>" & vbCr)
            strtmp.Append("<div class=""ll_area01"">" & vbCr)
            strtmp.Append("	<ul class=""list01"" id=""ul_category_" & ds_category.Tables(0).Rows(i)("id") & """>" & vbCr)
            ' distree lists only the direct children of this category, so deeper levels never
            ' appear in the sidebar.
            strtmp.Append(distree(ds_category.Tables(0).Rows(i)("id")))
            strtmp.Append("	</ul>" & vbCr)
            strtmp.Append("</div>" & vbCr)
            strtmp.Append("</div>" & vbCr)
        Next

        ds_category.Clear()
        Lit_Tree.Text = strtmp.ToString
        strtmp.Remove(0, strtmp.Length)
        ' Cid is an Integer, so this clause contains only a number. The default -1 finds no row
        ' and leads to the search branch.
        Dim ds As DataSet = Bll_Category.GetList("id=" & Cid & " order by sort")
        If ds.Tables(0).Rows.Count > 0 Then
            strtmp.Append("<!---->" & vbCr)
            strtmp.Append("<div id=""div_tree_" & Cid & """ class=""lr_box01"">" & vbCr)
            ' The header shows the category's breadcrumb from CatePath. Its two edit buttons open
            ' the same dialog, with action 'category' or 'product'.
            strtmp.Append("	<div class=""title01 mb7""><div style=""float:left;"" id=""div_category_" & Cid & """>" & CatePath(Integer.Parse(ds.Tables(0).Rows(0)("id"))) & "</div>&nbsp;<a href=""javascript:showWin('url','/window/edit_category_list.aspx',{cid:" & Cid & ",action:'category'},600);""><img src=""" & ImgPath & "img/b01.gif"" title=""编辑此分类""></a><a href=""javascript:showWin('url','/window/edit_category_list.aspx',{cid:" & Cid & ",action:'product'},600);""><img src=""" & ImgPath & "img/b06.gif"" title=""点击此处添加商品""></a><a href=""javascript:"" onclick=""if (confirm('删除此类将同时删除下属所有子类及产品相关信息，确实要删除吗？')==true) {del_category('" & ShopPath & "ashx/del_category.ashx'," & Cid & ")}""><img src=""" & ImgPath & "img/b05.gif"" title=""删除此分类""></a></div>" & vbCr)
            strtmp.Append("	<div class=""lr_text01""  id=""div_tree_content_" & Cid & """>" & vbCr)

            ' The category's ColumnNums chooses the grid layout; dispro renders items only for 3
            ' or 5.
            strtmp.Append(dispro(Cid, ds.Tables(0).Rows(0)("ColumnNums")))
            strtmp.Append("	</div>" & vbCr)
            strtmp.Append("</div>" & vbCr)
            strtmp.Append("<!---->" & vbCr)
        Else
            ' Search branch: passing 0 means no category filter, so all products matching keys are
            ' shown, five per row.
            strtmp.Append("<!---->" & vbCr)
            strtmp.Append("<div id=""div_tree_0"" class=""lr_box01"">" & vbCr)
            strtmp.Append("	<div class=""title01 mb7""><div id=""div_category_0"">搜索结果：</div>&nbsp;</div>" & vbCr)
            strtmp.Append("	<div class=""lr_text01""  id=""div_tree_content_0"">" & vbCr)

            strtmp.Append(dispro_nosort(0, 5))
            strtmp.Append("	</div>" & vbCr)
            strtmp.Append("</div>" & vbCr)
            strtmp.Append("<!---->" & vbCr)
        End If
        ds.Clear()
        Lit_Main.Text = strtmp.ToString
    End Sub
    ''' <summary>
    ''' Renders one page of products from the category and all its descendants as rows of trnums
    ''' items, and sets up the pager. When nothing matches it returns an empty string before
    ''' touching PageEnd1.
    ''' </summary>
    Private Function dispro(ByVal cid As Integer, ByVal trnums As Integer) As String
        Dim Bll_View_Product As New MelriTec.BLL.View_Product
        Dim strtmp As New StringBuilder()
        Dim i As Integer = 0
        Dim j As Integer = 0
        ' Both layouts give five rows per page: 3 columns × 5 = 15 items, 5 columns × 5 = 25
        ' items.
        Select Case trnums
            Case 3
                PageSize = 15
            Case 5
                PageSize = 25
        End Select

        Dim str As String = "sty=0"
        Dim cidstr As String = cid.ToString
        ' Each path is wrapped in pipes and searched for |cid|, so only whole ids match. With cid
        ' 4, path "1|4|9" becomes "|1|4|9|" and matches, while "1|14" does not. cidstr ends up as
        ' a comma list starting with cid itself, such as "4,9,12".
        Dim ds As DataSet = Bll_Category.GetList("'|' + path + '|' like '%|" & cid.ToString & "|%'")
        For i = 0 To ds.Tables(0).Rows.Count - 1

            cidstr = cidstr & "," & ds.Tables(0).Rows(i)("id")
        Next
        ds.Clear()
        ' With cid 0 or below no category clause is added, and every sty=0 product matching the
        ' keys is listed.
        If cid > 0 Then
            str = str & " and cid in (" & cidstr & ")"
        End If
        If keys.Trim <> "" Then
            ' Doubling single quotes keeps a quote in the keywords inside the SQL string literal.
            ' The same term is matched against name, brand and prono.
            Dim safeKeys As String = keys.Replace("'", "''")
            str = str & " and (name like'%" & safeKeys & "%' or brand like'%" & safeKeys & "%' or prono like '%" & safeKeys & "%')"
        End If
        ds = Bll_View_Product.GetList(" " & str & " order by sort")
        If ds.Tables(0).Rows.Count < 1 Then
            Return ""
        End If
        ' Page slot j maps to result row i = (PageNow-1)*PageSize + j, so page 2 at 15 per page
        ' covers rows 15 to 29. The loop stops at the first row outside the result, which includes
        ' negative i when PageNow is below 1.
        For j = 0 To PageSize - 1
            i = (PageNow - 1) * PageSize + j
            If i < 0 Or i >= ds.Tables(0).Rows.Count Then

                Exit For
            End If
            ' A row whose product record no longer exists emits nothing, but it still uses up its
            ' slot j.
            If Bll_Product.Exists(ds.Tables(0).Rows(i)("proid")) Then
                Model_Product = Bll_Product.GetModel(ds.Tables(0).Rows(i)("proid"))
                ' The 3 and 5 cases differ only in padding, image size variant, width and
                ' placeholder image. A change to one branch usually has to be repeated in the
                ' other, and in dispro_nosort.
                Select Case trnums
                    Case 3
                        ' A grid row ends on every trnums-th slot, on the last slot of the page,
                        ' or on the last row of the result. The same three tests must stay
                        ' identical to the ones that emit the closing </ul> further down; a slot
                        ' that starts a row still opens it.
                        If ((j + 1) Mod trnums = 0 Or j = PageSize - 1 Or i = ds.Tables(0).Rows.Count - 1) And (j + 1) Mod trnums <> 1 Then
                            ' The last item of a row gets no right padding. With 7 results on page
                            ' 1: j=0 and j=3 open a <ul>, j=2 and j=5 close it, and j=6 is both a
                            ' row start and the last result, so it opens and closes its own
                            ' one-item row.
                            strtmp.Append("<li id=""li_" & ds.Tables(0).Rows(i)("proid") & """ style=""float:left;padding-bottom:10px;"">" & vbCr)
                        ElseIf (j + 1) Mod trnums = 1 Then
                            strtmp.Append("<ul>" & vbCr)
                            strtmp.Append("<li id=""li_" & ds.Tables(0).Rows(i)("proid") & """ style=""float:left;padding-right:18px;padding-bottom:10px;"">" & vbCr)
                        Else
                            strtmp.Append("<li id=""li_" & ds.Tables(0).Rows(i)("proid") & """ style=""float:left;padding-right:18px;padding-bottom:10px;"">" & vbCr)
                        End If
                        strtmp.Append("					<table>" & vbCr)
                        strtmp.Append("						<tr><td class=""pb8"">")
                        ' An item with an image links to the detail page. Without one, a
                        ' placeholder opens the edit dialog with the current cid and page number.
                        If Bll_Img.GetList(" proid=" & ds.Tables(0).Rows(i)("proid") & " ").Tables(0).Rows.Count > 0 Then
                            Model_Img = Bll_Img.GetModel(" proid=" & ds.Tables(0).Rows(i)("proid") & " order by sort")
                            strtmp.Append("<a href=""Get_product_info.aspx?cid=" & ds.Tables(0).Rows(i)("cid") & "&proid=" & ds.Tables(0).Rows(i)("proid") & """><img id=""img_pro_" & Model_Img.id & """ src=""" & ShopPath & "." & obj.Get_Img("M", Model_Img.imgurl.ToString) & """ class=""bd1"" width=""170px""></a>")
                        Else
                            strtmp.Append("<a href=""javascript:showWin('url','/window/edit_product.aspx',{cid:" & cid & ",id:" & ds.Tables(0).Rows(i)("proid") & ",pagenow:" & PageNow & "},624);""><img id=""img_pro_" & Model_Img.id & """ src=""" & ImgPath & "img/bg03.gif"" class=""bd1"" width=""170px""></a>")
                        End If
                        ' Price and zprice are each prefixed with config.Currency. The buy link
                        ' passes the product id and ShopPath to the add_ordersinfo handler call.
                        strtmp.Append("</td></tr><tr><td align=""center"" class=""lh-18"">" & Model_Product.name & "<br /><span class=""money"">" & config.Currency & Model_Product.price & "</span> " & config.Currency & Model_Product.zprice & "<br /><a href=""javascript:"" onclick=""javascript:add_ordersinfo('" & ShopPath & "ashx/add_ordersinfo.ashx'," & ds.Tables(0).Rows(i)("proid") & ",'" & ShopPath & "')"">购买</a> | " & vbCr)
                        ' Delete passes the product id, the category id and the row's sort value
                        ' to clear_product. Move-up and move-down pass the product and category
                        ' ids.
                        strtmp.Append("						  <a href=""javascript:showWin('url','/window/edit_product.aspx',{cid:" & cid & ",id:" & ds.Tables(0).Rows(i)("proid") & ",pagenow:" & PageNow & "},600);""><img src=""" & ImgPath & "img/b01.gif"" title=""编辑此产品""></a><a href=""javascript:"" onclick=""sort_product('" & ShopPath & "ashx/up_product.ashx'," & ds.Tables(0).Rows(i)("proid") & "," & cid & ",'" & ShopPath & "')""><img src=""" & ImgPath & "img/b03.gif"" title=""点上移一位""></a><a href=""javascript:"" onclick=""sort_product('" & ShopPath & "ashx/down_product.ashx'," & ds.Tables(0).Rows(i)("proid") & "," & cid & ",'" & ShopPath & "')""><img src=""" & ImgPath & "img/b04.gif"" title=""下移一位""></a><a href=""javascript:"" onclick=""if (confirm('确实要删除吗？')==true) {clear_product('" & ShopPath & "ashx/clear_product.ashx'," & Model_Product.id & "," & cid & "," & ds.Tables(0).Rows(i)("sort") & ",'" & ShopPath & "')}""><img src=""" & ImgPath & "img/b05.gif"" title=""删除此产品""></a></td></tr>" & vbCr)
                        strtmp.Append("					</table>" & vbCr)
                        strtmp.Append("</li>" & vbCr)
                        If (j + 1) Mod trnums = 0 Or j = PageSize - 1 Or i = ds.Tables(0).Rows.Count - 1 Then
                            strtmp.Append("</ul>" & vbCr)
                            strtmp.Append("<div class=""clear""></div>")
                        End If
                    Case 5
                        ' Same row logic with five items per row: on page 1 a <ul> opens at j=0,
                        ' 5, 10, 15 and 20 and closes at j=4, 9, 14, 19 and 24, or at the last
                        ' result.
                        If ((j + 1) Mod trnums = 0 Or j = PageSize - 1 Or i = ds.Tables(0).Rows.Count - 1) And (j + 1) Mod trnums <> 1 Then
                            strtmp.Append("<li id=""li_" & ds.Tables(0).Rows(i)("proid") & """ style=""float:left;padding-bottom:10px;"">" & vbCr)
                        ElseIf (j + 1) Mod trnums = 1 Then
                            strtmp.Append("<ul>" & vbCr)
                            strtmp.Append("<li id=""li_" & ds.Tables(0).Rows(i)("proid") & """ style=""float:left;padding-right:13px;padding-bottom:10px;"">" & vbCr)
                        Else
                            strtmp.Append("<li id=""li_" & ds.Tables(0).Rows(i)("proid") & """ style=""float:left;padding-right:13px;padding-bottom:10px;"">" & vbCr)
                        End If
                        strtmp.Append("					<table>" & vbCr)
                        strtmp.Append("						<tr><td class=""pb8"">")
                        If Bll_Img.GetList(" proid=" & ds.Tables(0).Rows(i)("proid") & " ").Tables(0).Rows.Count > 0 Then
                            ' The "S" variant at 93px wide keeps five items on a row, against "M"
                            ' at 170px for three.
                            Model_Img = Bll_Img.GetModel(" proid=" & ds.Tables(0).Rows(i)("proid") & "  order by sort")
                            strtmp.Append("<a href=""Get_product_info.aspx?cid=" & ds.Tables(0).Rows(i)("cid") & "&proid=" & ds.Tables(0).Rows(i)("proid") & """><img id=""img_pro_" & Model_Img.id & """ src=""" & ShopPath & "." & obj.Get_Img("S", Model_Img.imgurl.ToString) & """ class=""bd1"" width=""93px""></a>")
                        Else
                            strtmp.Append("<a href=""javascript:showWin('url','/window/edit_product.aspx',{cid:" & cid & ",id:" & ds.Tables(0).Rows(i)("proid") & ",pagenow:" & PageNow & "},624);""><img id=""img_pro_" & Model_Img.id & """ src=""" & ImgPath & "img/bg01.gif"" class=""bd1"" width=""93px""></a>")
                        End If
                        strtmp.Append("</td></tr><tr><td align=""center"" class=""lh-18"">" & Model_Product.name & "<br /><span class=""money"">" & config.Currency & Model_Product.price & "</span> " & config.Currency & Model_Product.zprice & "<br /><a href=""javascript:"" onclick=""javascript:add_ordersinfo('" & ShopPath & "ashx/add_ordersinfo.ashx'," & ds.Tables(0).Rows(i)("proid") & ",'" & ShopPath & "')"">购买</a> | " & vbCr)
                        strtmp.Append("						  <a href=""javascript:showWin('url','/window/edit_product.aspx',{cid:" & cid & ",id:" & ds.Tables(0).Rows(i)("proid") & ",pagenow:" & PageNow & "},600);""><img src=""" & ImgPath & "img/b01.gif"" title=""编辑此产品""></a><a href=""javascript:"" onclick=""sort_product('" & ShopPath & "ashx/up_product.ashx'," & ds.Tables(0).Rows(i)("proid") & "," & cid & ",'" & ShopPath & "')""><img src=""" & ImgPath & "img/b03.gif"" title=""点上移一位""></a><a href=""javascript:"" onclick=""sort_product('" & ShopPath & "ashx/down_product.ashx'," & ds.Tables(0).Rows(i)("proid") & "," & cid & ",'" & ShopPath & "')""><img src=""" & ImgPath & "img/b04.gif"" title=""下移一位""></a><a href=""javascript:"" onclick=""if (confirm('确实要删除吗？')==true) {clear_product('" & ShopPath & "ashx/clear_product.ashx'," & Model_Product.id & "," & cid & "," & ds.Tables(0).Rows(i)("sort") & ",'" & ShopPath & "')}""><img src=""" & ImgPath & "img/b05.gif"" title=""删除此产品""></a></td></tr>" & vbCr)
                        strtmp.Append("					</table>" & vbCr)
                        strtmp.Append("</li>" & vbCr)
                        If (j + 1) Mod trnums = 0 Or j = PageSize - 1 Or i = ds.Tables(0).Rows.Count - 1 Then
                            strtmp.Append("</ul>" & vbCr)
                            strtmp.Append("<div class=""clear""></div>")
                        End If
                End Select
            End If
        Next

        ' pagenum is (rows-1)\PageSize + 1, so 31 rows at 15 per page give 30\15+1 = 3 pages, and
        ' exactly 30 rows give 2. wherestr carries Cid and URL-encoded keys onto every page link.
        PageEnd1.homepage = ShopPath & "Get_List.aspx"
        PageEnd1.num = ds.Tables(0).Rows.Count
        PageEnd1.pagenow = PageNow
        PageEnd1.pagenum = (ds.Tables(0).Rows.Count - 1) \ PageSize + 1
        PageEnd1.wherestr = "Cid=" & cid & "&keys=" & Server.UrlEncode(keys)
        PageEnd1.sys = 3
        Return strtmp.ToString
    End Function
    ''' <summary>
    ''' Search-result variant of dispro. It uses pages of 6 or 10 items and filters by one category
    ''' id only, without descendants, when cid &gt; 0. It orders by sort and then id descending and
    ''' reads name and prices straight from the view rows instead of loading each product. Items get
    ''' edit and delete buttons but no move buttons, and edit links also carry the keywords.
    ''' </summary>
    Private Function dispro_nosort(ByVal cid As Integer, ByVal trnums As Integer) As String
        Dim Bll_View_Product As New MelriTec.BLL.View_Product
        Dim strtmp As New StringBuilder()
        Dim i As Integer = 0
        Dim j As Integer = 0
        Select Case trnums
            Case 3
                PageSize = 6
            Case 5
                PageSize = 10
        End Select

        Dim str As String = "sty=0"
        If cid > 0 Then
            ' sty=0 is already in str, so only the cid clause adds a restriction here.
            str = str & " and sty=0 and cid=" & cid
        End If
        If keys.Trim <> "" Then
            Dim safeKeys As String = keys.Replace("'", "''")
            str = str & " and (name like'%" & safeKeys & "%' or brand like'%" & safeKeys & "%' or prono like '%" & safeKeys & "%')"
        End If
        Dim ds As DataSet = Bll_View_Product.GetList(" " & str & " order by sort,id desc")
        If ds.Tables(0).Rows.Count < 1 Then
            Return ""
        End If
        For j = 0 To PageSize - 1
            ' Same slot-to-row mapping as dispro: page 3 at 10 items covers rows 20 to 29.
            i = (PageNow - 1) * PageSize + j
            If i < 0 Or i >= ds.Tables(0).Rows.Count Then

                Exit For
            End If

            Select Case trnums
                Case 3
                    If ((j + 1) Mod trnums = 0 Or j = PageSize - 1 Or i = ds.Tables(0).Rows.Count - 1) And (j + 1) Mod trnums <> 1 Then
                        strtmp.Append("<li id=""li_" & ds.Tables(0).Rows(i)("proid") & """ style=""float:left;padding-bottom:10px;"">" & vbCr)
                    ElseIf (j + 1) Mod trnums = 1 Then
                        strtmp.Append("<ul>" & vbCr)
                        strtmp.Append("<li id=""li_" & ds.Tables(0).Rows(i)("proid") & """ style=""float:left;padding-right:18px;padding-bottom:10px;"">" & vbCr)
                    Else
                        strtmp.Append("<li id=""li_" & ds.Tables(0).Rows(i)("proid") & """ style=""float:left;padding-right:18px;padding-bottom:10px;"">" & vbCr)
                    End If
                    strtmp.Append("					<table>" & vbCr)
                    strtmp.Append("						<tr><td class=""pb8"">")
                    If Bll_Img.GetList(" proid=" & ds.Tables(0).Rows(i)("proid") & " ").Tables(0).Rows.Count > 0 Then
                        Model_Img = Bll_Img.GetModel(" proid=" & ds.Tables(0).Rows(i)("proid") & " order by sort")
                        strtmp.Append("<a href=""Get_product_info.aspx?cid=" & ds.Tables(0).Rows(i)("cid") & "&proid=" & ds.Tables(0).Rows(i)("proid") & """><img id=""img_pro_" & Model_Img.id & """ src=""" & ShopPath & "." & obj.Get_Img("M", Model_Img.imgurl.ToString) & """ class=""bd1"" width=""170px""></a>")
                    Else
                        ' The keywords go inside a single-quoted JavaScript string within an
                        ' onclick attribute, so they pass through JsString first.
                        strtmp.Append("<a href=""javascript:showWin('url','/window/edit_product.aspx',{cid:" & cid & ",id:" & ds.Tables(0).Rows(i)("proid") & ",pagenow:" & PageNow & ",keys:'" & JsString(keys) & "'},624);""><img id=""img_pro_" & Model_Img.id & """ src=""" & ImgPath & "img/bg03.gif"" class=""bd1"" width=""170px""></a>")
                    End If
                    strtmp.Append("</td></tr><tr><td align=""center"" class=""lh-18"">" & ds.Tables(0).Rows(i)("name") & "<br /><span class=""money"">" & config.Currency & ds.Tables(0).Rows(i)("price") & "</span> " & config.Currency & ds.Tables(0).Rows(i)("zprice") & "<br /><a href=""javascript:"" onclick=""javascript:add_ordersinfo('" & ShopPath & "ashx/add_ordersinfo.ashx'," & ds.Tables(0).Rows(i)("proid") & ",'" & ShopPath & "')"">购买</a> | " & vbCr)
                    ' clear_product receives the row's own cid rather than the cid argument, which
                    ' is 0 when called from the search panel.
                    strtmp.Append("						  <a href=""javascript:showWin('url','/window/edit_product.aspx',{cid:" & cid & ",id:" & ds.Tables(0).Rows(i)("proid") & ",pagenow:" & PageNow & ",keys:'" & JsString(keys) & "'},600);""><img src=""" & ImgPath & "img/b01.gif"" title=""编辑此产品""></a><a href=""javascript:"" onclick=""if (confirm('确实要删除吗？')==true) {clear_product('" & ShopPath & "ashx/clear_product.ashx'," & ds.Tables(0).Rows(i)("proid") & "," & ds.Tables(0).Rows(i)("cid") & "," & ds.Tables(0).Rows(i)("sort") & ",'" & ShopPath & "')}""><img src=""" & ImgPath & "img/b05.gif"" title=""删除此产品""></a></td></tr>" & vbCr)
                    strtmp.Append("					</table>" & vbCr)
                    strtmp.Append("</li>" & vbCr)
                    If (j + 1) Mod trnums = 0 Or j = PageSize - 1 Or i = ds.Tables(0).Rows.Count - 1 Then
                        strtmp.Append("</ul>" & vbCr)
                        ' A fixed 550px spacer follows each row, where dispro uses the clear div.
                        strtmp.Append("<div style=""width:550px; height:1px;""></div>")
                    End If
                Case 5
                    If ((j + 1) Mod trnums = 0 Or j = PageSize - 1 Or i = ds.Tables(0).Rows.Count - 1) And (j + 1) Mod trnums <> 1 Then
                        strtmp.Append("<li id=""li_" & ds.Tables(0).Rows(i)("proid") & """ style=""float:left;padding-bottom:10px;"">" & vbCr)
                    ElseIf (j + 1) Mod trnums = 1 Then
                        strtmp.Append("<ul>" & vbCr)
                        strtmp.Append("<li id=""li_" & ds.Tables(0).Rows(i)("proid") & """ style=""float:left;padding-right:13px;padding-bottom:10px;"">" & vbCr)
                    Else
                        strtmp.Append("<li id=""li_" & ds.Tables(0).Rows(i)("proid") & """ style=""float:left;padding-right:13px;padding-bottom:10px;"">" & vbCr)
                    End If
                    strtmp.Append("					<table>" & vbCr)
                    strtmp.Append("						<tr><td class=""pb8"">")
                    If Bll_Img.GetList(" proid=" & ds.Tables(0).Rows(i)("proid") & " ").Tables(0).Rows.Count > 0 Then
                        Model_Img = Bll_Img.GetModel(" proid=" & ds.Tables(0).Rows(i)("proid") & " order by sort")
                        strtmp.Append("<a href=""Get_product_info.aspx?cid=" & ds.Tables(0).Rows(i)("cid") & "&proid=" & ds.Tables(0).Rows(i)("proid") & """><img id=""img_pro_" & Model_Img.id & """ src=""" & ShopPath & "." & obj.Get_Img("S", Model_Img.imgurl.ToString) & """ class=""bd1"" width=""93px""></a>")
                    Else
                        strtmp.Append("<a href=""javascript:showWin('url','/window/edit_product.aspx',{cid:" & cid & ",id:" & ds.Tables(0).Rows(i)("proid") & ",pagenow:" & PageNow & ",keys:'" & JsString(keys) & "'},624);""><img id=""img_pro_" & Model_Img.id & """ src=""" & ImgPath & "img/bg01.gif"" class=""bd1"" width=""93px""></a>")
                    End If
                    strtmp.Append("</td></tr><tr><td align=""center"" class=""lh-18"">" & ds.Tables(0).Rows(i)("name") & "<br /><span class=""money"">" & config.Currency & ds.Tables(0).Rows(i)("price") & "</span> " & config.Currency & ds.Tables(0).Rows(i)("zprice") & "<br /><a href=""javascript:"" onclick=""javascript:add_ordersinfo('" & ShopPath & "ashx/add_ordersinfo.ashx'," & ds.Tables(0).Rows(i)("proid") & ",'" & ShopPath & "')"">购买</a> | " & vbCr)
                    strtmp.Append("						  <a href=""javascript:showWin('url','/window/edit_product.aspx',{cid:" & cid & ",id:" & ds.Tables(0).Rows(i)("proid") & ",pagenow:" & PageNow & ",keys:'" & JsString(keys) & "'},600);""><img src=""" & ImgPath & "img/b01.gif"" title=""编辑此产品""></a><a href=""javascript:"" onclick=""if (confirm('确实要删除吗？')==true) {clear_product('" & ShopPath & "ashx/clear_product.ashx'," & ds.Tables(0).Rows(i)("proid") & "," & ds.Tables(0).Rows(i)("cid") & "," & ds.Tables(0).Rows(i)("sort") & ",'" & ShopPath & "')}""><img src=""" & ImgPath & "img/b05.gif"" title=""删除此产品""></a></td></tr>" & vbCr)
                    strtmp.Append("					</table>" & vbCr)
                    strtmp.Append("</li>" & vbCr)
                    If (j + 1) Mod trnums = 0 Or j = PageSize - 1 Or i = ds.Tables(0).Rows.Count - 1 Then
                        strtmp.Append("</ul>" & vbCr)
                        strtmp.Append("<div style=""width:550px; height:1px;""></div>")
                    End If
            End Select
        Next

        PageEnd1.homepage = ShopPath & "Get_List.aspx"
        PageEnd1.num = ds.Tables(0).Rows.Count
        PageEnd1.pagenow = PageNow
        PageEnd1.pagenum = (ds.Tables(0).Rows.Count - 1) \ PageSize + 1
        PageEnd1.wherestr = "Cid=" & cid & "&keys=" & Server.UrlEncode(keys)
        PageEnd1.sys = 3
        Return strtmp.ToString
    End Function
    Private Function JsString(ByVal s As String) As String
        Dim sb As New StringBuilder()
        For Each ch As Char In s
            Dim code As Integer = Convert.ToInt32(ch)
            If code < 128 AndAlso Char.IsLetterOrDigit(ch) Then
                sb.Append(ch)
            Else
                sb.Append("\u" & code.ToString("x4"))
            End If
        Next
        Return sb.ToString
    End Function
    ''' <summary>
    ''' Lists one level of children of fid in sort order with HTML-encoded names. A category with no
    ''' children yields an empty string.
    ''' </summary>
    Private Function distree(ByVal fid As Integer) As String
        Dim strtmp As New StringBuilder()
        Dim i As Integer = 0
        Dim ds As DataSet = Bll_Category.GetList(" fid=" & fid & " order by sort")
        For i = 0 To ds.Tables(0).Rows.Count - 1
            strtmp.Append(vbTab & vbTab & "<li id=""li_category_" & ds.Tables(0).Rows(i)("id") & """><a href=""Get_List.aspx?Cid=" & ds.Tables(0).Rows(i)("id") & """><div id=""div_category_" & ds.Tables(0).Rows(i)("id") & """>" & Server.HtmlEncode(Convert.ToString(ds.Tables(0).Rows(i)("Name"))) & "</div></a></li>" & vbCr)

        Next
        Return strtmp.ToString
    End Function
    ''' <summary>
    ''' Builds the breadcrumb from the category's Path, a pipe-separated list of ids, looking each
    ''' one up in turn and skipping ids with no record. For path "1|4|9" it yields the first name,
    ''' an opening fontSet00 span, "&gt; " with span_category_4, then "&gt; " with span_category_9
    ''' and the outer span's closing tag. It overwrites the shared Model_Category.
    ''' </summary>
    Private Function CatePath(ByVal Cid As Integer) As String
        Dim strtmp As New StringBuilder()
        Dim i As Integer = 0
        If Bll_Category.Exists(Cid) Then
            Model_Category = Bll_Category.GetModel(Cid)
            ' Each piece goes through Integer.Parse, so an empty or non-numeric segment throws;
            ' splitting an empty path gives one empty element.
            Dim cids As Array = Split(Model_Category.Path, "|")
            For i = 0 To cids.Length - 1
                If Bll_Category.Exists(Integer.Parse(cids(i))) Then
                    Model_Category = Bll_Category.GetModel(Integer.Parse(cids(i)))
                    ' A one-element path yields just the name, with no span wrapper.
                    If i = 0 And cids.Length <= 1 Then
                        strtmp.Append(Server.HtmlEncode(Model_Category.Name))
                    ElseIf i = 0 Then
                        strtmp.Append(Server.HtmlEncode(Model_Category.Name) & " <span class=""fontSet00"">")
                    ElseIf i = cids.Length - 1 Then
                        strtmp.Append("> <span id=""span_category_" & Integer.Parse(cids(i)) & """>" & Server.HtmlEncode(Model_Category.Name) & "</span> </span>")
                    Else
                        strtmp.Append("> <span id=""span_category_" & Integer.Parse(cids(i)) & """>" & Server.HtmlEncode(Model_Category.Name) & "</span>" & vbTab)
                    End If

                End If
            Next
        End If
        Return strtmp.ToString
    End Function
    ''' <summary>
    ''' Returns the text of a jQuery ready handler; nothing here registers it with the page. It runs
    ''' on every request, including postbacks, which is why DisBrand must be restored from ViewState
    ''' first.
    ''' </summary>
    Public Function JSload() As String
        Dim strtmp As New StringBuilder()
        Dim i As Integer = 0
        strtmp.Append("$(document).ready(function(){" & vbCr)
        ' DisBrand is written as a literal number, so the test happens in the browser, for example
        ' "if (0==0){" when the brand area is hidden.
        strtmp.Append("    if (" & DisBrand & "==0){" & vbCr)
        strtmp.Append("        $('#div_brand').fadeTo(""slow"", 0.30);" & vbCr)
        strtmp.Append("        $('#div_brand').val(1);" & vbCr)
        strtmp.Append("    }" & vbCr)
        ' This loop sits outside the DisBrand block, so top-level categories with display=0 are
        ' dimmed to 30% whatever DisBrand is. Their div_tree_ ids match the sidebar boxes built in
        ' main.
        Dim ds As DataSet = Bll_Category.GetList(" display=0 and fid=0")
        For i = 0 To ds.Tables(0).Rows.Count - 1
            strtmp.Append("        $('#div_tree_" & ds.Tables(0).Rows(i)("id") & "').fadeTo(""slow"", 0.30);" & vbCr)
            strtmp.Append("        $('#div_tree_" & ds.Tables(0).Rows(i)("id") & "').val(1)" & vbCr)
        Next
        ds.Clear()
        strtmp.Append("}); " & vbCr)
        Return strtmp.ToString
    End Function
End Class
