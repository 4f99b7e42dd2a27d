' Builds a product detail page, entirely on the first request, from a site config record, a
' display style, brand products, the category table and one product. main fills every Literal and
' Label in turn: logo and banner, style notices, the brand logo grid, the category tree, a
' breadcrumb for the cid, and the product's images, prices, extra fields and categories. One
' StringBuilder is shared by the sections and emptied after each one. distree and CatePath supply
' the tree children and breadcrumb text, and CatePath overwrites the same Model_Category field
' that main uses.
Imports MelriTec.Common

Partial Class Aspx_1_Product_Info
    Inherits System.Web.UI.Page

	''' <summary>
	''' Field initializers run in declaration order, so Config must be created before ShopPath and
	''' ImgPath read it.
	''' </summary>
	Dim Config As New Config
    Public ShopPath As String = Config.ShopPath
    Public ImgPath As String = Config.ImgPath()
    ''' <summary>
    ''' Either empty or an inline style attribute that hides the brand block; kept in ViewState
    ''' because main does not run on postback.
    ''' </summary>
    Public DisBrand As String = ""
    Private Bll_Config As New MelriTec.BLL.MelriTec_Config
    Private Model_Config As New MelriTec.Model.MelriTec_Config
    Private Bll_Style As New MelriTec.BLL.MelriTec_Style
    Private Model_Style As New MelriTec.Model.MelriTec_Style
    Private Bll_Product As New MelriTec.BLL.MelriTec_Product
    Private Model_Product As New MelriTec.Model.MelriTec_Product
    Private Bll_Img As New MelriTec.BLL.MelriTec_Img
    Private Model_Img As New MelriTec.Model.MelriTec_Img
    Private Bll_Category As New MelriTec.BLL.MelriTec_Category
    Private Model_Category As New MelriTec.Model.MelriTec_Category

    ''' <summary>
    ''' Both are re-read from the query string on every request: Cid picks the breadcrumb category
    ''' and Proid the product.
    ''' </summary>
    Public Cid As Integer = -1 '类目
    Public Proid As Integer = 0 '商品id
    Dim obj As New PubLib
    ''' <summary>
    ''' main runs only on the first request; a postback only restores DisBrand from ViewState.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Cid = GSRequest.GetInt("cid", -1)
        Proid = GSRequest.GetInt("Proid", 0)

        If Not IsPostBack Then
            main()
            ' Saved after main because main is where DisBrand may be set.
            ViewState("DisBrand") = DisBrand
        Else
            DisBrand = ViewState("DisBrand")
        End If
    End Sub

    Private Sub main()
        Dim i As Integer = 0
        Dim colNo As Integer = 0
        Dim s As New Text.StringBuilder
        Dim StyleId As Integer = Config.StyleId
        ' Without a config record the method stops at once and no section is filled.
        If Not Bll_Config.Exists() Then
            Exit Sub
        End If

        Model_Config = Bll_Config.GetModel()

        Lit_Logo.Text = "<a href=""" & ShopPath & """><img id=""img_logo"" src=""" & ImgPath & "img/logo.jpg"" alt=""" & Model_Config.sitename & """ ></a>"
        Lit_Banner.Text = "<img alt=""" & Model_Config.sitename & """  src=""" & ImgPath & "img/flash01.jpg"" id=""img_banner"" />"
        If Bll_Style.Exists(StyleId) Then
            Model_Style = Bll_Style.GetModel(StyleId)

            ' Angle brackets are escaped before newlines become <br />; in the reverse order the
            ' inserted tags would be escaped too.
            Lab_Title_Notice.Text = Model_Style.Title_Notice.Replace("<", "&lt;").Replace(">", "&gt;").Replace(vbLf, "<br />")
            Lab_Notice.Text = Model_Style.Notice.Replace("<", "&lt;").Replace(">", "&gt;").Replace(vbLf, "<br />")
            Lab_Title_Tips.Text = Model_Style.Title_Tips.Replace("<", "&lt;").Replace(">", "&gt;").Replace(vbLf, "<br />")
            Lab_Tips.Text = Model_Style.Tips.Replace("<", "&lt;").Replace(">", "&gt;").Replace(vbLf, "<br />")
            Lab_Brand.Text = Model_Style.Title_brannd.Replace("<", "&lt;").Replace(">", "&gt;").Replace(vbLf, "<br />")
            ' Only a DisBrand of 0 hides the brand block; any other value leaves the field empty.
            If Model_Style.DisBrand = 0 Then
                DisBrand = "style=""display:none;"""
            End If
        End If


        'Logo图片
        '品牌
        colNo = 0
        ' Brand entries are sty=2 products, but only those having an sty=2 image become logos.
        Dim ds_Brand As DataSet = Bll_Product.GetList("sty=2 order by sort,id desc")
        For i = 0 To ds_Brand.Tables(0).Rows.Count - 1
            If Bll_Img.GetList("sty=2 and proid=" & ds_Brand.Tables(0).Rows(i)("id") & "").Tables(0).Rows.Count > 0 Then
                Model_Img = Bll_Img.GetModel("sty=2 and proid=" & ds_Brand.Tables(0).Rows(i)("id") & "")
                colNo += 1
                ' colNo counts rendered logos only, so rows open at logos 1, 8, 15 and so on.
                If colNo Mod 7 = 1 Then
                    s.Append("<tr>")
                End If
                s.Append("<td height=""24""><a href=""" & ds_Brand.Tables(0).Rows(i)("url") & """><img src=""" & ShopPath & "." & Model_Img.imgurl & """ height=""24px"" width=""108px""></a></td>")
                ' A row closes after every seventh logo; a short last row closes after the loop.
                ' For example, 9 logos give one row of 7 and one of 2.
                If colNo Mod 7 = 0 Then
                    s.Append("</tr>")
                End If
            End If
        Next
        ' With no logos colNo is 0 and nothing is appended, leaving Lit_Brand empty.
        If colNo Mod 7 <> 0 Then s.Append("</tr>")
        Lit_Brand.Text = s.ToString
        ' The shared builder is emptied here so the next section does not repeat this markup.
        s.Remove(0, s.Length)

        ds_Brand.Clear()
        '树结构
        Dim ds_category As DataSet = Bll_Category.GetList(" display=1 and sty=0 and fid=0 order by sort")
        ' Each displayed top-level category becomes a box whose list holds its direct children
        ' from distree, so only two levels are shown.
        For i = 0 To ds_category.Tables(0).Rows.Count - 1
            s.Append("<div id=""div_tree_" & ds_category.Tables(0).Rows(i)("id") & """ class=""ll_box01 mb10"">")
            s.Append("<div class=""title01 mb7""><div id=""div_category_" & ds_category.Tables(0).Rows(i)("id") & """><a href=""Product_List.aspx?Cid=" & ds_category.Tables(0).Rows(i)("id") & """  style=""color:#000000"">" & Server.HtmlEncode(Convert.ToString(ds_category.Tables(0).Rows(i)("Name"))) & "</a></div></div>" & vbCr)
            s.Append("<div class=""ll_area01"">" & vbCr)
            s.Append("	<ul class=""list01"" id=""ul_category_" & ds_category.Tables(0).Rows(i)("id") & """>" & vbCr)
            s.Append(distree(ds_category.Tables(0).Rows(i)("id")))
            s.Append("	</ul>" & vbCr)
            s.Append("</div>" & vbCr)
            s.Append("</div>" & vbCr)
        Next
        ds_category.Clear()
        Lit_Tree.Text = s.ToString
        s.Remove(0, s.Length)


        '信息
        If Bll_Category.Exists(Cid) Then
            Model_Category = Bll_Category.GetModel(Cid)
            ' Path lists ids from the root to the category, separated by "|". For "3|8|12" the
            ' result is "A <span>", then "> B" and a tab, then "> C </span>". A single id gives
            ' only the plain name. Ids that no longer exist are skipped.
            Dim Path() As String = Split(Model_Category.Path, "|")
            For i = 0 To Path.Length - 1
                If Bll_Category.Exists(Integer.Parse(Path(i))) Then
                    Model_Category = Bll_Category.GetModel(Integer.Parse(Path(i)))
                    If i = 0 And Path.Length <= 1 Then
                        s.Append(Server.HtmlEncode(Model_Category.Name))
                    ElseIf i = 0 Then
                        s.Append(Server.HtmlEncode(Model_Category.Name) & " <span class=""fontSet00"">")
                    ElseIf i = Path.Length - 1 Then
                        s.Append("> " & Server.HtmlEncode(Model_Category.Name) & " </span>")
                    Else
                        s.Append("> " & Server.HtmlEncode(Model_Category.Name) & "	")
                    End If
                End If
            Next
            Lit_Path.Text = s.ToString
            s.Remove(0, s.Length)
        End If

        ' The product sections below fill only when Proid matches a product.
        If Bll_Product.Exists(Proid) Then
            Model_Product = Bll_Product.GetModel(Proid)

            ' The product name is added after whatever breadcrumb was built above.
            Lit_Path.Text = Lit_Path.Text & " <span class=""fontSet00"">> " & Model_Product.name & "</span>"


            Dim ds As DataSet = Bll_Img.GetList(" proid=" & Proid & " order by sort,id desc")
            ' The first row under "sort, then id desc" is the main image. Its link uses the raw
            ' imgurl, while src is prefixed with ShopPath and ".".
            If ds.Tables(0).Rows.Count > 0 Then
                Lit_Img.Text = "<a id=""a_info_img0"" href=""" & ds.Tables(0).Rows(0)("imgurl") & """ target=""_bland""><img id=""info_img0"" value=""" & ds.Tables(0).Rows(0)("id") & """ src=""" & ShopPath & "." & ds.Tables(0).Rows(0)("imgurl").ToString & """ class=""bd1"" width=""98%"" /></a>"
            End If
            ds.Clear()

            Lit_Name.Text = Model_Product.name

            '详细图片
            ds = Bll_Img.GetList(" proid=" & Proid & " order by sort,id desc")
            ' Each thumbnail's onclick sets #info_img0 to the "L" variant from Get_Img and points
            ' #a_info_img0 at the raw imgurl. A spacer item follows every fifth thumbnail, so 12
            ' images get spacers after the 5th and 10th.
            For i = 0 To ds.Tables(0).Rows.Count - 1
                s.Append("<li>" & vbCr)
                s.Append("	<table>" & vbCr)
                s.Append("		<tr><td width=""47px"" height=""60px"" valign=""top"" style=""padding:1px;""><a href=""javascript:"" onclick=""$('#info_img0').attr('src','" & obj.Get_Img("L", ds.Tables(0).Rows(i)("imgurl").ToString) & "');'" & obj.Get_Img("S", ds.Tables(0).Rows(i)("imgurl").ToString) & "';$('#a_info_img0').attr('href','" & ds.Tables(0).Rows(i)("imgurl").ToString & "')"">" & "<img src=""" & ShopPath & "." & obj.Get_Img("S", ds.Tables(0).Rows(i)("imgurl").ToString) & """ id=""info_img_" & ds.Tables(0).Rows(i)("id") & """ class=""bd1"" name=""rprdimg"" width=""47px"" /></a></td></tr>" & vbCr)
                s.Append("		<tr><td align=""center"" class=""ptb5""></td></tr>" & vbCr)
                s.Append("	</table>" & vbCr)
                s.Append("</li>" & vbCr)
                If (i + 1) Mod 5 = 0 Then
                    s.Append("<li><div style=""width:250px""></li>")
                End If
            Next
            Lit_Main.Text = s.ToString
            ds.Clear()
            s.Remove(0, s.Length)


            Lit_Name1.Text = Model_Product.name

            ' The currency prefix is joined as text to the stored price values.
            Lit_price.Text = Config.Currency & Model_Product.price
            Lit_zprice.Text = Config.Currency & Model_Product.zprice
            Lit_ProBrand.Text = Model_Product.Brand
            Lit_Hits.Text = Model_Product.hits
            Lit_No.Text = Model_Product.ProNo


            ' Each of the three fixed extra fields gives a row when either its name or its value
            ' is not blank.
            If model_product.Field1.Trim <> "" Or model_product.Field1_value.Trim <> "" Then
                s.Append("<tr><td>" & model_product.Field1 & "</td><td>" & model_product.Field1_value & "</td></tr>")
            End If

            If model_product.Field2.Trim <> "" Or model_product.Field2_value.Trim <> "" Then
                s.Append("<tr><td>" & model_product.Field2 & "</td><td>" & model_product.Field2_value & "</td></tr>")
            End If
            If model_product.Field3.Trim <> "" Or model_product.Field3_value.Trim <> "" Then
                s.Append("<tr><td>" & model_product.Field3 & "</td><td>" & model_product.Field3_value & "</td></tr>")
            End If
            Lit_Additional.Text = s.ToString
            s.Remove(0, s.Length)


            ' Cid holds comma-separated category ids. Only existing ones are numbered, so for
            ' "4,99,7" with 99 missing the rows read 1 and 2.
            If Model_Product.Cid.Trim <> "" Then
                Dim cateString() As String = Split(Model_Product.Cid, ",")
                colNo = 0
                For i = 0 To cateString.Length - 1
                    If Bll_Category.Exists(Integer.Parse(cateString(i))) Then
                        colNo += 1
                        Model_Category = Bll_Category.GetModel(Integer.Parse(cateString(i)))
                        s.Append("<tr>")
                        s.Append("	<td width=""18"">" & colNo & "</td>")
                        ' Model_Category.id is evaluated before CatePath runs, even though
                        ' CatePath reassigns the same field.
                        s.Append("	<td>" & CatePath(Model_Category.id) & "</td>")
                        s.Append("</tr>")
                        s.Append("<tr><td colspan=""2"" height=""5""></td></tr>")
                    End If
                Next
            End If
            Lit_Category.Text = s.ToString
            s.Remove(0, s.Length)

            Lit_Message.Text = Model_Product.Content
        End If


        ' The title is JavaScript-string-encoded first, then the whole href is HTML-encoded, so
        ' quotes survive both contexts. Lit_Name1 is empty when no product was found.
        Lit_Fav.Text = "<a href=""" & Server.HtmlEncode("javascript:window.external.AddFavorite(location.href,'" & System.Web.HttpUtility.JavaScriptStringEncode(Config.SiteName & ":::(商品：" & Lit_Name1.Text & ")") & "')") & """>收 藏</a>"
    End Sub

    ''' <summary>
    ''' Returns list items for the displayed direct children of fid in sort order, or an empty
    ''' string when there are none.
    ''' </summary>
    Private Function distree(ByVal fid As Integer) As String
        Dim s As New Text.StringBuilder
        Dim i As Integer = 0
        Dim ds_category As DataSet = Bll_Category.GetList(" display=1 and fid=" & fid & " order by sort")
        For i = 0 To ds_category.Tables(0).Rows.Count - 1
            s.Append("		<li id=""li_category_" & ds_category.Tables(0).Rows(i)("id") & """><a href=""Product_List.aspx?Cid=" & ds_category.Tables(0).Rows(i)("id") & """><div id=""div_category_" & ds_category.Tables(0).Rows(i)("id") & """>" & Server.HtmlEncode(Convert.ToString(ds_category.Tables(0).Rows(i)("Name"))) & "</div></a></li>" & vbCr)
        Next
        Return s.ToString
    End Function
    ''' <summary>
    ''' Builds the same breadcrumb markup as main's path section. It returns an empty string when
    ''' Cid does not exist and leaves Model_Category set to the last path entry found.
    ''' </summary>
    Private Function CatePath(ByVal Cid As Integer) As String
        Dim s As New Text.StringBuilder
        Dim i As Integer = 0
        If Bll_Category.Exists(Cid) Then
            Model_Category = Bll_Category.GetModel(Cid)
            Dim Path() As String = Split(Model_Category.Path, "|")
            For i = 0 To Path.Length - 1
                If Bll_Category.Exists(Integer.Parse(Path(i))) Then
                    Model_Category = Bll_Category.GetModel(Integer.Parse(Path(i)))
                    If i = 0 And Path.Length <= 1 Then
                        s.Append(Server.HtmlEncode(Model_Category.Name))
                    ElseIf i = 0 Then
                        s.Append(Server.HtmlEncode(Model_Category.Name) & " <span class=""fontSet00"">")
                    ElseIf i = Path.Length - 1 Then
                        s.Append("> " & Server.HtmlEncode(Model_Category.Name) & " </span>")
                    Else
                        s.Append("> " & Server.HtmlEncode(Model_Category.Name) & "	")
                    End If
                End If
            Next
        End If
        Return s.ToString
    End Function

End Class
