' Admin popup for the logo that, on the first request, works out the folder of the current style's
' images. After pub.IsAdmin, main looks up the configured style; if it exists, ImgPath becomes
' ShopPath + "Css/" + templates + "/", otherwise it stays empty.
Imports MelriTec.BLL
Imports MelriTec.Model
Partial Class Aspx_1_Window_Edit_Logo
    Inherits System.Web.UI.Page
    Dim Bll_Config As New MelriTec.BLL.MelriTec_Config
    Dim Model_Config As New MelriTec.Model.MelriTec_Config
    Dim Bll_Style As New MelriTec.BLL.MelriTec_Style
    Dim Model_Style As New MelriTec.Model.MelriTec_Style
    Dim Config As New Config
    Public ImgPath As String = ""
    Public ShopPath As String = Config.ShopPath.ToString

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim pub As New PubLib
        pub.IsAdmin()
        If Not IsPostBack Then
            main()
        End If
    End Sub
    Private Sub main()

        Dim StyleId As Integer = CInt(Config.StyleId())
        Dim templates As String = ""

        If Bll_Style.Exists(StyleId) Then
            Model_Style = Bll_Style.GetModel(StyleId)
            ' For example, ShopPath "/shop/" with templates "blue" gives "/shop/Css/blue/".
            ImgPath = Config.ShopPath & "Css/" & Model_Style.templates & "/"
        End If


    End Sub
End Class
