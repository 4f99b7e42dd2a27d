' Fills the site-settings form controls from the stored configuration record on the first request,
' after PubLib's admin check runs on every load; JSload returns an empty string.
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports MelriTec.BLL
Imports MelriTec.Common
Imports System.Web.UI
Partial Class Aspx_1_Get_Config
    Inherits System.Web.UI.Page
    Dim Bll_Config As New BLL.MelriTec_Config
    Dim Model_Config As New Model.MelriTec_Config
    Dim config As New Config
    Public ImgPath As String = config.ImgPath
    Public ShopPath As String = config.ShopPath
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim pub As New PubLib
        pub.IsAdmin()
        ' Filling only on the first request keeps values posted back by the user from being
        ' replaced by stored ones.
        If IsPostBack = False Then
            main()
        End If
    End Sub
    Private Sub main()
        If Bll_Config.Exists = True Then
            Model_Config = Bll_Config.GetModel
            txt_sitename.Value = Model_Config.sitename
            txt_url.Value = Model_Config.url
            ' FindByValue must find the trimmed currency among the dropdown's items, or it returns
            ' Nothing and setting Selected throws.
            sel_currency.Items.FindByValue(Model_Config.Currency.Trim).Selected = True
            txt_keywords.Value = Model_Config.keywords
            txt_copyright.Value = Model_Config.copyright
            txt_title.Value = Model_Config.Title
            txt_description.Value = Model_Config.Description
            Rad_IsClose.Items.FindByValue(Model_Config.isclose).Selected = True
            area_closetips.Value = Model_Config.closetips
        End If

    End Sub

    Public Function JSload() As String
        Dim sb As New Text.StringBuilder()

        Return sb.ToString
    End Function

End Class
