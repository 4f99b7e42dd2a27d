' Shows a product's name after its category breadcrumb and fetches a nickname for config.Uid.
' Page_Load reads the category and product ids on every request, but main runs only on the first
' load. main looks up the product and sets Lit_Pro to CatePath's breadcrumb followed by the
' product name. CatePath walks the category's '|' separated Path of ids, HTML-encoding each name
' it finds.
Imports Microsoft.VisualBasic
Imports System
Imports System.Text
Imports System.Web
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.WebParts
Imports System.Web.UI.HtmlControls
Imports MelriTec.BLL
Imports MelriTec.Model
Imports MelriTec.Common

Partial Class Aspx_1_Window_Message
    Inherits System.Web.UI.Page
    ''商品信息
    Private Bll_Product As New BLL.MelriTec_Product()
    Private Model_Product As New Model.MelriTec_Product()
    ''图片信息
    Private Bll_Img As New BLL.MelriTec_Img()
    Private Model_Img As New Model.MelriTec_Img()
    ''分类
    Private Bll_Category As New BLL.MelriTec_Category
    Private Model_Category As New Model.MelriTec_Category
    ''配置
    Dim config As New Config()
    ''' <summary>
    ''' Field initializers run in declaration order, so config already exists when these fields read
    ''' from it.
    ''' </summary>
    Public ImgPath As String = config.ImgPath()
    Public ShopPath As String = config.ShopPath.ToString
    Public cid As Integer = 0
    Public proid As Integer = 0
    Public sel_nums As Integer = 2
    Public style_img As String = ""
    Public _name As String = ""
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Both ids are read on every request, postbacks included, though only the first load uses
        ' them.
        cid = GSRequest.GetInt("cid", -1)
        proid = GSRequest.GetInt("proid", 0)
        If Not IsPostBack Then
            main()
        End If
    End Sub
    Private Sub main()
        Dim Bll_users As New BLL.MelriTec_users
        Dim Model_users As New Model.MelriTec_users
        ' With no matching product, Lit_Pro keeps its markup text and no breadcrumb is built.
        If Bll_Product.Exists(proid) Then
            Model_Product = Bll_Product.GetModel(proid)
            Lit_Pro.Text = Me.CatePath(cid) & Model_Product.name
        End If
        ' With no matching user record, _name stays the empty string it started with.
        If Bll_users.Exists(config.Uid) Then
            Model_users = Bll_users.GetModel(config.Uid)
            _name = Model_users.nickname
        End If
    End Sub

    ''' <summary>
    ''' Returns an empty string when Cid has no category; otherwise builds HTML from the ids listed
    ''' in that category's Path field.
    ''' </summary>
    Private Function CatePath(ByVal Cid As Integer) As String
        Dim Path As New StringBuilder()
        Dim i As Integer = 0
        If Bll_Category.Exists(Cid) Then
            Model_Category = Bll_Category.GetModel(Cid)
            ' Every piece goes through Integer.Parse, so an empty or non-numeric piece throws a
            ' FormatException.
            Dim strTemp As Array = Split(Model_Category.Path, "|")
            For i = 0 To strTemp.Length - 1
                ' Ids without a record are skipped, but the position tests below still use the
                ' index in the full split list.
                If Bll_Category.Exists(Integer.Parse(strTemp(i))) Then
                    Model_Category = Bll_Category.GetModel(Integer.Parse(strTemp(i)))
                    ' A one-id path gives the name alone. Otherwise the first name opens the span,
                    ' middle names end with a tab and the last closes it. "1|5|12" gives
                    ' "A <span class="fontSet00">> B<tab>> C </span>".
                    If i = 0 And strTemp.Length <= 1 Then
                        Path.Append(Server.HtmlEncode(Model_Category.Name))
                    ElseIf i = 0 Then
                        Path.Append(Server.HtmlEncode(Model_Category.Name) & " <span class=""fontSet00"">")
                    ElseIf i = strTemp.Length - 1 Then
                        Path.Append("> " & Server.HtmlEncode(Model_Category.Name) & " </span>")
                    Else
                        Path.Append("> " & Server.HtmlEncode(Model_Category.Name) & vbTab)
                    End If
                End If
            Next
        End If
        Return Path.ToString
    End Function

End Class
