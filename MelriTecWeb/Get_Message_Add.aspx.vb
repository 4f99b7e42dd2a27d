Imports Microsoft.VisualBasic.Strings
Imports System
Imports MelriTec.Common
Imports System.Text
Imports System.Data.Common
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Class Aspx_1_Get_Message_Add
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Business object and model for the guestbook message; the model is replaced by GetModel both
    ''' when the page is filled and when a reply is saved.
    ''' </summary>
    Dim Bll_Message As New MelriTec.BLL.MelriTec_Guestbook
    Dim Model_Message As New MelriTec.Model.MelriTec_Guestbook

    Dim Bll_Pro As New MelriTec.BLL.MelriTec_Product
    Dim Model_Pro As New MelriTec.Model.MelriTec_Product
    Dim config As New Config
    Public ImgPath As String = config.ImgPath()
    Public ShopPath As String = config.ShopPath

    ''' <summary>
    ''' Read again from the "id" query value on every request, with -1 passed as the fallback, so
    ''' postbacks still target the same message.
    ''' </summary>
    Private _Id As Int32 = 0

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim ob As New PubLib
        ' The admin check runs on every request, postbacks included, before any message data is
        ' read.
        ob.IsAdmin()

        _Id = GSRequest.GetInt("id", -1)
        ' Fields are filled only on first load, so a postback keeps the reply the admin typed into
        ' Txt_Re_Content.
        If Not IsPostBack Then
            main()
        End If
    End Sub

    Private Sub main()

        If Bll_Message.Exists(_Id) = True Then

            Model_Message = Bll_Message.GetModel(_Id)
            ' If the message's product no longer exists, the reply box is disabled and no new
            ' reply can be typed.
            If Bll_Pro.Exists(Model_Message.proid) = True Then

                Model_Pro = Bll_Pro.GetModel(Model_Message.proid)
                Lit_Pro.Text = Model_Pro.name & "(" & Model_Pro.ProNo & ")"
            Else

                Lit_Pro.Text = "<font color=""red"">已不存在</font>"

                Txt_Re_Content.Enabled = False
            End If
            ' Visitor-supplied fields are HTML-encoded for display; the stored reply goes into the
            ' textbox instead.
            Lit_Name.Text = Server.HtmlEncode(Model_Message.nickname)
            Lit_Title.Text = Server.HtmlEncode(Model_Message.title)
            Lit_Content.Text = Server.HtmlEncode(Model_Message.Content)
            Lit_time.Text = Model_Message.dateandtime
            Txt_Re_Content.Text = Model_Message.Re_Content
        End If
    End Sub
    Public Function JSload() As String
        Dim L As New System.Text.StringBuilder
        Return L.ToString()
    End Function

    Protected Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Existence is checked again on postback because the message may have been deleted after
        ' the page was shown; reloading the model means only Re_Content changes.
        If Bll_Message.Exists(_Id) = True Then

            Model_Message = Bll_Message.GetModel(_Id)
            Model_Message.Re_Content = Txt_Re_Content.Text
            Bll_Message.Update(Model_Message)
            Response.Write("<script>alert('回复成功！');history.go(-1);</script>")
        Else
            Response.Write("<script>alert('留言已不存在！');history.go(-1);</script>")
        End If
        ' Ending the response sends only the alert script and skips rendering the page.
        Response.End()
    End Sub
End Class
