''' <summary>
''' Admin editing page that shows the tips title and text of the configured style. Every request
''' passes PubLib.IsAdmin first. The text area and title input are filled from the style record only
''' on the first request, and postbacks leave them with the posted values.
''' </summary>
Public Class Aspx_1_Window_Edit_Tips
    Inherits System.Web.UI.Page

    Protected WithEvents Header1 As PublicAscx_Header
    Protected WithEvents txt_title As System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txt_tips As System.Web.UI.HtmlControls.HtmlTextArea
    Protected WithEvents form1 As System.Web.UI.HtmlControls.HtmlForm

    Dim Bll_Config As New MelriTec.BLL.MelriTec_Config
    Dim Model_Config As New MelriTec.Model.MelriTec_Config
    Dim Bll_Style As New MelriTec.BLL.MelriTec_Style
    Dim Model_Style As New MelriTec.Model.MelriTec_Style
    Private Config As New Config
    Public ImgPath As String = ""
    ''' <summary>
    ''' ShopPath is read once per page instance from the Config created on the line above, which
    ''' must stay declared first because initializers run in order.
    ''' </summary>
    Public ShopPath As String = Config.ShopPath.ToString()
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim pub As New PubLib()
        pub.IsAdmin()

        If Not IsPostBack Then
            main()
        End If
    End Sub
    ''' <summary>
    ''' Loads the tips text and title of the style whose id is Config.StyleId. Nothing changes when
    ''' that style does not exist.
    ''' </summary>
    Private Sub main()

        Dim id As Integer = Config.StyleId
        Dim imgurl As String = ""
        If Bll_Style.Exists(id) Then
            Model_Style = Bll_Style.GetModel(id)
            txt_tips.Value = Model_Style.Tips.ToString
            txt_title.Value = Model_Style.Title_Tips.ToString
        End If

       End Sub
End Class
