Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Text

Partial Class Aspx_1_Get_Product
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' config supplies ImgPath, ShopPath and Currency, which the generated links, image paths and
    ''' prices on this page use.
    ''' </summary>
    Dim config As New Config
    Public ImgPath As String = config.ImgPath()
    Public ShopPath As String = config.ShopPath
    Dim Bll_Product As New MelriTec.BLL.MelriTec_Product
    Dim Model_Product As New MelriTec.Model.MelriTec_Product
    Dim Bll_Img As New MelriTec.BLL.MelriTec_Img
    Dim Model_Img As New MelriTec.Model.MelriTec_Img
    Dim Bll_Category As New MelriTec.BLL.MelriTec_Category
    Dim Model_Category As New MelriTec.Model.MelriTec_Category
    Public Cid As Integer = -1
    ''' <summary>
    ''' PageNow and PageSize are shared page state: Page_Load reads PageNow from the query string,
    ''' and dispro or dispro_nosort replace PageSize for the chosen column count before they page.
    ''' </summary>
    Dim PageNow As Integer = 1
    Dim PageSize As Integer = 15
    ''' <summary>
    ''' Search text; both listing functions turn it into LIKE tests on name, brand and prono, and
    ''' the pager carries it to the next page.
    ''' </summary>
    Dim keys As String = ""
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim PubLib As New PubLib
        PubLib.IsAdmin()
        ' Missing values fall back to cid -1 and page 1; keys is read as a string.
        Cid = MelriTec.Common.GSRequest.GetInt("cid", -1)
        keys = MelriTec.Common.GSRequest.GetString("keys")
        PageNow = MelriTec.Common.GSRequest.GetInt("Pagenow", 1)
        ' The listing is built only on the first request, not on postbacks.
        If IsPostBack = False Then
            Call main()
        End If
    End Sub
    Private Sub main()
        Dim Sb As New StringBuilder()
        ' With the default cid of -1, or any id without a category row, nothing is found and the
        ' else branch renders the search-result box instead.
        Dim ds_category As DataSet = Bll_Category.GetList("id=" & Cid & " order by sort")
        If ds_category.Tables(0).Rows.Count > 0 Then

            Sb.Append("<!---->" + ControlChars.Cr)
            Sb.Append("<div id=""div_tree_" & Cid & """ class=""lr_box01"">" + ControlChars.Cr)
            ' The category name is HTML-encoded before output; the edit, add-product and delete
            ' buttons pass Cid to client-side functions, and the delete handler URL is built from
            ' ShopPath.
            Sb.Append("	<div class=""title01 mb7""><div style=""float:left;"" id=""div_category_" & Cid & """>" & Server.HtmlEncode(Convert.ToString(ds_category.Tables(0).Rows(0)("Name"))) & "</div>&nbsp;<a href=""javascript:showWin('url','" & ShopPath & "window/edit_category_list.aspx',{cid:" & Cid & ",action:'category'},482,689);""><img src=""" + ImgPath + "img/b01.gif"" title=""编辑此分类""></a><a href=""javascript:showWin('url','" & ShopPath & "window/edit_category_list.aspx',{cid:" & Cid & ",action:'product'},600,500);""><img src=""" + ImgPath + "img/b06.gif"" title=""点击此处添加商品""></a><a href=""javascript:"" onclick=""if (confirm('删除此类将同时删除下属所有子类及产品相关信息，确实要删除吗？')==true) {del_category('" & ShopPath & "ashx/del_category.ashx'," & Cid & ")}""><img src=""" + ImgPath + "img/b05.gif"" title=""删除此分类""></a></div>" + ControlChars.Cr)
            Sb.Append("	<div class=""lr_text01""  id=""div_tree_content_" & Cid & """>" + ControlChars.Cr)
            ' ColumnNums picks the grid: dispro lays out only 3 or 5 columns, so any other value
            ' appends no items, although the pager is still set.
            Sb.Append(dispro(Cid, ds_category.Tables(0).Rows(0)("ColumnNums")))
            Sb.Append("	</div>" + ControlChars.Cr)
            Sb.Append("</div>" + ControlChars.Cr)
            Sb.Append("<!---->" + ControlChars.Cr)

        Else

            Sb.Append("<!---->" + ControlChars.Cr)
            Sb.Append("<div id=""div_tree_0"" class=""lr_box01"">" + ControlChars.Cr)
            Sb.Append("	<div class=""title01 mb7""><div id=""div_category_0"">搜索结果：</div>&nbsp;</div>" + ControlChars.Cr)
            Sb.Append("	<div class=""lr_text01""  id=""div_tree_content_0"">" + ControlChars.Cr)
            ' Search results use cid 0 and five columns, so dispro_nosort shows 10 products per
            ' page with no category filter.
            Sb.Append(dispro_nosort(0, 5))
            Sb.Append("	</div>" + ControlChars.Cr)
            Sb.Append("</div>" + ControlChars.Cr)
            Sb.Append("<!---->" + ControlChars.Cr)

        End If
        ds_category.Clear()
        Lit_Main.Text = Sb.ToString
    End Sub
    ''' <summary>
    ''' Lists the products of a category and all its descendants, one page at a time and trnums to a
    ''' row; it also sets the PageEnd1 pager.
    ''' </summary>
    Private Function dispro(ByVal cid As Integer, ByVal trnums As Integer) As String
        ' Rows from View_Product supply proid, cid and sort here; names and prices come from
        ' re-reading each product.
        Dim Bll_View_Product As New MelriTec.BLL.View_Product
        Dim sb As New StringBuilder()
        Dim j As Integer = 0
        Dim i As Integer = 0
        ' A page holds five full rows: 3 columns give 15 and 5 give 25, while other values keep
        ' the PageSize already set.
        Select Case trnums
            Case 3
                PageSize = 15
            Case 5
                PageSize = 25
        End Select
        Dim where As String = "1=1"
        ' str starts with cid itself, so the category's own products are included along with its
        ' descendants'.
        Dim str As String = cid.ToString
        ' Descendants are found by wrapping path in bars: with cid 7, a path 1|7|12 becomes
        ' |1|7|12|, which contains |7|, while ids such as 17 or 71 do not match. cid heads the
        ' list, so children 12 and 15 give the id list 7,12,15.
        Dim ds_category As DataSet = Bll_Category.GetList("'|' + path + '|' like '%|" & cid.ToString & "|%'")
        For i = 0 To ds_category.Tables(0).Rows.Count - 1
            str = str & "," & ds_category.Tables(0).Rows(i)("id")
        Next
        ds_category.Clear()
        ' At cid 0 or below the category filter is dropped, so all products match.
        If cid > 0 Then
            where += " and cid in (" + str + ")"
        End If
        If keys.Trim <> "" Then
            ' Doubling quotes keeps the search text inside each single-quoted LIKE pattern; the
            ' same text is tested against name, brand and prono.
            Dim safekeys As String = keys.Replace("'", "''")
            where = where & " and (name like'%" & safekeys & "%' or brand like'%" & safekeys & "%' or prono like '%" & safekeys & "%')"
        End If
        ' ds_category is reused and from here holds View_Product rows ordered by sort, not
        ' categories.
        ds_category = Bll_View_Product.GetList(" " & where & " order by sort")
        If ds_category.Tables(0).Rows.Count < 1 Then
            ' An empty result returns "" before the pager is touched, so PageEnd1 keeps whatever
            ' values it had.
            Return ""
        End If
        ' A Pagenow of 0 or below is raised to 1 before paging.
        If PageNow < 1 Then PageNow = 1
        ' The row index is i = (PageNow - 1) * PageSize + j, so page 2 at 15 per page covers rows
        ' 15 to 29. The loop stops at the first index past the end, leaving a last page partly
        ' filled.
        For j = 0 To PageSize - 1
            i = (PageNow - 1) * PageSize + j
            If i < 0 Or i >= ds_category.Tables(0).Rows.Count Then
                Exit For
            End If
            ' Each row's product is re-read through Bll_Product; a proid with no product is
            ' skipped but still uses its slot j, so that page shows one item fewer.
            If Bll_Product.Exists((ds_category.Tables(0).Rows(i)("proid"))) = True Then
                ' Model_Product is a page field overwritten for every item; the name, prices and
                ' delete id below read it.
                Model_Product = Bll_Product.GetModel(ds_category.Tables(0).Rows(i)("proid"))
                Select Case trnums
                    Case 3

                        ' Row layout depends on position: (j + 1) Mod trnums = 1 opens a new ul
                        ' for the row's first item. The last item of a row, of the page or of the
                        ' result gets no right padding, unless it is also a row's first item. With
                        ' 3 columns, j = 0 opens the row, j = 1 is padded and j = 2 ends it.
                        If ((j + 1) Mod trnums = 0 Or j = PageSize - 1 Or i = ds_category.Tables(0).Rows.Count - 1) And (j + 1) Mod trnums <> 1 Then
                            sb.Append("<li id=""li_" & ds_category.Tables(0).Rows(i)("proid") & """ style=""float:left;padding-bottom:10px;"">" + ControlChars.Cr)
                        ElseIf (j + 1) Mod trnums = 1 Then
                            sb.Append("<ul>" + ControlChars.Cr)
                            sb.Append("<li id=""li_" & ds_category.Tables(0).Rows(i)("proid") & """ style=""float:left;padding-right:18px;padding-bottom:10px;"">" + ControlChars.Cr)
                        Else
                            sb.Append("<li id=""li_" & ds_category.Tables(0).Rows(i)("proid") & """ style=""float:left;padding-right:18px;padding-bottom:10px;"">" + ControlChars.Cr)
                        End If

                        sb.Append("					<table>" + ControlChars.Cr)
                        sb.Append("						<tr><td class=""pb8"">")
                        ' The first query only tests whether the product has any image; GetModel
                        ' then fetches one ordered by sort for the thumbnail link.
                        If Bll_Img.GetList(" proid=" & ds_category.Tables(0).Rows(i)("proid") & " ").Tables(0).Rows.Count > 0 Then
                            Model_Img = Bll_Img.GetModel(" proid=" & ds_category.Tables(0).Rows(i)("proid") & "  order by sort")
                            ' The detail link carries the row's own cid, which can be a descendant
                            ' category rather than the one being listed.
                            sb.Append("<a href=""Get_product_info.aspx?cid=" & ds_category.Tables(0).Rows(i)("cid") & "&proid=" & ds_category.Tables(0).Rows(i)("proid") & """><img id=""img_pro_" & Model_Img.id & """ src=""" & ShopPath & "." & Model_Img.imgurl.ToString() + """ class=""bd1"" width=""170px""></a>")
                        Else
                            ' Without an image, the placeholder opens the product edit dialog
                            ' instead of the detail page.
                            sb.Append("<a href=""javascript:showWin('url','" + ShopPath + "window/edit_product.aspx',{cid:" & cid & ",id:" & ds_category.Tables(0).Rows(i)("proid") & ",pagenow:" & PageNow & "},482,300);""><img id=""img_pro_" & Model_Img.id & """ src=""" & ImgPath & "img/bg03.gif"" class=""bd1"" width=""170px""></a>")
                        End If
                        ' Both prices get the configured Currency prefix; the first sits in
                        ' span.money.
                        sb.Append("</td></tr><tr><td align=""center"" class=""lh-18"">" & Model_Product.name & "<br /><span class=""money"">" & config.Currency & Model_Product.price & "</span> " & config.Currency & Model_Product.zprice & "<br /><a href=""#"">购买</a> | " + ControlChars.Cr)
                        ' The edit, move up, move down and delete buttons call client-side
                        ' functions with handler URLs under ShopPath; delete also sends the row's
                        ' sort value along with the product and category ids.
                        sb.Append("						  <a href=""javascript:showWin('url','" + ShopPath + "window/edit_product.aspx',{cid:" & cid & ",id:" & ds_category.Tables(0).Rows(i)("proid") & ",pagenow:" & PageNow & "},600,500);""><img src=""" + ImgPath + "img/b01.gif"" title=""编辑此产品""></a><a href=""javascript:"" onclick=""sort_product('" & ShopPath & "ashx/up_product.ashx'," & ds_category.Tables(0).Rows(i)("proid") & "," & cid & ",'" & ShopPath & "')""><img src=""" + ImgPath + "img/b03.gif"" title=""点上移一位""></a><a href=""javascript:"" onclick=""sort_product('" & ShopPath & "ashx/down_product.ashx'," & ds_category.Tables(0).Rows(i)("proid") & "," & cid & ",'" & ShopPath & "')""><img src=""" + ImgPath + "img/b04.gif"" title=""下移一位""></a><a href=""javascript:"" onclick=""if (confirm('确实要删除吗？')==true) {clear_product('" & ShopPath & "ashx/clear_product.ashx'," & Model_Product.id & "," & cid & "," & ds_category.Tables(0).Rows(i)("sort") & ",'" & ShopPath & "')}""><img src=""" + ImgPath + "img/b05.gif"" title=""删除此产品""></a>")
                        sb.Append("</td></tr>" + ControlChars.Cr)
                        sb.Append("					</table>" + ControlChars.Cr)
                        sb.Append("</li>" + ControlChars.Cr)
                        ' The same end-of-row test closes the ul and adds a div with class clear,
                        ' so the next row starts on a new line.
                        If (j + 1) Mod trnums = 0 Or j = PageSize - 1 Or i = ds_category.Tables(0).Rows.Count - 1 Then

                            sb.Append("</ul>" + ControlChars.Cr)
                            sb.Append("<div class=""clear""></div>")

                        End If

                    ' Five columns follow the same logic with 93px cells and 13px padding.
                    Case 5

                    If ((j + 1) Mod trnums = 0 Or j = PageSize - 1 Or i = ds_category.Tables(0).Rows.Count - 1) And (j + 1) Mod trnums <> 1 Then

                        sb.Append("<li id=""li_" & ds_category.Tables(0).Rows(i)("proid") & """ style=""float:left;padding-bottom:10px;"">" + ControlChars.Cr)

                    ElseIf (j + 1) Mod trnums = 1 Then
                            sb.Append("<ul>" + ControlChars.Cr)
                            sb.Append("<li id=""li_" & ds_category.Tables(0).Rows(i)("proid") & """ style=""float:left;padding-right:13px;padding-bottom:10px;"">" + ControlChars.Cr)
                    Else

                        sb.Append("<li id=""li_" & ds_category.Tables(0).Rows(i)("proid") & """ style=""float:left;padding-right:13px;padding-bottom:10px;"">" + ControlChars.Cr)
                    End If

                        sb.Append("					<table>" + ControlChars.Cr)
                        sb.Append("						<tr><td class=""pb8"">")
                        If Bll_Img.GetList(" proid=" & ds_category.Tables(0).Rows(i)("proid") & " ").Tables(0).Rows.Count > 0 Then
                            Model_Img = Bll_Img.GetModel(" proid=" & ds_category.Tables(0).Rows(i)("proid") & "  order by sort")
                            sb.Append("<a href=""Get_product_info.aspx?cid=" & ds_category.Tables(0).Rows(i)("cid") & "&proid=" & ds_category.Tables(0).Rows(i)("proid") & """><img id=""img_pro_" & Model_Img.id & """ src=""" & ShopPath & "." & Model_Img.imgurl.ToString() + """ class=""bd1"" width=""93px""></a>")
                        Else
                            sb.Append("<a href=""javascript:showWin('url','" + ShopPath + "window/edit_product.aspx',{cid:" & cid & ",id:" & ds_category.Tables(0).Rows(i)("proid") & ",pagenow:" & PageNow & "},482,300);""><img id=""img_pro_" & Model_Img.id & """ src=""" & ImgPath & "img/bg01.gif"" class=""bd1"" width=""93px""></a>")
                        End If
                    sb.Append("</td></tr><tr><td align=""center"" class=""lh-18"" width=""93px"" style=""table-layout:fixed; word-break: all"">" & Model_Product.name & "<br /><span class=""money"">" & config.Currency & Model_Product.price & "</span> " & config.Currency & Model_Product.zprice & "<br /><a href=""#"">购买</a>|" + ControlChars.Cr)
                    sb.Append("						  <a href=""javascript:showWin('url','" + ShopPath + "window/edit_product.aspx',{cid:" & cid & ",id:" & ds_category.Tables(0).Rows(i)("proid") & ",pagenow:" & PageNow & "},600,300);""><img src=""" + ImgPath + "img/b01.gif"" title=""编辑此产品""></a><a href=""javascript:"" onclick=""sort_product('" & ShopPath & "ashx/up_product.ashx'," & ds_category.Tables(0).Rows(i)("proid") & "," & cid & ",'" & ShopPath & "')""><img src=""" + ImgPath + "img/b03.gif"" title=""点上移一位""></a><a href=""javascript:"" onclick=""sort_product('" & ShopPath & "ashx/down_product.ashx'," & ds_category.Tables(0).Rows(i)("proid") & "," & cid & ",'" & ShopPath & "')""><img src=""" + ImgPath + "img/b04.gif"" title=""下移一位""></a><a href=""javascript:"" onclick=""if (confirm('确实要删除吗？')==true) {clear_product('" & ShopPath & "ashx/clear_product.ashx'," & Model_Product.id & "," & cid & "," & ds_category.Tables(0).Rows(i)("sort") & ",'" & ShopPath & "')}""><img src=""" + ImgPath + "img/b05.gif"" title=""删除此产品""></a>")
                        sb.Append("</td></tr>" + ControlChars.Cr)
                    sb.Append("					</table>" + ControlChars.Cr)
                    sb.Append("</li>" + ControlChars.Cr)
                        If (j + 1) Mod trnums = 0 Or j = PageSize - 1 Or i = ds_category.Tables(0).Rows.Count - 1 Then
                            sb.Append("</ul>" + ControlChars.Cr)
                            sb.Append("<div class=""clear""></div>")
                    End If

                End Select
            End If
        Next
        ' The pager gets the total row count, which includes rows skipped above, and a query
        ' string that keeps Cid and the URL-encoded keys across pages. pagenum rounds up: 31 rows
        ' at 15 gives 30 \ 15 + 1 = 3.
        PageEnd1.homepage = ShopPath & "Get_List.aspx"
        PageEnd1.num = ds_category.Tables(0).Rows.Count
        PageEnd1.pagenow = PageNow
        PageEnd1.pagenum = (ds_category.Tables(0).Rows.Count - 1) \ PageSize + 1
        PageEnd1.wherestr = "Cid=" & cid & "&keys=" & Server.UrlEncode(keys)
        PageEnd1.sys = 3
        Return sb.ToString
    End Function
    ''' <summary>
    ''' Unlike dispro, this matches one cid only, with no descendants, and sorts by sort and then id
    ''' descending. It reads name and prices straight from the view rows, so no row is skipped.
    ''' </summary>
    Private Function dispro_nosort(ByVal cid As Integer, ByVal trnums As Integer) As String
        Dim Bll_View_Product As New MelriTec.BLL.View_Product
        Dim sb As New StringBuilder()
        Dim j As Integer = 0
        Dim i As Integer = 0
        Select Case trnums
            Case 3
                ' Search pages hold two rows: 6 products at 3 columns, 10 at 5.
                PageSize = 6
            Case 5
                PageSize = 10
        End Select
        Dim where As String = "1=1"
        ' Search results called with cid 0 skip the category filter.
        If cid > 0 Then
            where += " and cid=" & cid
        End If
        If keys.Trim <> "" Then
            Dim safekeys As String = keys.Replace("'", "''")
            where = where & " and (name like'%" & safekeys & "%' or brand like'%" & safekeys & "%' or prono like '%" & safekeys & "%')"
        End If
        Dim ds_Product As DataSet = Bll_View_Product.GetList(" " & where & " order by sort,id desc")
        If ds_Product.Tables(0).Rows.Count < 1 Then
            Return ""
        End If
        ' PageNow is not raised to 1 here, so a Pagenow of 0 makes i negative on the first pass
        ' and the loop exits with nothing appended.
        For j = 0 To PageSize - 1
            i = (PageNow - 1) * PageSize + j
            If i < 0 Or i >= ds_Product.Tables(0).Rows.Count Then
                Exit For
            End If
            Select Case trnums
                Case 3

                    If ((j + 1) Mod trnums = 0 Or j = PageSize - 1 Or i = ds_Product.Tables(0).Rows.Count - 1) And (j + 1) Mod trnums <> 1 Then
                        sb.Append("<li id=""li_" & ds_Product.Tables(0).Rows(i)("proid") & """ style=""float:left;padding-bottom:10px;"">" + ControlChars.Cr)
                    ElseIf (j + 1) Mod trnums = 1 Then
                        sb.Append("<ul>" + ControlChars.Cr)
                        sb.Append("<li id=""li_" & ds_Product.Tables(0).Rows(i)("proid") & """ style=""float:left;padding-right:18px;padding-bottom:10px;"">" + ControlChars.Cr)
                    Else
                        sb.Append("<li id=""li_" & ds_Product.Tables(0).Rows(i)("proid") & """ style=""float:left;padding-right:18px;padding-bottom:10px;"">" + ControlChars.Cr)
                    End If

                    sb.Append("					<table>" + ControlChars.Cr)
                    sb.Append("						<tr><td class=""pb8"">")
                    If Bll_Img.GetList(" proid=" & ds_Product.Tables(0).Rows(i)("proid") & " ").Tables(0).Rows.Count > 0 Then
                        ' This GetModel condition has no order by, so which image is chosen is up
                        ' to the data layer.
                        Model_Img = Bll_Img.GetModel(" proid=" & ds_Product.Tables(0).Rows(i)("proid") & " ")
                        sb.Append("<a href=""Get_product_info.aspx?cid=" & ds_Product.Tables(0).Rows(i)("cid") & "&proid=" & ds_Product.Tables(0).Rows(i)("proid") & """><img id=""img_pro_" & Model_Img.id & """ src=""" & ShopPath & "." & Model_Img.imgurl.ToString() + """ class=""bd1"" width=""170px""></a>")

                    Else
                        ' keys passes through JsUrlArgument so the edit dialog gets the current
                        ' search text inside a quoted script argument.
                        sb.Append("<a href=""javascript:showWin('url','" + ShopPath + "window/edit_product.aspx',{cid:" & cid & ",id:" & ds_Product.Tables(0).Rows(i)("proid") & ",pagenow:" & PageNow & ",keys:'" & JsUrlArgument(keys) & "'},482,300);""><img id=""img_pro_" & Model_Img.id & """ src=""" & ImgPath & "img/bg03.gif"" class=""bd1"" width=""170px""></a>")
                    End If
                    ' Name and prices come from the view row, not from re-reading the product.
                    sb.Append("</td></tr><tr><td align=""center"" class=""lh-18"">" & ds_Product.Tables(0).Rows(i)("name") & "<br /><span class=""money"">" & config.Currency & ds_Product.Tables(0).Rows(i)("price") & "</span> " & config.Currency & ds_Product.Tables(0).Rows(i)("zprice") & "<br /><a href=""#"">购买</a> | " + ControlChars.Cr)
                    ' In search results the delete button sends the row's own cid, where dispro
                    ' sends the category being listed.
                    sb.Append("						  <a href=""javascript:showWin('url','" + ShopPath + "window/edit_product.aspx',{cid:" & cid & ",id:" & ds_Product.Tables(0).Rows(i)("proid") & ",pagenow:" & PageNow & ",keys:'" & JsUrlArgument(keys) & "'},600,500);""><img src=""" + ImgPath + "img/b01.gif"" title=""编辑此产品""></a><a href=""javascript:"" onclick=""if (confirm('确实要删除吗？')==true) {clear_product('" & ShopPath & "ashx/clear_product.ashx'," & ds_Product.Tables(0).Rows(i)("proid") & "," & ds_Product.Tables(0).Rows(i)("cid") & "," & ds_Product.Tables(0).Rows(i)("sort") & ",'" & ShopPath & "')}""><img src=""" + ImgPath + "img/b05.gif"" title=""删除此产品""></a>")
                    sb.Append("</td></tr>" + ControlChars.Cr)
                    sb.Append("					</table>" + ControlChars.Cr)
                    sb.Append("</li>" + ControlChars.Cr)
                    ' Three-column rows close the ul only; the five-column case below also adds a
                    ' 550px spacer.
                    If (j + 1) Mod trnums = 0 Or j = PageSize - 1 Or i = ds_Product.Tables(0).Rows.Count - 1 Then
                        sb.Append("</ul>" + ControlChars.Cr)
                    End If

                Case 5

                    If ((j + 1) Mod trnums = 0 Or j = PageSize - 1 Or i = ds_Product.Tables(0).Rows.Count - 1) And (j + 1) Mod trnums <> 1 Then
                        sb.Append("<li id=""li_" & ds_Product.Tables(0).Rows(i)("proid") & """ style=""float:left;padding-bottom:10px;"">" + ControlChars.Cr)
                    ElseIf (j + 1) Mod trnums = 1 Then
                        sb.Append("<ul>" + ControlChars.Cr)
                        sb.Append("<li id=""li_" & ds_Product.Tables(0).Rows(i)("proid") & """ style=""float:left;padding-right:13px;padding-bottom:10px;"">" + ControlChars.Cr)
                    Else
                        sb.Append("<li id=""li_" & ds_Product.Tables(0).Rows(i)("proid") & """ style=""float:left;padding-right:13px;padding-bottom:10px;"">" + ControlChars.Cr)
                    End If

                    sb.Append("					<table>" + ControlChars.Cr)
                    sb.Append("						<tr><td class=""pb8"">")
                    If Bll_Img.GetList(" proid=" & ds_Product.Tables(0).Rows(i)("proid") & " ").Tables(0).Rows.Count > 0 Then
                        Model_Img = Bll_Img.GetModel(" proid=" & ds_Product.Tables(0).Rows(i)("proid") & " ")
                        sb.Append("<a href=""Get_product_info.aspx?cid=" & ds_Product.Tables(0).Rows(i)("cid") & "&proid=" & ds_Product.Tables(0).Rows(i)("proid") & """><img id=""img_pro_" & Model_Img.id & """ src=""" & ShopPath & "." & Model_Img.imgurl.ToString() + """ class=""bd1"" width=""93px""></a>")

                    Else
                        sb.Append("<a href=""javascript:showWin('url','" + ShopPath + "window/edit_product.aspx',{cid:" & cid & ",id:" & ds_Product.Tables(0).Rows(i)("proid") & ",pagenow:" & PageNow & ",keys:'" & JsUrlArgument(keys) & "'},482,300);""><img id=""img_pro_" & Model_Img.id & """ src=""" & ImgPath & "img/bg01.gif"" class=""bd1"" width=""93px""></a>")
                    End If
                    sb.Append("</td></tr><tr><td align=""center"" class=""lh-18"">" & ds_Product.Tables(0).Rows(i)("name") & "<br /><span class=""money"">" & config.Currency & ds_Product.Tables(0).Rows(i)("price") & "</span> " & config.Currency & ds_Product.Tables(0).Rows(i)("zprice") & "<br /><a href=""#"">购买</a> | " + ControlChars.Cr)
                    sb.Append("						  <a href=""javascript:showWin('url','" + ShopPath + "window/edit_product.aspx',{cid:" & cid & ",id:" & ds_Product.Tables(0).Rows(i)("proid") & ",pagenow:" & PageNow & ",keys:'" & JsUrlArgument(keys) & "'},600,500);""><img src=""" + ImgPath + "img/b01.gif"" title=""编辑此产品""></a><a href=""javascript:"" onclick=""if (confirm('确实要删除吗？')==true) {clear_product('" & ShopPath & "ashx/clear_product.ashx'," & ds_Product.Tables(0).Rows(i)("proid") & "," & ds_Product.Tables(0).Rows(i)("cid") & "," & ds_Product.Tables(0).Rows(i)("sort") & ",'" & ShopPath & "')}""><img src=""" + ImgPath + "img/b05.gif"" title=""删除此产品""></a>")
                    sb.Append("</td></tr>" + ControlChars.Cr)
                    sb.Append("					</table>" + ControlChars.Cr)
                    sb.Append("</li>" + ControlChars.Cr)
                    If (j + 1) Mod trnums = 0 Or j = PageSize - 1 Or i = ds_Product.Tables(0).Rows.Count - 1 Then
                        sb.Append("</ul>" + ControlChars.Cr)
                        sb.Append("<div style=""width:550px; height:1px;""></div>")
                    End If
            End Select

        Next
        ' This is the same pager setup as in dispro, but here the row count equals the rows shown
        ' across all pages.
        PageEnd1.homepage = ShopPath & "Get_List.aspx"
        PageEnd1.num = ds_Product.Tables(0).Rows.Count
        PageEnd1.pagenow = PageNow
        PageEnd1.pagenum = (ds_Product.Tables(0).Rows.Count - 1) \ PageSize + 1
        PageEnd1.wherestr = "Cid=" & cid & "&keys=" & Server.UrlEncode(keys)
        PageEnd1.sys = 3
        Return sb.ToString
    End Function
    Private Function JsUrlArgument(ByVal value As String) As String
        Return Uri.EscapeDataString(System.Web.HttpUtility.JavaScriptStringEncode(If(value, "")))
    End Function
End Class
