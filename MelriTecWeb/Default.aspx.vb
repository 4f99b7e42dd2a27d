' Builds the shop's home page on the server by reading configuration, style, product, image and
' category records through the BLL classes and turning them into HTML strings for the page's
' literals and labels. Page_Load calls Main on the first request only. Main fills the logo, banner
' and style texts, then the brand logo grid, the left category tree and the main shelf blocks, in
' that order. For each left box it calls distree for the child categories, and for each shelf it
' calls dispro to lay products out in rows. dispro overwrites the shared class-level Model_Product
' and Model_Img fields for each product it renders.
Imports System.Text
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Public Class Aspx_1_Default
    Inherits System.Web.UI.Page
    Protected WithEvents Header1 As PublicAscx_Header
    Protected WithEvents Lit_Logo As System.Web.UI.WebControls.Literal
    Protected WithEvents Lab_Title_Notice As System.Web.UI.WebControls.Literal
    Protected WithEvents Lab_Notice As System.Web.UI.WebControls.Label
    Protected WithEvents Lit_Banner As System.Web.UI.WebControls.Literal
    Protected WithEvents Login1 As Aspx_1_PublicAscx_Login
    Protected WithEvents Lab_Title_Tips As System.Web.UI.WebControls.Label
    Protected WithEvents Lab_Tips As System.Web.UI.WebControls.Label
    Protected WithEvents Lab_Brand As System.Web.UI.WebControls.Label
    Protected WithEvents Lit_Brand As System.Web.UI.WebControls.Literal
    Protected WithEvents Lit_Tree As System.Web.UI.WebControls.Literal
    Protected WithEvents Lit_Main As System.Web.UI.WebControls.Literal
    Protected WithEvents Orders1 As Aspx_1_PublicAscx_Orders
    Protected WithEvents Footer1 As PublicAscx_Footer
    Protected WithEvents form1 As System.Web.UI.HtmlControls.HtmlForm
    ''' <summary>
    ''' Declared before ShopPath and ImgPath because their initializers read from it.
    ''' </summary>
    Dim Config As New Config
    Public ShopPath As String = Config.ShopPath
    Public ImgPath As String = Config.ImgPath
    ''' <summary>
    ''' Empty by default. Main sets it to an inline style attribute that hides an element when the
    ''' style record's DisBrand is 0.
    ''' </summary>
    Public DisBrand As String = ""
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
    Dim Obj As New PubLib

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The HTML is built only on the first request. On postback the literals, labels and
        ' DisBrand keep their values through view state, and nothing is queried again.
        If Not IsPostBack Then
            Main()
            ' DisBrand is a plain field, so without this it would be empty again on the postback's
            ' new page object.
            ViewState("DisBrand") = DisBrand
        Else
            DisBrand = ViewState("DisBrand")
        End If
    End Sub
    ''' <summary>
    ''' Reuses one StringBuilder for three blocks and empties it after each, so each literal gets
    ''' only its own HTML.
    ''' </summary>
    Private Sub Main()
        Dim i As Integer = 0
        Dim num As Integer = 0
        Dim sbHtml As New StringBuilder
        Dim StyleId As Integer = Config.StyleId
        ' Without a config record nothing is rendered: no literal or label is assigned, and
        ' DisBrand stays empty.
        If Not Bll_Config.Exists() Then
            Exit Sub
        End If
        Model_Config = Bll_Config.GetModel()
        Lit_Logo.Text = "<a href=""" & ShopPath & """><img id=""img_logo"" src=""" & ImgPath & "img/logo.jpg"" alt=""" & Model_Config.sitename & """ ></a>"
        Lit_Banner.Text = "<img alt=""" & Model_Config.sitename & """  src=""" & ImgPath & "img/flash01.jpg"" id=""img_banner"" />"
        If Bll_Style.Exists(StyleId) Then
            Model_Style = Bll_Style.GetModel(StyleId)
            ' Stored style text is shown as plain text: angle brackets become entities and line
            ' feeds become breaks. Titles get one break per LF. Notice and Tips get a double break
            ' for both LF and CR, so a CRLF pair gives four breaks: "a\r\nb" becomes "a" plus four
            ' "<br />" plus "b".
            Lab_Title_Notice.Text = Model_Style.Title_Notice.Replace("<", "&lt;").Replace(">", "&gt;").Replace(vbLf, "<br />")
            Lab_Notice.Text = Model_Style.Notice.Replace("<", "&lt;").Replace(">", "&gt;").Replace(vbLf, "<br /><br />").Replace(vbCr, "<br /><br />")
            Lab_Title_Tips.Text = Model_Style.Title_Tips.Replace("<", "&lt;").Replace(">", "&gt;").Replace(vbLf, "<br />")
            Lab_Tips.Text = Model_Style.Tips.Replace("<", "&lt;").Replace(">", "&gt;").Replace(vbLf, "<br /><br />").Replace(vbCr, "<br /><br />")
            Lab_Brand.Text = Model_Style.Title_brannd.Replace("<", "&lt;").Replace(">", "&gt;").Replace(vbLf, "<br />")
            If Model_Style.DisBrand = 0 Then
                DisBrand = "style=""display:none;"""
            End If
        End If
        ' Brand products are those with sty=2, ordered by sort and then by id descending. Only
        ' products that have an sty=2 image get a cell, so a product without one leaves no gap in
        ' the grid.
        Dim dsProduct As DataSet = Bll_Product.GetList("sty=2 order by sort,id desc")
        For i = 0 To dsProduct.Tables(0).Rows.Count - 1
            If Bll_Img.GetList("sty=2 and proid=" & dsProduct.Tables(0).Rows(i)("id") & "").Tables(0).Rows.Count > 0 Then
                Model_Img = Bll_Img.GetModel("sty=2 and proid=" & dsProduct.Tables(0).Rows(i)("id") & "")
                num = num + 1
                ' num counts rendered logos only, seven per row: num 1, 8 and 15 open a row.
                If num Mod 7 = 1 Then
                    sbHtml.Append("<tr>")
                End If
                ' The image source is ShopPath, a dot, then the stored imgurl. The product's url
                ' field is the link target.
                sbHtml.Append("<td height=""24""><a href=""" & dsProduct.Tables(0).Rows(i)("url") & """><img src=""" & ShopPath & "." & Model_Img.imgurl & """ height=""24px"" width=""108px""></a></td>")
                ' A row closes on its seventh logo; a short final row is closed after the loop.
                If num Mod 7 = 0 Then
                    sbHtml.Append("</tr>")
                End If
            End If
        Next
        ' With 9 logos, 9 Mod 7 is 2, so the second row is closed here. With no logos nothing is
        ' appended and Lit_Brand is empty.
        If num Mod 7 <> 0 Then sbHtml.Append("</tr>")
        Lit_Brand.Text = sbHtml.ToString()
        ' Emptied so the category tree starts from a blank builder.
        sbHtml.Remove(0, sbHtml.Length)
        dsProduct.Clear()

        ' Displayed top-level (fid=0) categories with sty=0 become boxes in the left column, each
        ' linking to its product list and holding its children from distree.
        Dim dsCategory As DataSet = Bll_Category.GetList(" display=1 and sty=0 and fid=0 order by sort")
        For i = 0 To dsCategory.Tables(0).Rows.Count - 1
            sbHtml.Append("<div id=""div_tree_" & dsCategory.Tables(0).Rows(i)("id") & """ class=""ll_box01 mb10"">")
            sbHtml.Append("<div class=""title01 mb7""><div id=""div_category_" & dsCategory.Tables(0).Rows(i)("id") & """><a href=""Product_List.aspx?Cid=" & dsCategory.Tables(0).Rows(i)("id") & """  style=""color:#000000"">" & Server.HtmlEncode(Convert.ToString(dsCategory.Tables(0).Rows(i)("Name"))) & "</a></div></div>" & vbCr)
            sbHtml.Append("<div class=""ll_area01"">" & vbCr)
            sbHtml.Append(vbTab & "<ul class=""list01"" id=""ul_category_" & dsCategory.Tables(0).Rows(i)("id") & """>" & vbCr)
            sbHtml.Append(distree(dsCategory.Tables(0).Rows(i)("id")))
            sbHtml.Append(vbTab & "</ul>" & vbCr)
            sbHtml.Append("</div>" & vbCr)
            sbHtml.Append("</div>" & vbCr)
        Next
        dsCategory.Clear()
        Lit_Tree.Text = sbHtml.ToString()
        sbHtml.Remove(0, sbHtml.Length)
        ' Displayed top-level categories with sty=1 become shelves in the main column.
        dsCategory = Bll_Category.GetList(" display=1 and sty=1 and fid=0 order by sort")
        For i = 0 To dsCategory.Tables(0).Rows.Count - 1
            sbHtml.Append("<!---->" & vbCr)
            sbHtml.Append("<div id=""div_tree_" & dsCategory.Tables(0).Rows(i)("id") & """ class=""lr_box01"">" & vbCr)
            sbHtml.Append(vbTab & "<div class=""title01 mb7""><div id=""div_category_" & dsCategory.Tables(0).Rows(i)("id") & """>" & Server.HtmlEncode(Convert.ToString(dsCategory.Tables(0).Rows(i)("Name"))) & "</div></div>" & vbCr)
            sbHtml.Append(vbTab & "<div class=""lr_text01""  id=""div_tree_content_" & dsCategory.Tables(0).Rows(i)("id") & """>" & vbCr)
            ' ColumnNums is passed as trnums. dispro has layouts only for 3 and 5, so any other
            ' value gives an empty content div.
            sbHtml.Append(dispro(dsCategory.Tables(0).Rows(i)("id"), dsCategory.Tables(0).Rows(i)("ColumnNums")))
            sbHtml.Append(vbTab & "</div>" & vbCr)
            sbHtml.Append("</div>" & vbCr)
            sbHtml.Append("<div class=""clear""></div>" & vbCr)
            sbHtml.Append("<!---->" & vbCr)
        Next
        dsCategory.Clear()
        Lit_Main.Text = sbHtml.ToString()
    End Sub
    ''' <summary>
    ''' Lays out the products assigned to shelf category cid as rows of trnums cells, following the
    ''' sort order of its sort rows. Sort rows whose product no longer exists are skipped and do not
    ''' count toward a row. Returns an empty string when the shelf has no sort rows.
    ''' </summary>
    Private Function dispro(ByVal cid As Integer, ByVal trnums As Integer) As String
        Dim Bll_Sort As New BLL.MelriTec_Sort
        Dim sbHtml As New StringBuilder
        Dim i As Integer = 0
        Dim num As Integer = 0
        Dim dsSort As DataSet = Bll_Sort.GetList(" cid=" & cid & " order by sort")
        If dsSort.Tables(0).Rows.Count < 1 Then
            Return ""
        End If
        ' The last sort row whose product still exists ends the shelf's last row.
        Dim last As Integer = dsSort.Tables(0).Rows.Count - 1
        ' With five sort rows whose products at indexes 3 and 4 are gone, last ends at 2. The walk
        ' stops at index 0 without testing it.
        Do While last > 0 AndAlso Not Bll_Product.Exists(dsSort.Tables(0).Rows(last)("proid"))
            last = last - 1
        Loop
        For i = 0 To dsSort.Tables(0).Rows.Count - 1
            If Bll_Product.Exists(dsSort.Tables(0).Rows(i)("proid")) Then
                Model_Product = Bll_Product.GetModel(dsSort.Tables(0).Rows(i)("proid"))

                ' Row position comes from num, which counts only rendered products, not from i.
                ' With three columns, num 0, 3, 6 open a "<ul>" and num 2, 5, 8 close it. The
                ' end-of-row test runs first, so the last cell of a row gets no right padding,
                ' unless that cell also opens the row.
                Select Case trnums
                    Case 3
                        ' Trace with three columns and four products: num 0 opens a "<ul>" with
                        ' padding, num 1 is padded, num 2 closes the row unpadded, and num 3 is
                        ' last but also opens a row. That cell is padded, and the closing test
                        ' below ends its one-cell row.
                        If ((num + 1) Mod trnums = 0 Or i = last) And (num + 1) Mod trnums <> 1 Then
                            sbHtml.Append("<li id=""li_" & dsSort.Tables(0).Rows(i)("proid") & """ style=""float:left;padding-bottom:10px;"">" & vbCr)
                        ElseIf (num + 1) Mod trnums = 1 Then
                            sbHtml.Append("<ul>" & vbCr)
                            sbHtml.Append("<li id=""li_" & dsSort.Tables(0).Rows(i)("proid") & """ style=""float:left;padding-right:18px;padding-bottom:10px;"">" & vbCr)
                        Else
                            sbHtml.Append("<li id=""li_" & dsSort.Tables(0).Rows(i)("proid") & """ style=""float:left;padding-right:18px;padding-bottom:10px;"">" & vbCr)
                        End If

                        sbHtml.Append(vbTab & vbTab & vbTab & vbTab & vbTab & "<table>" & vbCr)
                        sbHtml.Append(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<tr><td class=""pb8"">")
                        ' Images are looked up by proid alone, without sty. GetModel gets the same
                        ' filter and order. The stored path goes through Obj.Get_Img with "M" and
                        ' is shown at 170px, linked to the product page with the sort row's cid.
                        If Bll_Img.GetList(" proid=" & dsSort.Tables(0).Rows(i)("proid") & "  order by sort").Tables(0).Rows.Count > 0 Then

                            Model_Img = Bll_Img.GetModel(" proid=" & dsSort.Tables(0).Rows(i)("proid") & "  order by sort")
                            sbHtml.Append("<a href=""product_info.aspx?cid=" & dsSort.Tables(0).Rows(i)("cid") & "&proid=" & dsSort.Tables(0).Rows(i)("proid") & """><img id=""img_pro_" & Model_Img.id & """ src=""" & ShopPath & "." & Obj.Get_Img("M", Model_Img.imgurl.ToString()) & """ class=""bd1"" width=""170px""></a>")
                        Else
                            ' Without an image, a placeholder gif from ImgPath is shown without a
                            ' link.
                            sbHtml.Append("<img id=""img_pro_" & Model_Img.id & """ src=""" & ImgPath & "img/bg03.gif"" class=""bd1"" width=""170px"">")
                        End If
                        sbHtml.Append("</td></tr>" & vbCr)
                        ' A product whose trimmed name equals the fixed placeholder name keeps its
                        ' cell and image but gets no name, prices or buy link. It still takes a
                        ' position in the row.
                        If Not Model_Product.name.Trim() = "货架空位" Then
                            ' The buy link calls the client function add_ordersinfo with the
                            ' handler URL under ShopPath, the product id and ShopPath. The
                            ' highlighted price comes before zprice, and Config.Currency prefixes
                            ' both.
                            sbHtml.Append("<tr><td align=""center"" class=""lh-18""><a href=""product_info.aspx?cid=" & dsSort.Tables(0).Rows(i)("cid") & "&proid=" & dsSort.Tables(0).Rows(i)("proid") & """>" & Model_Product.name & "</a><br /><span class=""money"">" & Config.Currency & Model_Product.price & "</span> " & Config.Currency & Model_Product.zprice & " | <a href=""javascript:"" onclick=""javascript:add_ordersinfo('" & ShopPath & "ashx/add_ordersinfo.ashx'," & dsSort.Tables(0).Rows(i)("proid") & ",'" & ShopPath & "')"">购买</a></td></tr>" & vbCr)
                        End If
                        sbHtml.Append(vbTab & vbTab & vbTab & vbTab & vbTab & "</table>" & vbCr)
                        sbHtml.Append("</li>" & vbCr)
                        If (num + 1) Mod trnums = 0 Or i = last Then
                            sbHtml.Append("</ul>" & vbCr)
                            sbHtml.Append("<div class=""clear""></div>")
                        End If

                    ' The five-column case follows the same row rules. It uses 14px padding and a
                    ' 93px image from Get_Img with "S", and the buy link comes right after the
                    ' name, before the prices.
                    Case 5
                        If ((num + 1) Mod trnums = 0 Or i = last) And (num + 1) Mod trnums <> 1 Then
                            sbHtml.Append("<li id=""li_" & dsSort.Tables(0).Rows(i)("proid") & """ style=""float:left;padding-bottom:10px;"">" & vbCr)
                        ElseIf (num + 1) Mod trnums = 1 Then
                            sbHtml.Append("<ul>" & vbCr)
                            sbHtml.Append("<li id=""li_" & dsSort.Tables(0).Rows(i)("proid") & """ style=""float:left;padding-right:14px;padding-bottom:10px;"">" & vbCr)
                        Else
                            sbHtml.Append("<li id=""li_" & dsSort.Tables(0).Rows(i)("proid") & """ style=""float:left;padding-right:14px;padding-bottom:10px;"">" & vbCr)
                        End If
                        sbHtml.Append(vbTab & vbTab & vbTab & vbTab & vbTab & "<table>" & vbCr)
                        sbHtml.Append(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<tr><td class=""pb8"">")
                        If Bll_Img.GetList(" proid=" & dsSort.Tables(0).Rows(i)("proid") & "  order by sort").Tables(0).Rows.Count > 0 Then
                            Model_Img = Bll_Img.GetModel(" proid=" & dsSort.Tables(0).Rows(i)("proid") & "  order by sort")
                            sbHtml.Append("<a href=""product_info.aspx?cid=" & dsSort.Tables(0).Rows(i)("cid") & "&proid=" & dsSort.Tables(0).Rows(i)("proid") & """><img id=""img_pro_" & Model_Img.id & """ src=""" & ShopPath & "." & Obj.Get_Img("S", Model_Img.imgurl.ToString()) & """ class=""bd1"" width=""93px""></a>")
                        Else
                            sbHtml.Append("<img id=""img_pro_" & Model_Img.id & """ src=""" & ImgPath & "img/bg01.gif"" class=""bd1"" width=""93px"">")
                        End If
                        sbHtml.Append("</td></tr>" & vbCr)
                        If Not Model_Product.name.Trim() = "货架空位" Then
                            sbHtml.Append("<tr><td align=""center"" class=""lh-18"" width=""93px"" style=""table-layout:fixed; word-break: all""><a href=""product_info.aspx?cid=" & dsSort.Tables(0).Rows(i)("cid") & "&proid=" & dsSort.Tables(0).Rows(i)("proid") & """>" & Model_Product.name & "</a> | <a href=""javascript:"" onclick=""javascript:add_ordersinfo('" & ShopPath & "ashx/add_ordersinfo.ashx'," & dsSort.Tables(0).Rows(i)("proid") & ",'" & ShopPath & "')"">购买</a><br /><span class=""money"">" & Config.Currency & Model_Product.price & "</span> " & Config.Currency & Model_Product.zprice & "</td></tr>" & vbCr)
                        End If
                        sbHtml.Append(vbTab & vbTab & vbTab & vbTab & vbTab & "</table>" & vbCr)
                        sbHtml.Append("</li>" & vbCr)
                        If (num + 1) Mod trnums = 0 Or i = last Then
                            sbHtml.Append("</ul>" & vbCr)
                            sbHtml.Append("<div class=""clear""></div>")
                        End If
                End Select
                ' Incremented only for existing products, after the cell is written, so the tests
                ' above use num + 1 as the 1-based position of the current cell in its row.
                num = num + 1
            End If
        Next
        Return sbHtml.ToString()
    End Function
    ''' <summary>
    ''' Returns one "&lt;li&gt;" link per displayed child of fid, in sort order, with HTML-encoded
    ''' names. It lists one level only and does not filter on sty. It returns an empty string when
    ''' fid has no displayed children, which leaves the caller's "&lt;ul&gt;" empty.
    ''' </summary>
    Private Function distree(ByVal fid As Integer) As String
        Dim sbHtml As New StringBuilder
        Dim i As Integer = 0
        Dim dsCategory As DataSet = Bll_Category.GetList(" display=1 and fid=" & fid & " order by sort")
        For i = 0 To dsCategory.Tables(0).Rows.Count - 1
            sbHtml.Append(vbTab & vbTab & "<li id=""li_category_" & dsCategory.Tables(0).Rows(i)("id") & """><a href=""Product_List.aspx?Cid=" & dsCategory.Tables(0).Rows(i)("id") & """><div id=""div_category_" & dsCategory.Tables(0).Rows(i)("id") & """>" & Server.HtmlEncode(Convert.ToString(dsCategory.Tables(0).Rows(i)("Name"))) & "</div></a></li>" & vbCr)
        Next
        Return sbHtml.ToString()
    End Function

End Class
