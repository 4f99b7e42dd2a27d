''' <summary>
''' Checks the admin flag through PubLib on every request. On the first load only, it reads StyleID
''' from the config record and, if that style exists, builds the public ImgPath from ShopPath and
''' the style's templates folder. ImgPath stays empty when either record is missing, and StyleID
''' stays 0 without a config record.
''' </summary>
Public Class Aspx_1_Window_Edit_Banner
  Inherits System.Web.UI.Page

    Protected WithEvents Header1 As PublicAscx_Header
    Protected WithEvents form1 As System.Web.UI.HtmlControls.HtmlForm

    Dim Bll_Config As New MelriTec.BLL.MelriTec_Config
    Dim Model_Config As New MelriTec.Model.MelriTec_Config
    Dim Bll_Style As New MelriTec.BLL.MelriTec_Style
    Dim Model_Style As New MelriTec.Model.MelriTec_Style
    Private Config As New Config
    Public ImgPath As String = ""
    Public ShopPath As String = Config.ShopPath.ToString()
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim pub As New PubLib()
        pub.IsAdmin()

        If Not IsPostBack Then
            main()
        End If
    End Sub
    Private Sub main()

        Dim id As Integer = 0
        Dim imgurl As String = ""
        If Bll_Config.Exists Then
            Model_Config = Bll_Config.GetModel
            id = Model_Config.StyleID
        End If
        If Bll_Style.Exists(id) Then
            Model_Style = Bll_Style.GetModel(id)
            ' Example: templates "red" gives ShopPath followed by "Css/red/".
            ImgPath = Config.ShopPath & "Css/" & Model_Style.templates & "/"
        End If
       
    End Sub
End Class
