Imports System.Web
Imports System.Web.UI
Imports MelriTec.Common
Imports System.Data

Partial Class Aspx_1_Product_List
    Inherits Page


    ''' <summary>
    ''' The business-layer objects and model fields are shared by every method in the page. Each
    ''' Model_ field is overwritten by a GetModel call, so it holds whichever record was fetched
    ''' most recently, not a fixed one.
    ''' </summary>
    Dim Bll_Config As New MelriTec.BLL.MelriTec_Config
    Dim Model_Config As New MelriTec.Model.MelriTec_Config
    Dim Bll_Style As New MelriTec.BLL.MelriTec_Style
    Dim Model_Style As New MelriTec.Model.MelriTec_Style
    Dim Bll_Product As New MelriTec.BLL.MelriTec_Product
    Dim Model_Product As New MelriTec.Model.MelriTec_Product
    Dim Bll_Img As New MelriTec.BLL.MelriTec_Img
    Dim Model_Img As New MelriTec.Model.MelriTec_Img
    Dim Bll_Category As New MelriTec.BLL.MelriTec_Category
    Dim Model_Category As New MelriTec.Model.MelriTec_Category
    Dim config As New Config
    ''' <summary>
    ''' These are read once when the page instance is created. ImgPath prefixes theme images such as
    ''' the logo and placeholders. ShopPath prefixes product images, the pager home page and the
    ''' cart handler URL.
    ''' </summary>
    Public ImgPath As String = config.ImgPath()
    Public ShopPath As String = config.ShopPath
    ''' <summary>
    ''' DisBrand holds either an empty string or a complete inline style attribute. It is public so
    ''' the page markup can write it into the brand block. An empty value leaves the block visible.
    ''' </summary>
    Public DisBrand As String = ""
    ''' <summary>
    ''' Cid defaults to -1 when the query string has no usable value. main then finds no category
    ''' row with that id and renders the search-results panel instead of a category panel.
    ''' </summary>
    Public Cid As Integer = -1
    ''' <summary>
    ''' PageNow is 1-based. PageSize is the number of products rendered per page by dispro.
    ''' dispro_nosort replaces this value for the rest of the request.
    ''' </summary>
    Dim PageNow As Integer = 1
    Dim PageSize As Integer = 15
    ''' <summary>
    ''' The search keywords from the query string. Both listing functions read this field directly
    ''' rather than taking it as a parameter.
    ''' </summary>
    Dim keys As String = ""

    Protected Sub Page_Load(ByVal sender As Object, _
           ByVal e As System.EventArgs) Handles Me.Load
        ' The query values are read on every request, including postbacks, so the fields below are
        ' set before main or the ViewState branch runs.
        Cid = GSRequest.GetInt("cid", -1)
        keys = GSRequest.GetString("keys")
        PageNow = GSRequest.GetInt("Pagenow", 1)
        ' Clamping keeps the start index (PageNow - 1) * PageSize from going negative. For
        ' example, Pagenow=0 or Pagenow=-2 becomes 1, so the listing starts at row 0.
        If PageNow < 1 Then PageNow = 1
        ' main builds all the literal HTML only on the first request. On a postback, just DisBrand
        ' is restored, because the markup reads that public field directly.
        If Not Me.IsPostBack Then
            main()
            ' This is saved after main, so the hidden or visible choice that main made for the
            ' brand block survives later postbacks.
            ViewState("DisBrand") = DisBrand
        Else
            DisBrand = ViewState("DisBrand")
        End If

    End Sub

    '主程序
    Private Sub main()

        Dim i As Integer = 0
        Dim strHTML As New System.Text.StringBuilder
        ' StyleId comes from the site config and selects which style record supplies the notice,
        ' tips and brand titles, along with the brand-visibility flag.
        Dim StyleId As Integer = config.StyleId
        '判断配置信息是否存在
        If Not Bll_Config.Exists() Then
            ' Without a config row the page renders nothing. Every literal and label keeps its
            ' empty markup value, and the pager is never configured.
            Exit Sub
        Else
            Model_Config = Bll_Config.GetModel()
            ' The site name from the config row becomes the alt text of both the logo and the
            ' banner. The logo links back to ShopPath.
            Lit_Logo.Text = "<a href=""" & ShopPath & """><img id=""img_logo"" src=""" & ImgPath & "img/logo.jpg"" alt=""" & Model_Config.sitename & """ ></a>"
            Lit_Banner.Text = "<img alt=""" & Model_Config.sitename & """  src=""" & ImgPath & "img/flash01.jpg"" id=""img_banner"" />"
            If Bll_Style.Exists(StyleId) Then
                Model_Style = Bll_Style.GetModel(StyleId)
                ' The stored text is shown as plain text with line breaks: angle brackets are
                ' escaped and LF becomes a break tag. For example, "a<b" + LF + "c" becomes
                ' "a&lt;b<br />c". The next four labels use the same transformation.
                Lab_Title_Notice.Text = Model_Style.Title_Notice.Replace("<", "&lt;").Replace(">", "&gt;").Replace(vbLf, "<br />")
                Lab_Notice.Text = Model_Style.Notice.Replace("<", "&lt;").Replace(">", "&gt;").Replace(vbLf, "<br />")
                Lab_Title_Tips.Text = Model_Style.Title_Tips.Replace("<", "&lt;").Replace(">", "&gt;").Replace(vbLf, "<br />")
                Lab_Tips.Text = Model_Style.Tips.Replace("<", "&lt;").Replace(">", "&gt;").Replace(vbLf, "<br />")
                Lab_Brand.Text = Model_Style.Title_brannd.Replace("<", "&lt;").Replace(">", "&gt;").Replace(vbLf, "<br />")
                ' A DisBrand flag of 0 hides the brand block through the style attribute. Any
                ' other value leaves DisBrand empty, so the block stays visible.
                If Model_Style.DisBrand = 0 Then
                    DisBrand = "style=""display:none;"""
                End If
            End If

            ' i_brand counts only brand entries that have an image. Image-less products are
            ' skipped entirely and do not leave gaps in the 7-per-row grid.
            Dim i_brand As Integer = 0
            Dim ds_brid As DataSet = Bll_Product.GetList("sty=2 order by sort,id desc")
            For i = 0 To ds_brid.Tables(0).Rows.Count - 1
                ' A GetList call checks that a sty=2 image exists for the product, then GetModel
                ' fetches it. That is two queries per brand row.
                If Bll_Img.GetList("sty=2 and proid=" & ds_brid.Tables(0).Rows(i).Item("id") & "").Tables(0).Rows.Count > 0 Then
                    Model_Img = Bll_Img.GetModel("sty=2 and proid=" & ds_brid.Tables(0).Rows(i).Item("id") & "")

                    i_brand = i_brand + 1
                    ' A row opens on the 1st, 8th, 15th and later logos (i_brand mod 7 = 1). It
                    ' closes on the 7th, 14th and later logos (mod 7 = 0).
                    If (i_brand Mod 7) = 1 Then
                        strHTML.Append("<tr>")
                    End If
                    strHTML.Append("<td height=""24""><a href=""" & ds_brid.Tables(0).Rows(i).Item("url") & """><img src=""" & ShopPath & "." & Model_Img.imgurl & """ height=""24px"" width=""108px""></a></td>")
                    If (i_brand Mod 7) = 0 Then
                        strHTML.Append("</tr>")
                    End If
                End If
            Next
            ' This closes a partly filled last row. For 9 logos, the first row closes at logo 7
            ' and the second opens at logo 8; since 9 mod 7 = 2, a closing tag is added here. With
            ' 0 logos, 0 mod 7 = 0, so no stray tag is written.
            If (i_brand Mod 7) <> 0 Then strHTML.Append("</tr>")
            Lit_Brand.Text = strHTML.ToString
            ' The builder is emptied before reuse. Without this, the category sidebar would also
            ' contain the brand HTML.
            strHTML.Remove(0, strHTML.Length)
            ds_brid.Clear()

            ' The sidebar lists displayed top-level categories (fid=0, sty=0) in sort order. Each
            ' gets a titled box whose list shows one level of children from distree.
            Dim ds_cate As DataSet = Bll_Category.GetList(" display=1 and sty=0 and fid=0 order by sort")
            For i = 0 To ds_cate.Tables(0).Rows.Count - 1
                strHTML.Append("<div id=""div_tree_" & ds_cate.Tables(0).Rows(i).Item("id") & """ class=""ll_box01 mb10"">")
                ' Category names are HTML-encoded here. The link passes the category id back to
                ' this page as Cid.
                strHTML.Append("<div class=""title01 mb7""><div id=""div_category_" & ds_cate.Tables(0).Rows(i).Item("id") & """><a href=""Product_List.aspx?Cid=" & ds_cate.Tables(0).Rows(i).Item("id") & """  style=""color:#000000"">" & Server.HtmlEncode(Convert.ToString(ds_cate.Tables(0).Rows(i).Item("Name"))) & "</a></div></div>" & vbCr)
                strHTML.Append("<div class=""ll_area01"">" & vbCr)
                strHTML.Append("	<ul class=""list01"" id=""ul_category_" & ds_cate.Tables(0).Rows(i).Item("id") & """>" & vbCr)
                strHTML.Append(distree(ds_cate.Tables(0).Rows(i).Item("id")))
                strHTML.Append("	</ul>" & vbCr)

                strHTML.Append("</div>" & vbCr)
                strHTML.Append("</div>" & vbCr)
            Next
            ds_cate.Clear()
            Lit_Tree.Text = strHTML.ToString
            strHTML.Remove(0, strHTML.Length)

            ' The main panel depends on whether Cid matches a category row. If it does, the panel
            ' shows a breadcrumb and the category listing. Otherwise it shows the search-results
            ' listing.
            Dim ds As DataSet = Bll_Category.GetList("id=" & Cid & " order by sort")
            If ds.Tables(0).Rows.Count > 0 Then
                strHTML.Append("<!---->" & vbCr)
                strHTML.Append("<div id=""div_tree_" & Cid & """ class=""lr_box01"">" & vbCr)
                ' CatePath builds the breadcrumb from the matched row's id rather than from the
                ' raw query value.
                strHTML.Append("	<div class=""title01 mb7""><div style=""float:left;"" id=""div_category_" & Cid & """>" & CatePath(Int32.Parse(ds.Tables(0).Rows(0).Item("id"))) & "</div>&nbsp;</div>" & vbCr)
                strHTML.Append("	<div class=""lr_text01""  id=""div_tree_content_" & Cid & """>" & vbCr)
                ' The category's ColumnNums column chooses the layout. dispro draws items only for
                ' 3 or 5. Any other value yields an empty grid, although the pager is still
                ' configured if rows exist.
                strHTML.Append(dispro(Cid, ds.Tables(0).Rows(0).Item("ColumnNums")))
                strHTML.Append("	</div>" & vbCr)
                strHTML.Append("</div>" & vbCr)
                strHTML.Append("<div class=""clear""></div>" & vbCr)
                strHTML.Append("<!---->" & vbCr)
            Else
                strHTML.Append("<!---->" & vbCr)
                strHTML.Append("<div id=""div_tree_0"" class=""lr_box01"">" & vbCr)
                strHTML.Append("	<div class=""title01 mb7""><div id=""div_category_0"">搜索结果：</div>&nbsp;</div>" & vbCr)
                strHTML.Append("	<div class=""lr_text01""  id=""div_tree_content_0"">" & vbCr)
                ' Cid 0 means no category filter, so only sty and keys restrict the results. Five
                ' columns make dispro_nosort use 25 items per page.
                strHTML.Append(dispro_nosort(0, 5))
                strHTML.Append("	</div>" & vbCr)
                strHTML.Append("</div>" & vbCr)
                strHTML.Append("<div class=""clear""></div>" & vbCr)
                strHTML.Append("<!---->" & vbCr)
            End If
            ds.Clear()

            ' At this point the builder holds only the main-panel HTML, because it was cleared
            ' after the brand and sidebar sections.
            Lit_Main.Text = strHTML.ToString


        End If

    End Sub

    ''' <summary>
    ''' Returns the HTML for one page of sty=0 products in category cid and its descendants,
    ''' filtered by keys and laid out trnums per row. As a side effect it configures the PageEnd1
    ''' pager, which is only set when at least one product row matches.
    ''' </summary>
    Private Function dispro(ByVal cid As Integer, ByVal trnums As Integer) As String
        Dim Bll_View_Product As New MelriTec.BLL.View_Product
        Dim strHtml As New System.Text.StringBuilder
        Dim i As Integer = 0
        Dim tdnum As Integer = 0
        Dim keysstr As String = ""
        Dim where2str As String = "sty=0"
        Dim cidstr As String = cid.ToString
        ' Wrapping path in pipes on both sides matches cid only as a whole path segment. A path of
        ' 1|4|9 becomes |1|4|9|, which matches cid 4 but not cid 14.
        Dim ds_id As DataSet = Bll_Category.GetList("'|' + path + '|' like '%|" & cid.ToString & "|%'")
        For i = 0 To ds_id.Tables(0).Rows.Count - 1
            ' The list starts with cid itself and appends every matching id. For example, cid 4
            ' with matches 9 and 12 gives "4,9,12". A repeated id inside IN does not change the
            ' result.
            cidstr = cidstr + "," & ds_id.Tables(0).Rows(i).Item("id")
        Next
        ds_id.Clear()
        ' A cid of 0 or less adds no category condition, so every sty=0 product that passes the
        ' keyword filter is listed.
        If cid > 0 Then
            where2str += " and cid in (" + cidstr + ")"
        End If
        '关键字
        If keys.Trim <> "" Then
            ' Single quotes are doubled so the keyword stays inside the SQL string literal; O'Neil
            ' becomes O''Neil. The keyword is matched as a substring of name, brand or prono.
            keysstr = keys.Replace("'", "''")
            where2str += " and (name like'%" & keysstr & "%' or brand like'%" & keysstr & "%' or prono like '%" & keysstr & "%')"
        End If
        Dim ds As DataSet = Bll_View_Product.GetList(" " & where2str & " order by sort")
        ' Returning here means the pager properties are never assigned when nothing matches.
        If ds.Tables(0).Rows.Count < 1 Then
            Return ""
        End If

        ' The loop skips earlier pages by index. With PageNow 3 and PageSize 15 it starts at row
        ' 30. If that start is past the last row, no items render but the pager is still set.
        For i = (PageNow - 1) * PageSize To ds.Tables(0).Rows.Count - 1
            ' Rows whose proid is missing from the product table are skipped and do not advance
            ' tdnum. Page start offsets, however, count all view rows.
            If Bll_Product.Exists(ds.Tables(0).Rows(i).Item("proid")) Then
                Model_Product = Bll_Product.GetModel(ds.Tables(0).Rows(i).Item("proid"))
                ' Three columns use 170px images with 18px right padding. Five columns use 93px
                ' images, 14px padding and a different order for the name and price lines.
                Select Case trnums
                    Case 3
                        ' tdnum + 1 is the item's 1-based position on the page. Position mod
                        ' trnums = 1 opens a new list. The last item of a row, or the last dataset
                        ' row, gets no right padding. With 3 columns, position 1 opens, 2 is
                        ' padded and 3 is unpadded.
                        If ((tdnum + 1) Mod trnums = 0 Or i = ds.Tables(0).Rows.Count - 1) And (tdnum + 1) Mod trnums <> 1 Then
                            strHtml.Append("<li id=""li_" & ds.Tables(0).Rows(i).Item("proid") & """ style=""float:left;padding-bottom:10px;"">" & vbCr)
                        ElseIf (tdnum + 1) Mod trnums = 1 Then
                            strHtml.Append("<ul>" & vbCr)
                            strHtml.Append("<li id=""li_" & ds.Tables(0).Rows(i).Item("proid") & """ style=""float:left;padding-right:18px;padding-bottom:10px;"">" & vbCr)
                        Else
                            strHtml.Append("<li id=""li_" & ds.Tables(0).Rows(i).Item("proid") & """ style=""float:left;padding-right:18px;padding-bottom:10px;"">" & vbCr)
                        End If
                        strHtml.Append("					<table>" & vbCr)
                        strHtml.Append("						<tr><td class=""pb8"">")
                        ' The lowest-sort image links to product_info with the row's cid and
                        ' proid. Without an image, a theme placeholder is shown instead, with no
                        ' link.
                        If Bll_Img.GetList(" proid=" & ds.Tables(0).Rows(i).Item("proid") & "  order by sort").Tables(0).Rows.Count > 0 Then
                            Model_Img = Bll_Img.GetModel(" proid=" & ds.Tables(0).Rows(i).Item("proid") & "  order by sort")
                            strHtml.Append("<a href=""product_info.aspx?cid=" & ds.Tables(0).Rows(i).Item("cid") & "&proid=" & ds.Tables(0).Rows(i).Item("proid") & """><img id=""img_pro_" & Model_Img.id & """ src=""" & ShopPath & "." & Model_Img.imgurl.ToString & """ class=""bd1"" width=""170px""></a>")
                        Else
                            strHtml.Append("<img id=""img_pro_" & Model_Img.id & """ src=""" & ImgPath & "img/bg03.gif"" class=""bd1"" width=""170px"">")
                        End If
                        strHtml.Append("</td></tr>" & vbCr)
                        ' An item whose trimmed name equals this fixed literal shows only its
                        ' image cell, with no name, prices or buy link.
                        If Model_Product.name.Trim <> "货架空位" Then
                            ' The price appears inside the money span and zprice follows it, each
                            ' prefixed by the configured currency. The buy link calls
                            ' add_ordersinfo with the handler URL, the proid and ShopPath.
                            strHtml.Append("<tr><td align=""center"" class=""lh-18""><a href=""product_info.aspx?cid=" & ds.Tables(0).Rows(i).Item("cid") & "&proid=" & ds.Tables(0).Rows(i).Item("proid") & """>" & Model_Product.name & "</a><br /><span class=""money"">" & config.Currency() & Model_Product.price & "</span> " & config.Currency() & Model_Product.zprice & " | <a href=""javascript:"" onclick=""javascript:add_ordersinfo('" & ShopPath & "ashx/add_ordersinfo.ashx'," & ds.Tables(0).Rows(i).Item("proid") & ",'" & ShopPath & "')"">购买</a></td></tr>" & vbCr)
                        End If
                        strHtml.Append("					</table>" & vbCr)
                        strHtml.Append("</li>" & vbCr)
                        ' The list closes after every trnums-th item or at the final dataset row.
                        ' Because 15 and 25 are multiples of both 3 and 5, the item that hits the
                        ' page limit also closes its row.
                        If (tdnum + 1) Mod trnums = 0 Or i = ds.Tables(0).Rows.Count - 1 Then
                            strHtml.Append("</ul>" & vbCr)
                            strHtml.Append("<div class=""clear""></div>" & vbCr)
                        End If
                    Case 5
                        If ((tdnum + 1) Mod trnums = 0 Or i = ds.Tables(0).Rows.Count - 1) And (tdnum + 1) Mod trnums <> 1 Then
                            strHtml.Append("<li id=""li_" & ds.Tables(0).Rows(i).Item("proid") & """ style=""float:left;padding-bottom:10px;"">" & vbCr)
                        ElseIf (tdnum + 1) Mod trnums = 1 Then
                            strHtml.Append("<ul>" & vbCr)
                            strHtml.Append("<li id=""li_" & ds.Tables(0).Rows(i).Item("proid") & """ style=""float:left;padding-right:14px;padding-bottom:10px;"">" & vbCr)
                        Else
                            strHtml.Append("<li id=""li_" & ds.Tables(0).Rows(i).Item("proid") & """ style=""float:left;padding-right:14px;padding-bottom:10px;"">" & vbCr)
                        End If
                        strHtml.Append("					<table>" & vbCr)
                        strHtml.Append("						<tr><td class=""pb8"">")
                        If Bll_Img.GetList(" proid=" & ds.Tables(0).Rows(i).Item("proid") & "  order by sort").Tables(0).Rows.Count > 0 Then
                            Model_Img = Bll_Img.GetModel(" proid=" & ds.Tables(0).Rows(i).Item("proid") & "  order by sort")
                            strHtml.Append("<a href=""product_info.aspx?cid=" & ds.Tables(0).Rows(i).Item("cid") & "&proid=" & ds.Tables(0).Rows(i).Item("proid") & """><img id=""img_pro_" & Model_Img.id & """ src=""" & ShopPath & "." & Model_Img.imgurl.ToString & """ class=""bd1"" width=""93px""></a>")
                        Else
                            strHtml.Append("<img id=""img_pro_" & Model_Img.id & """ src=""" & ImgPath & "img/bg01.gif"" class=""bd1"" width=""93px"">")
                        End If
                        strHtml.Append("</td></tr>" & vbCr)
                        If Model_Product.name.Trim <> "货架空位" Then
                            strHtml.Append("<tr><td align=""center"" class=""lh-18"" width=""93px"" style=""table-layout:fixed; word-break: all""><a href=""product_info.aspx?cid=" & ds.Tables(0).Rows(i).Item("cid") & "&proid=" & ds.Tables(0).Rows(i).Item("proid") & """>" & Model_Product.name & "</a> | <a href=""javascript:"" onclick=""javascript:add_ordersinfo('" & ShopPath & "ashx/add_ordersinfo.ashx'," & ds.Tables(0).Rows(i).Item("proid") & ",'" & ShopPath & "')"">购买</a><br /><span class=""money"">" & config.Currency() & Model_Product.price & "</span> " & config.Currency() & Model_Product.zprice & "</td></tr>" & vbCr)
                        End If

                        strHtml.Append("					</table>" & vbCr)
                        strHtml.Append("</li>" & vbCr)
                        If (tdnum + 1) Mod trnums = 0 Or i = ds.Tables(0).Rows.Count - 1 Then
                            strHtml.Append("</ul>" & vbCr)
                            strHtml.Append("<div class=""clear""></div>" & vbCr)
                        End If
                End Select
                tdnum = tdnum + 1
                ' The loop stops once PageSize items have been rendered, so skipped rows let it
                ' read further into the dataset.
                If tdnum >= PageSize Then Exit For
            End If
        Next
        '分页
        PageEnd1.homepage = ShopPath & "Product_List.aspx"
        ' num is the total number of view rows before any existence filtering. pagenum is a
        ' ceiling division: 31 rows at 15 per page gives 30 \ 15 + 1 = 3.
        PageEnd1.num = ds.Tables(0).Rows.Count
        PageEnd1.pagenow = PageNow
        PageEnd1.pagenum = (ds.Tables(0).Rows.Count - 1) \ PageSize + 1
        ' The pager's extra query string carries Cid and the URL-encoded keys, so page links keep
        ' the same category and search.
        PageEnd1.wherestr = "Cid=" & cid & "&keys=" & Server.UrlEncode(keys)
        PageEnd1.sys = 3

        Return strHtml.ToString
    End Function

    ''' <summary>
    ''' Works like dispro, but derives the page size from the column count and draws a fixed-width
    ''' separator after each row instead of a clearing div. main calls it for the search-results
    ''' panel.
    ''' </summary>
    Private Function dispro_nosort(ByVal cid As Integer, ByVal trnums As Integer) As String
        Dim Bll_View_Product As New MelriTec.BLL.View_Product
        Dim strHtml As New System.Text.StringBuilder
        Dim i As Integer = 0
        Dim tdnum As Integer = 0
        Dim keysstr As String = ""
        ' This rewrites the PageSize field itself before the start index is computed: 3 columns
        ' give 15 per page and 5 give 25. Other trnums values keep the current size.
        Select Case trnums
            Case 3 : PageSize = 15
            Case 5 : PageSize = 25
        End Select
        Dim where2str As String = "sty=0"
        Dim cidstr As String = cid.ToString
        ' The same whole-segment path match as in dispro. With cid 0 the result is unused, because
        ' the cid > 0 check below adds no condition.
        Dim ds_id As DataSet = Bll_Category.GetList("'|' + path + '|' like '%|" & cid.ToString & "|%'")
        For i = 0 To ds_id.Tables(0).Rows.Count - 1
            cidstr = cidstr + "," & ds_id.Tables(0).Rows(i).Item("id")
        Next
        ds_id.Clear()
        If cid > 0 Then
            where2str += " and cid in (" + cidstr + ")"
        End If
        '关键字
        If keys.Trim <> "" Then
            keysstr = keys.Replace("'", "''")
            where2str += " and (name like'%" & keysstr & "%' or brand like'%" & keysstr & "%' or prono like '%" & keysstr & "%')"
        End If
        Dim ds As DataSet = Bll_View_Product.GetList(" " & where2str & " order by sort")
        If ds.Tables(0).Rows.Count < 1 Then
            Return ""
        End If

        ' With 5 columns and PageNow 2, the start index is (2 - 1) * 25 = 25.
        For i = (PageNow - 1) * PageSize To ds.Tables(0).Rows.Count - 1
            If Bll_Product.Exists(ds.Tables(0).Rows(i).Item("proid")) Then
                Model_Product = Bll_Product.GetModel(ds.Tables(0).Rows(i).Item("proid"))
                Select Case trnums
                    Case 3
                        If ((tdnum + 1) Mod trnums = 0 Or i = ds.Tables(0).Rows.Count - 1) And (tdnum + 1) Mod trnums <> 1 Then
                            strHtml.Append("<li id=""li_" & ds.Tables(0).Rows(i).Item("proid") & """ style=""float:left;padding-bottom:10px;"">" & vbCr)
                        ElseIf (tdnum + 1) Mod trnums = 1 Then
                            strHtml.Append("<ul>" & vbCr)
                            strHtml.Append("<li id=""li_" & ds.Tables(0).Rows(i).Item("proid") & """ style=""float:left;padding-right:18px;padding-bottom:10px;"">" & vbCr)
                        Else
                            strHtml.Append("<li id=""li_" & ds.Tables(0).Rows(i).Item("proid") & """ style=""float:left;padding-right:18px;padding-bottom:10px;"">" & vbCr)
                        End If
                        strHtml.Append("					<table>" & vbCr)
                        strHtml.Append("						<tr><td class=""pb8"">")
                        If Bll_Img.GetList(" proid=" & ds.Tables(0).Rows(i).Item("proid") & "  order by sort").Tables(0).Rows.Count > 0 Then
                            Model_Img = Bll_Img.GetModel(" proid=" & ds.Tables(0).Rows(i).Item("proid") & "  order by sort")
                            strHtml.Append("<a href=""product_info.aspx?cid=" & ds.Tables(0).Rows(i).Item("cid") & "&proid=" & ds.Tables(0).Rows(i).Item("proid") & """><img id=""img_pro_" & Model_Img.id & """ src=""" & ShopPath & "." & Model_Img.imgurl.ToString & """ class=""bd1"" width=""170px""></a>")
                        Else
                            strHtml.Append("<img id=""img_pro_" & Model_Img.id & """ src=""" & ImgPath & "img/bg03.gif"" class=""bd1"" width=""170px"">")
                        End If
                        strHtml.Append("</td></tr>" & vbCr)
                        If Model_Product.name.Trim <> "货架空位" Then
                            strHtml.Append("<tr><td align=""center"" class=""lh-18""><a href=""product_info.aspx?cid=" & ds.Tables(0).Rows(i).Item("cid") & "&proid=" & ds.Tables(0).Rows(i).Item("proid") & """>" & Model_Product.name & "</a><br /><span class=""money"">" & config.Currency() & Model_Product.price & "</span> " & config.Currency() & Model_Product.zprice & " | <a href=""javascript:"" onclick=""javascript:add_ordersinfo('" & ShopPath & "ashx/add_ordersinfo.ashx'," & ds.Tables(0).Rows(i).Item("proid") & ",'" & ShopPath & "')"">购买</a></td></tr>" & vbCr)
                        End If
                        strHtml.Append("					</table>" & vbCr)
                        strHtml.Append("</li>" & vbCr)
                        If (tdnum + 1) Mod trnums = 0 Or i = ds.Tables(0).Rows.Count - 1 Then
                            strHtml.Append("</ul>" & vbCr)
                            ' Each closed row is followed by a 550px-wide, 1px-high separator
                            ' rather than a clearing div.
                            strHtml.Append("<div style=""width:550px; height:1px;""></div>")
                        End If
                    Case 5
                        If ((tdnum + 1) Mod trnums = 0 Or i = ds.Tables(0).Rows.Count - 1) And (tdnum + 1) Mod trnums <> 1 Then
                            strHtml.Append("<li id=""li_" & ds.Tables(0).Rows(i).Item("proid") & """ style=""float:left;padding-bottom:10px;"">" & vbCr)
                        ElseIf (tdnum + 1) Mod trnums = 1 Then
                            strHtml.Append("<ul>" & vbCr)
                            strHtml.Append("<li id=""li_" & ds.Tables(0).Rows(i).Item("proid") & """ style=""float:left;padding-right:14px;padding-bottom:10px;"">" & vbCr)
                        Else
                            strHtml.Append("<li id=""li_" & ds.Tables(0).Rows(i).Item("proid") & """ style=""float:left;padding-right:14px;padding-bottom:10px;"">" & vbCr)
                        End If
                        strHtml.Append("					<table>" & vbCr)
                        strHtml.Append("						<tr><td class=""pb8"">")
                        If Bll_Img.GetList(" proid=" & ds.Tables(0).Rows(i).Item("proid") & "  order by sort").Tables(0).Rows.Count > 0 Then
                            Model_Img = Bll_Img.GetModel(" proid=" & ds.Tables(0).Rows(i).Item("proid") & "  order by sort")
                            strHtml.Append("<a href=""product_info.aspx?cid=" & ds.Tables(0).Rows(i).Item("cid") & "&proid=" & ds.Tables(0).Rows(i).Item("proid") & """><img id=""img_pro_" & Model_Img.id & """ src=""" & ShopPath & "." & Model_Img.imgurl.ToString & """ class=""bd1"" width=""93px""></a>")
                        Else
                            strHtml.Append("<img id=""img_pro_" & Model_Img.id & """ src=""" & ImgPath & "img/bg01.gif"" class=""bd1"" width=""93px"">")
                        End If
                        strHtml.Append("</td></tr>" & vbCr)
                        If Model_Product.name.Trim <> "货架空位" Then
                            strHtml.Append("<tr><td align=""center"" class=""lh-18"" width=""93px"" style=""table-layout:fixed; word-break: all""><a href=""product_info.aspx?cid=" & ds.Tables(0).Rows(i).Item("cid") & "&proid=" & ds.Tables(0).Rows(i).Item("proid") & """>" & Model_Product.name & "</a> | <a href=""javascript:"" onclick=""javascript:add_ordersinfo('" & ShopPath & "ashx/add_ordersinfo.ashx'," & ds.Tables(0).Rows(i).Item("proid") & ",'" & ShopPath & "')"">购买</a><br /><span class=""money"">" & config.Currency() & Model_Product.price & "</span> " & config.Currency() & Model_Product.zprice & "</td></tr>" & vbCr)
                        End If

                        strHtml.Append("					</table>" & vbCr)
                        strHtml.Append("</li>" & vbCr)
                        If (tdnum + 1) Mod trnums = 0 Or i = ds.Tables(0).Rows.Count - 1 Then
                            strHtml.Append("</ul>" & vbCr)
                            strHtml.Append("<div style=""width:550px; height:1px;""></div>")
                        End If
                End Select
                tdnum = tdnum + 1
                ' This compares against the size set from trnums above. A 5-column page therefore
                ' stops after 25 rendered items.
                If tdnum >= PageSize Then Exit For
            End If
        Next
        '分页
        PageEnd1.homepage = ShopPath & "Product_List.aspx"
        PageEnd1.num = ds.Tables(0).Rows.Count
        PageEnd1.pagenow = PageNow
        ' Uses the adjusted PageSize. For example, 60 rows at 25 per page gives 59 \ 25 + 1 = 3
        ' pages.
        PageEnd1.pagenum = (ds.Tables(0).Rows.Count - 1) \ PageSize + 1
        PageEnd1.wherestr = "Cid=" & cid & "&keys=" & Server.UrlEncode(keys)
        PageEnd1.sys = 3

        Return strHtml.ToString
    End Function

    ''' <summary>
    ''' Returns list items for the displayed direct children of fid in sort order, each linking to
    ''' this page with its own Cid. It does not recurse and does not filter on sty.
    ''' </summary>
    Private Function distree(ByVal fid As Integer) As String
        Dim strHtml As New System.Text.StringBuilder
        Dim i As Integer = 0
        ' Only one level below the given parent is queried, so deeper categories are reachable
        ' only through the path match in the listing functions.
        Dim ds As DataSet = Bll_Category.GetList(" display=1 and fid=" & fid & " order by sort")
        For i = 0 To ds.Tables(0).Rows.Count - 1
            strHtml.Append("		<li id=""li_category_" & ds.Tables(0).Rows(i).Item("id") & """><a href=""Product_List.aspx?Cid=" & ds.Tables(0).Rows(i).Item("id") & """><div id=""div_category_" & ds.Tables(0).Rows(i).Item("id") & """>" & Server.HtmlEncode(Convert.ToString(ds.Tables(0).Rows(i).Item("Name"))) & "</div></a></li>" & vbCr)
        Next
        Return strHtml.ToString
    End Function

    '导航
    Private Function CatePath(ByVal Cid As Integer) As String
        ' Builds the breadcrumb by splitting the category's Path on pipes and looking up each id
        ' in order. For 1|4|9 the output is "A <span>> B > C </span>". A single segment gives just
        ' its name.
        Dim strHtml As New System.Text.StringBuilder
        Dim i As Integer = 0
        If Bll_Category.Exists(Cid) Then
            Model_Category = Bll_Category.GetModel(Cid)
            ' The same category path format that the listing functions match with pipes on both
            ' sides.
            Dim CateArry As Array = Split(Model_Category.Path, "|")
            For i = 0 To CateArry.Length - 1
                ' Ids with no category row are skipped, so their names are simply left out of the
                ' breadcrumb.
                If Bll_Category.Exists(Int32.Parse(CateArry(i))) Then
                    Model_Category = Bll_Category.GetModel(Int32.Parse(CateArry(i)))
                    ' The first name is written bare. If more follow, it opens the span that wraps
                    ' the rest. Each later name is prefixed with ">", and the final one closes the
                    ' span. All names are HTML-encoded.
                    If i = 0 And CateArry.Length <= 1 Then
                        strHtml.Append(Server.HtmlEncode(Model_Category.Name))
                    ElseIf i = 0 Then
                        strHtml.Append(Server.HtmlEncode(Model_Category.Name) & " <span class=""fontSet00"">")
                    ElseIf i = CateArry.Length - 1 Then
                        strHtml.Append("> " & Server.HtmlEncode(Model_Category.Name) & " </span>")
                    Else
                        strHtml.Append("> " & Server.HtmlEncode(Model_Category.Name) & "	")
                    End If
                End If
            Next
        End If
        Return strHtml.ToString
    End Function

End Class
