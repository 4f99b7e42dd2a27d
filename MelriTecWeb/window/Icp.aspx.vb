''' <summary>
''' Runs the PubLib admin check on every request, then on the first load copies the stored ICP value
''' from the config record into the txt_icp input.
''' </summary>
Public Class Aspx_1_Window_Edit_Icp
    Inherits System.Web.UI.Page

    Protected WithEvents Header1 As PublicAscx_Header
    Protected WithEvents txt_icp As System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents form1 As System.Web.UI.HtmlControls.HtmlForm

    Dim Bll_Config As New MelriTec.BLL.MelriTec_Config
    Dim Model_Config As New MelriTec.Model.MelriTec_Config
    Private config As New Config
    Public ImgPath As String = config.ImgPath()
    Public ShopPath As String = config.ShopPath.ToString()
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim pub As New PubLib()
        pub.IsAdmin()

        If Not IsPostBack Then
            main()
        End If
    End Sub
    Private Sub main()

        ' Without a config record the input keeps its markup value, and postbacks skip this so a
        ' typed value is not overwritten.
        If Bll_Config.Exists Then
            Model_Config = Bll_Config.GetModel
            txt_icp.Value = Model_Config.icp
        End If
     End Sub
End Class
