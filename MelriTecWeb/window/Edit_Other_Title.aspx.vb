' Admin window that shows one MelriTec_Other record, picked by the id query value, in its title
' and content boxes. The boxes are filled only on the first request and only when a record with
' that id exists.
Partial Class Aspx_1_Window_Edit_Other_Title
    Inherits System.Web.UI.Page

    Private Bll_Other As New MelriTec.BLL.MelriTec_Other()
    Private Model_Other As New MelriTec.Model.MelriTec_Other()
    Private Config As New Config()
    Public ImgPath As String = ""
    Public ShopPath As String = Config.ShopPath.ToString()
    Public _id As Int32 = 0

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim chk As New PubLib()
        chk.IsAdmin()
        _id = MelriTec.Common.GSRequest.GetInt("id", 0)
        If Not IsPostBack Then
            main()
        End If
    End Sub

    Private Sub main()
        If Bll_Other.Exists(_id) Then
            Model_Other = Bll_Other.GetModel(_id)
            txt_title.Value = Model_Other.title
            txt_content.Value = Model_Other.content
        End If
    End Sub

End Class
