' Admin page code-behind. It calls PubLib.IsAdmin on every load. On the first request only, and
' not on postbacks, it fills the txt_fooder field from the stored MelriTec_Config record's fooder
' value.
Imports System.Web
Imports MelriTec.Common
Imports MelriTec.Model

Partial Class Aspx_1_Window_Edit_Fooder
    Inherits System.Web.UI.Page


    Private Bll_Config As New MelriTec.BLL.MelriTec_Config
    Private Model_Config As New MelriTec.Model.MelriTec_Config
    Dim config As New Config()
    Public ImgPath As String = config.ImgPath
    Public ShopPath As String = config.ShopPath.ToString()

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim pub As New PubLib
        pub.IsAdmin()
        If Not IsPostBack Then
            main()
        End If
    End Sub


    '显示函数
    Private Sub main()
        ' When no config record exists, txt_fooder keeps its markup value and Model_Config stays a
        ' fresh instance.
        If Bll_Config.Exists() Then
            Model_Config = Bll_Config.GetModel
            txt_fooder.Value = Model_Config.fooder
        End If
    End Sub

End Class
