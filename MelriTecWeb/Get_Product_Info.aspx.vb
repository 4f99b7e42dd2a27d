Imports MelriTec.Common
''' <summary>
''' Page that shows one product's details, read from the "Proid" query value, with the breadcrumb of
''' category "cid". It also renders the brand strip, the editable category tree and the favourites
''' link, pushing all of it into the literal and label controls below as prebuilt HTML strings.
''' </summary>
Public Class Aspx_1_Get_Product_Info
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected WithEvents Header1 As PublicAscx_Header
    Protected WithEvents Menu1 As Aspx_1_PublicAscx_Menu
    Protected WithEvents Lab_Title_Notice As System.Web.UI.WebControls.Label
    Protected WithEvents Lab_Notice As System.Web.UI.WebControls.Label
    Protected WithEvents Login1 As Aspx_1_PublicAscx_Login
    Protected WithEvents Lab_Title_Tips As System.Web.UI.WebControls.Label
    Protected WithEvents Lab_Tips As System.Web.UI.WebControls.Label
    Protected WithEvents Lab_Brand As System.Web.UI.WebControls.Label
    Protected WithEvents Lit_Brand As System.Web.UI.WebControls.Literal
    Protected WithEvents Lit_Tree As System.Web.UI.WebControls.Literal
    Protected WithEvents txt_category As System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents Lit_Path As System.Web.UI.WebControls.Literal
    Protected WithEvents Lit_Img As System.Web.UI.WebControls.Label
    Protected WithEvents Lit_Name1 As System.Web.UI.WebControls.Literal
    Protected WithEvents Lit_price As System.Web.UI.WebControls.Literal
    Protected WithEvents Lit_zprice As System.Web.UI.WebControls.Literal
    Protected WithEvents Lit_ProBrand As System.Web.UI.WebControls.Literal
    Protected WithEvents Lit_Hits As System.Web.UI.WebControls.Literal
    Protected WithEvents Lit_No As System.Web.UI.WebControls.Literal
    Protected WithEvents Lit_Additional As System.Web.UI.WebControls.Literal
    Protected WithEvents Lit_Fav As System.Web.UI.WebControls.Literal
    Protected WithEvents Lit_Category As System.Web.UI.WebControls.Literal
    Protected WithEvents Lit_Name As System.Web.UI.WebControls.Literal
    Protected WithEvents Lit_Main As System.Web.UI.WebControls.Literal
    Protected WithEvents Lit_Message As System.Web.UI.WebControls.Literal
    Protected WithEvents Orders1 As Aspx_1_PublicAscx_Orders
    Protected WithEvents Footer1 As PublicAscx_Footer
    Protected WithEvents form1 As System.Web.UI.HtmlControls.HtmlForm

#Region "初始化"
    ''' <summary>
    ''' Each business object is paired with a model field. The model fields are overwritten by every
    ''' GetModel call, so they hold whatever record was loaded last rather than one fixed record.
    ''' </summary>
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
#End Region

    Private siteConfig As New Config
    ''' <summary>
    ''' ImgPath prefixes the tree's button icons, and ShopPath prefixes the handler URLs and the
    ''' product and brand image sources.
    ''' </summary>
    Public ImgPath As String = siteConfig.ImgPath
    Public ShopPath As String = siteConfig.ShopPath
    ''' <summary>
    ''' 1 means the brand box is shown normally. main sets it to 0 from the style settings, and
    ''' JSload turns that into a client-side fade.
    ''' </summary>
    Private DisBrand As Integer = 1
    ''' <summary>
    ''' -1 and 0 are the defaults passed to GSRequest.GetInt. A missing or unknown id makes the
    ''' matching Exists check in main fail, so that section is skipped.
    ''' </summary>
    Public Cid As Integer = -1
    Public Proid As Integer = 0
    Private obj As New PubLib

    Protected Shadows ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected Shadows ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Me.Context.ApplicationInstance
        End Get
    End Property

    ''' <summary>
    ''' The query values are reread on every request. main runs only on the first GET, and DisBrand
    ''' is carried across postbacks in ViewState because main is not rerun to recompute it.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        obj.IsAdmin()
        Cid = GSRequest.GetInt("cid", -1)
        Proid = GSRequest.GetInt("Proid", 0)
        If IsPostBack = False Then
            main()
            ViewState("DisBrand") = DisBrand
        Else
            ' The ViewState value is an Object. Assigning it to the Integer relies on implicit
            ' conversion.
            DisBrand = ViewState("DisBrand")
        End If
    End Sub

    ''' <summary>
    ''' Builds the page in a fixed order: style texts, brand strip, category tree, category
    ''' breadcrumb, then product details. It exits before any of this if no configuration record
    ''' exists.
    ''' </summary>
    Private Sub main()
        '*******************判断是否有配置数据**************
        If Bll_Config.Exists = False Then
            Exit Sub
        End If
        Dim nowstyle As Integer = siteConfig.StyleId
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim str As New Text.StringBuilder
        Model_Config = Bll_Config.GetModel
        '*******************读取风格设置********************************
        If Bll_Style.Exists(nowstyle) Then
            Model_Style = Bll_Style.GetModel(nowstyle)
            ' Angle brackets are replaced so the style text displays literally, then line feeds
            ' become <br /> so multi-line notices keep their breaks.
            Lab_Title_Notice.Text = Model_Style.Title_Notice.Replace("<", "&lt;").Replace(">", "&gt;").Replace(vbLf, "<br />")
            Lab_Notice.Text = Model_Style.Notice.Replace("<", "&lt;").Replace(">", "&gt;").Replace(vbLf, "<br />")
            Lab_Title_Tips.Text = Model_Style.Title_Tips.Replace("<", "&lt;").Replace(">", "&gt;").Replace(vbLf, "<br />")
            Lab_Tips.Text = Model_Style.Tips.Replace("<", "&lt;").Replace(">", "&gt;").Replace(vbLf, "<br />")
            Lab_Brand.Text = Model_Style.Title_brannd.Replace("<", "&lt;").Replace(">", "&gt;").Replace(vbLf, "<br />")
            If Model_Style.DisBrand = 0 Then
                DisBrand = 0
            End If
        End If
        '*******************读取品牌大类********************************
        j = 0
        ' Products with sty=2 act as brand entries, ordered by sort and then by id descending.
        Dim ds As DataSet = Bll_Product.GetList("sty=2 order by sort,id desc")
        For i = 0 To ds.Tables(0).Rows.Count - 1
            ' A brand is included only if it has at least one sty=2 image. GetModel then loads
            ' that image for the logo.
            Dim tmpds As DataSet = Bll_Img.GetList("sty=2 and proid=" & ds.Tables(0).Rows(i)("id") & "")
            If tmpds.Tables(0).Rows.Count > 0 Then
                Model_Img = Bll_Img.GetModel("sty=2 and proid=" & ds.Tables(0).Rows(i)("id") & "")
                j = j + 1
                ' Seven logos per table row: a row opens when j is 1, 8, 15 and so on, and closes
                ' when j is 7, 14 and so on. For example, 9 logos give one full row plus a second
                ' row that the check after the loop closes.
                If j Mod 7 = 1 Then
                    str.Append("<tr>")
                End If
                str.Append("<td height=""24""><a href=""" & ds.Tables(0).Rows(i)("url") & """><img src=""" & ShopPath & "." & Model_Img.imgurl & """ height=""24px"" width=""108px""></a></td>")
                If j Mod 7 = 0 Then
                    str.Append("</tr>")
                End If
            End If
        Next
        ' Closes a partly filled last row. With no logos j stays 0, and 0 Mod 7 is 0, so no stray
        ' </tr> is written.
        If j Mod 7 <> 0 Then str.Append("</tr>")
        Lit_Brand.Text = str.ToString
        ' The same StringBuilder is emptied and reused for each section, so every section must
        ' clear it after assigning its text.
        str.Remove(0, str.Length)
        ds.Clear()
        '*******************读取产品分类树********************************
        '*******************读取第一层********************************
        ds = Bll_Category.GetList("sty=0 and fid=0 order by sort")
        For i = 0 To ds.Tables(0).Rows.Count - 1
            ' The div_tree_<id> id is the hook JSload uses to fade hidden top-level categories.
            str.Append("<div id=""div_tree_" & ds.Tables(0).Rows(i)("id") & """ class=""ll_box01 mb10"">")
            ' The header buttons call client functions (showWin, dis_category, sort_category,
            ' del_category), passing the category id and the matching ashx handler under ShopPath.
            ' The delete button asks for confirmation first.
            str.Append("<div class=""title01 mb7""><div id=""div_category_" & ds.Tables(0).Rows(i)("id") & """>" & Server.HtmlEncode(ds.Tables(0).Rows(i)("Name").ToString) & "</div><a href=""javascript:showWin('url','/window/edit_category.aspx',{cid:" & ds.Tables(0).Rows(i)("id") & "},424,389);""><img src=""" & ImgPath & "img/b01.gif"" title=""编辑此分类及其所属分类""></a><a href=""javascript:"" onclick=""dis_category('" & ShopPath & "ashx/dis_category.ashx'," & ds.Tables(0).Rows(i)("id") & ")""><img src=""" & ImgPath & "img/b02.gif"" title=""点击此处可隐藏""></a><a href=""javascript:"" onclick=""sort_category('" & ShopPath & "ashx/up_category.ashx'," & ds.Tables(0).Rows(i)("id") & ",'up')""><img src=""" & ImgPath & "img/b03.gif"" title=""点上移一位""></a><a href=""javascript:"" onclick=""sort_category('" & ShopPath & "ashx/down_category.ashx'," & ds.Tables(0).Rows(i)("id") & ",'down')""><img src=""" & ImgPath & "img/b04.gif"" title=""下移一位""></a><a href=""javascript:"" onclick=""if (confirm('删除此类将同时删除下属所有子类及产品相关信息，确实要删除吗？')==true) {del_category('" & ShopPath & "ashx/del_category.ashx'," & ds.Tables(0).Rows(i)("id") & ")}""><img src=""" & ImgPath & "img/b05.gif"" title=""删除此分类""></a></div>" & vbCr)
            str.Append("<div class=""ll_area01"">" & vbCr)
            str.Append(vbTab & "<ul class=""list01"" id=""ul_category_" & ds.Tables(0).Rows(i)("id") & """>" & vbCr)
            ' distree adds only the direct children of this category, so the tree is two levels
            ' deep.
            str.Append(distree(ds.Tables(0).Rows(i)("id")))
            str.Append(vbTab & "</ul>" & vbCr)
            str.Append("</div>" & vbCr)
            str.Append("</div>" & vbCr)
        Next
        ds.Clear()
        Lit_Tree.Text = str.ToString
        str.Remove(0, str.Length)
        '*******************如果Cid存在，加载父级列表********************************
        If Bll_Category.Exists(Cid) = True Then
            Model_Category = Bll_Category.GetModel(Cid)
            Dim cidarr() As String = Split(Model_Category.Path, "|")
            For i = 0 To cidarr.Length - 1
                If Bll_Category.Exists(Integer.Parse(cidarr(i))) = True Then
                    Model_Category = Bll_Category.GetModel(Integer.Parse(cidarr(i)))
                    ' For a path like "3|8|15", this writes "Name3 <span>", then "> Name8" plus a
                    ' tab, then "> Name15 </span>". A single-segment path writes just the name,
                    ' with no span.
                    If i = 0 And cidarr.Length <= 1 Then
                        str.Append(Server.HtmlEncode(Model_Category.Name))
                    Else
                        If i = 0 Then
                            str.Append(Server.HtmlEncode(Model_Category.Name) & " <span class=""fontSet00"">")
                        ElseIf i = cidarr.Length - 1 Then
                            str.Append("> " & Server.HtmlEncode(Model_Category.Name) & " </span>")
                        Else
                            str.Append("> " & Server.HtmlEncode(Model_Category.Name) & vbTab)
                        End If
                    End If
                End If
            Next
            Lit_Path.Text = str.ToString
            str.Remove(0, str.Length)
        End If
        '*******************如果Proid存在，加载产品信息********************************
        If Bll_Product.Exists(Proid) = True Then
            Model_Product = Bll_Product.GetModel(Proid)
            Lit_Path.Text = Lit_Path.Text & " <span class=""fontSet00"">> " & Server.HtmlEncode(Model_Product.name) & "</span>"
            '*******************生成图片列表********************************
            ds = Bll_Img.GetList(" proid=" & Proid & " order by sort,id desc")
            If ds.Tables(0).Rows.Count > 0 Then
                Lit_Img.Text = "<a id=""a_info_img0"" href=""" & ds.Tables(0).Rows(0)("imgurl").ToString & """ target=""_bland""><img id=""info_img0"" value=""" & ds.Tables(0).Rows(0)("id") & """ src=""" & ShopPath & "." & obj.Get_Img("L", ds.Tables(0).Rows(0)("imgurl").ToString) & """ class=""bd1"" width=""98%"" /></a>"
            End If
            ds.Clear()
            Lit_Name.Text = Server.HtmlEncode(Model_Product.name)
            ' The same image query is run again to build the thumbnail list.
            ds = Bll_Img.GetList(" proid=" & Proid & " order by sort,id desc")
            For i = 0 To ds.Tables(0).Rows.Count - 1
                str.Append("<li>" & vbCr)
                str.Append(vbTab & "<table>" & vbCr)
                ' Clicking a thumbnail swaps the main image's src and value, and the anchor's
                ' href, to that image, all without a postback.
                str.Append(vbTab & vbTab & "<tr><td width=""47px"" height=""60px"" valign=""top"" style=""padding:1px;""><a href=""javascript:"" onclick=""$('#info_img0').attr('src','" & obj.Get_Img("L", ds.Tables(0).Rows(i)("imgurl").ToString) & "');$('#info_img0').attr('value'," & ds.Tables(0).Rows(i)("id") & ");$('#a_info_img0').attr('href','" & ds.Tables(0).Rows(i)("imgurl").ToString & "')""><img src=""" & ShopPath & "." & obj.Get_Img("S", ds.Tables(0).Rows(i)("imgurl").ToString) & """ id=""info_img_" & ds.Tables(0).Rows(i)("id") & """ class=""bd1"" name=""rprdimg"" width=""47px"" /></a></td></tr>" & vbCr)
                str.Append(vbTab & vbTab & "<tr><td align=""center"" class=""ptb5""></td></tr>" & vbCr)
                str.Append(vbTab & "</table>" & vbCr)
                str.Append("</li>" & vbCr)
                ' After every fifth thumbnail (i = 4, 9, ...) a fixed-width spacer item is added.
                If (i + 1) Mod 5 = 0 Then
                    str.Append("<li><div style=""width:250px""></li>")
                End If
            Next
            Lit_Main.Text = str.ToString
            ds.Clear()
            str.Remove(0, str.Length)
            Lit_Name1.Text = Server.HtmlEncode(Model_Product.name)
            ' Prices are prefixed with the configured currency symbol.
            Lit_price.Text = siteConfig.Currency & Model_Product.price
            Lit_zprice.Text = siteConfig.Currency & Model_Product.zprice
            Lit_ProBrand.Text = Server.HtmlEncode(Model_Product.Brand)
            Lit_Hits.Text = Model_Product.hits
            Lit_No.Text = Server.HtmlEncode(Model_Product.ProNo)
            ' An extra attribute row is shown when either its label or its value is non-blank, so
            ' a value without a label still appears.
            If Model_Product.Field1.Trim <> "" Or Model_Product.Field1_value.Trim <> "" Then
                str.Append("<tr><td>" & Server.HtmlEncode(Model_Product.Field1) & "</td><td>" & Server.HtmlEncode(Model_Product.Field1_value) & "</td></tr>")
            End If
            If Model_Product.Field2.Trim <> "" Or Model_Product.Field2_value.Trim <> "" Then
                str.Append("<tr><td>" & Server.HtmlEncode(Model_Product.Field2) & "</td><td>" & Server.HtmlEncode(Model_Product.Field2_value) & "</td></tr>")
            End If
            If Model_Product.Field3.Trim <> "" Or Model_Product.Field3_value.Trim <> "" Then
                str.Append("<tr><td>" & Server.HtmlEncode(Model_Product.Field3) & "</td><td>" & Server.HtmlEncode(Model_Product.Field3_value) & "</td></tr>")
            End If
            Lit_Additional.Text = str.ToString
            str.Remove(0, str.Length)
            '*******************产品所在分类********************************
            If Model_Product.Cid.Trim <> "" Then
                Dim cidarr() As String = Split(Model_Product.Cid, ",")
                j = 0
                For i = 0 To cidarr.Length - 1
                    If Bll_Category.Exists(Integer.Parse(cidarr(i))) = True Then
                        j = j + 1
                        Model_Category = Bll_Category.GetModel(Integer.Parse(cidarr(i)))
                        str.Append("<tr>")
                        str.Append(vbTab & "<td width=""18"">" & j & "</td>")
                        ' CatePath reloads Model_Category, but its id was already read for the
                        ' call, so the overwrite does not affect this row.
                        str.Append(vbTab & "<td>" & CatePath(Model_Category.id) & "</td>")
                        str.Append("</tr>")
                        str.Append("<tr><td colspan=""2"" height=""5""></td></tr>")
                    End If
                Next
            End If
            Lit_Category.Text = str.ToString
            str.Remove(0, str.Length)
            '*******************产品描述********************************
            Lit_Message.Text = Model_Product.Content
        End If
        ' Lit_Name1 holds HTML-encoded text, so it is decoded first. The title is then
        ' JavaScript-string-encoded for the single-quoted literal, and the whole href is
        ' HTML-encoded for the attribute. With no product loaded the name part is empty.
        Lit_Fav.Text = "<a href=""" & Server.HtmlEncode("javascript:window.external.AddFavorite(location.href,'" & System.Web.HttpUtility.JavaScriptStringEncode(siteConfig.SiteName & ":::(商品：" & Server.HtmlDecode(Lit_Name1.Text) & ")") & "')") & """>收 藏</a>"
    End Sub

    ''' <summary>
    ''' Returns one &lt;li&gt; per category whose fid equals the given id, each linking to
    ''' Get_List.aspx for that category. Unlike the top level, sty is not filtered here.
    ''' </summary>
    Private Function distree(ByVal fid As Integer) As String
        Dim str As New Text.StringBuilder
        Dim i As Integer = 0
        Dim ds As DataSet = Bll_Category.GetList(" fid=" & fid & " order by sort")
        For i = 0 To ds.Tables(0).Rows.Count - 1
            str.Append(vbTab & vbTab & "<li id=""li_category_" & ds.Tables(0).Rows(i)("id") & """><a href=""Get_List.aspx?Cid=" & ds.Tables(0).Rows(i)("id") & """><div id=""div_category_" & ds.Tables(0).Rows(i)("id") & """>" & Server.HtmlEncode(ds.Tables(0).Rows(i)("Name").ToString) & "</div></a></li>" & vbCr)
        Next
        Return str.ToString
    End Function

    ''' <summary>
    ''' Returns a document-ready jQuery script. DisBrand is written into it as a literal, so the
    ''' brand-box condition is decided by the server value. Elements faded here get val(1).
    ''' </summary>
    Public Function JSload() As String
        Dim str As New Text.StringBuilder
        Dim i As Integer = 0
        str.Append("$(document).ready(function(){" & vbCr)
        str.Append("    if (" & DisBrand & "==0){" & vbCr)
        str.Append("        $('#div_brand').fadeTo(""slow"", 0.30);" & vbCr)
        str.Append("        $('#div_brand').val(1);" & vbCr)
        str.Append("    }" & vbCr)
        ' Every top-level category with display=0 gets its div_tree_ box faded to 30% opacity,
        ' matching the ids written in main.
        Dim ds As DataSet = Bll_Category.GetList(" display=0 and fid=0")
        For i = 0 To ds.Tables(0).Rows.Count - 1
            str.Append("        $('#div_tree_" & ds.Tables(0).Rows(i)("id") & "').fadeTo(""slow"", 0.30);" & vbCr)
            str.Append("        $('#div_tree_" & ds.Tables(0).Rows(i)("id") & "').val(1)" & vbCr)
        Next
        ds.Clear()
        str.Append("}); " & vbCr)
        Return str.ToString
    End Function

    ''' <summary>
    ''' Builds the same span-wrapped breadcrumb as the Cid section of main, from the "|" separated
    ''' Path, and returns it as a string. It returns an empty string for an unknown id. It
    ''' overwrites the page-level Model_Category field as it walks the path.
    ''' </summary>
    Private Function CatePath(ByVal Cid As Integer) As String
        Dim str As New Text.StringBuilder
        Dim i As Integer = 0
        If Bll_Category.Exists(Cid) = True Then
            Model_Category = Bll_Category.GetModel(Cid)
            Dim cidarr() As String = Split(Model_Category.Path, "|")
            For i = 0 To cidarr.Length - 1
                If Bll_Category.Exists(Integer.Parse(cidarr(i))) = True Then
                    Model_Category = Bll_Category.GetModel(Integer.Parse(cidarr(i)))
                    If i = 0 And cidarr.Length <= 1 Then
                        str.Append(Server.HtmlEncode(Model_Category.Name))
                    ElseIf i = 0 Then
                        str.Append(Server.HtmlEncode(Model_Category.Name) & " <span class=""fontSet00"">")
                    ElseIf i = cidarr.Length - 1 Then
                        str.Append("> " & Server.HtmlEncode(Model_Category.Name) & " </span>")
                    Else
                        str.Append("> " & Server.HtmlEncode(Model_Category.Name) & vbTab)
                    End If
                End If
            Next
        End If
        Return str.ToString
    End Function

End Class
