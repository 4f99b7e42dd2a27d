Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.Mail
Imports System.Net.Mail
Imports System.Util
Imports System.Configuration
Imports System.Configuration.ConfigurationManager

Partial Public Class PublicAscx_Header
    Inherits System.Web.UI.UserControl
     Private author As String = "www.sitebuilder.example"
    Private _Title As String = ""
    Private _CssHref As String = ""
    Private _Keys As String = ""
    Private _IsCache As Integer = 1
    ''' <summary>
    ''' 0 applies the closed-site redirect. Any other value lets the page render while the site is
    ''' closed.
    ''' </summary>
    Private _IsGet As Integer = 0
    Dim ShopPath = ConfigurationManager.AppSettings("ShopPath")
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim Model As New MelriTec.Model.MelriTec_Config
        Dim Bll As New MelriTec.BLL.MelriTec_Config
        Dim BllSty As New MelriTec.BLL.MelriTec_Style
        Dim ModelSty As New MelriTec.Model.MelriTec_Style
        Dim XtKeyWords As New HtmlMeta
        Dim XtDescription As New HtmlMeta
        Dim XtKeyAuthor As New HtmlMeta
        Dim XtKeyCopyright As New HtmlMeta
        Dim XtKeyPrama As New HtmlMeta
        Dim XtKeyCache As New HtmlMeta
        Dim XtKeyExpe As New HtmlMeta
        Dim CssLink As New HtmlLink

        Dim CssLink2 As New HtmlLink
        Dim XtKeyCss As New HtmlLink
        Dim XtMenus As HtmlHead
        XtMenus = Page.Header

        ' Without a configuration record nothing is added to the head, not even the title or
        ' stylesheets, and the closed-site check is skipped.
        If Bll.Exists() = False Then
            Exit Sub
        End If
        Model = Bll.GetModel()

        XtKeyWords.Name = "Keywords"
        ' A non-blank Keys value replaces the stored keywords. Whitespace alone counts as blank.
        If _Keys.Trim() <> "" Then
            XtKeyWords.Content = _Keys
        Else
            XtKeyWords.Content = Model.keywords.ToString()
        End If

        
        XtMenus.Controls.Add(XtKeyWords)
        XtKeyWords.Dispose()

        XtDescription.Name = "Description"
        XtDescription.Content = Model.Description.ToString()
        
        XtMenus.Controls.Add(XtDescription)
        XtDescription.Dispose()

        XtKeyAuthor.Name = "Author"
        XtKeyAuthor.Content = Model.Author.ToString()
       
        XtMenus.Controls.Add(XtKeyAuthor)
        XtKeyAuthor.Dispose()

        XtKeyCopyright.Name = "Copyright"
        XtKeyCopyright.Content = Model.copyright.ToString()
        
        '不缓存
        XtMenus.Controls.Add(XtKeyCopyright)
        XtKeyCopyright.Dispose()
        If _IsCache = 0 Then
            XtKeyPrama.HttpEquiv = "pragma"
            XtKeyPrama.Content = "no-cache"
            
            XtMenus.Controls.Add(XtKeyPrama)
            XtKeyPrama.Dispose()
            XtKeyExpe.HttpEquiv = "Cache-Control"
            XtKeyExpe.Content = "no-cache,must-revalidate"
           
            XtMenus.Controls.Add(XtKeyExpe)
            XtKeyExpe.Dispose()
        End If
     

        '样式输出到模版中
        If BllSty.Exists(Model.StyleID) = True Then
            ModelSty = BllSty.GetModel(Model.StyleID)
            CssLink.Href = ShopPath & "css/" & ModelSty.templates & "/css01.css"
        End If
        CssLink.Attributes.Add("rel", "stylesheet")
        CssLink.Attributes.Add("type", "text/css")
       
        XtMenus.Controls.Add(CssLink)
        CssLink.Dispose()
        
        ' This link is added even when CssHref is empty, so the head always carries a second
        ' stylesheet link.
        CssLink2.Href = _CssHref

        CssLink2.Attributes.Add("rel", "stylesheet")
        CssLink2.Attributes.Add("type", "text/css")
        
        XtMenus.Controls.Add(CssLink2)
        CssLink2.Dispose()

        ' A non-blank Title set by the hosting page wins over the configured site title.
        If _Title.Trim() <> "" Then
            XtMenus.Title = _Title
        Else
            XtMenus.Title = Model.Title
        End If

        ' The closed tips are URL-encoded into the error page's query string, and Response.End
        ' stops the rest of the page from being sent.
        If Model.isclose = "1" And _IsGet = 0 Then
            Response.Write("<script>parent.location.href='/Error.aspx?Error_Str=" & Server.UrlEncode(Model.closetips) & "'</script>")
            Response.End()
        End If

    End Sub
    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal value As String)
            _Title = value
        End Set
    End Property

    Public Property CssHref() As String
        Get
            Return _CssHref
        End Get
        Set(ByVal value As String)
            _CssHref = value
        End Set
    End Property
    Public Property IsCache() As Integer
        Get
            Return _IsCache
        End Get
        Set(ByVal value As Integer)
            _IsCache = value
        End Set
    End Property
    Public Property Keys() As String
        Get
            Return _Keys
        End Get
        Set(ByVal value As String)
            _Keys = value
        End Set
    End Property

    Public Property IsGet() As Integer
        Get
            Return _IsGet
        End Get
        Set(ByVal value As Integer)
            _IsGet = value
        End Set
    End Property

End Class
