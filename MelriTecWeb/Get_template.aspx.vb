' After an admin check, the first load builds two literals. One shows the template whose id comes
' from config, using its image or a default image, along with its nickname. The other lists every
' style, newest first, as clickable thumbnails that pass the row id to a client-side choose
' function. Thumbnails are grouped three to a wrapper div.
Imports System
Imports System.Data
Imports System.Text
Imports System.Security.Cryptography

Partial Class Aspx_1_Get_template
    Inherits System.Web.UI.Page
    Dim Bll_Style As New MelriTec.BLL.MelriTec_Style()
    Dim Model_Style As New MelriTec.Model.MelriTec_Style()
    Dim config As New Config()
    Public ImgPath As String = config.ImgPath()
    Public ShopPath As String = config.ShopPath


    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Dim pub As New PubLib()
        ' The admin check runs on every request, postbacks included, before any markup is built.
        pub.IsAdmin()
        If Not Page.IsPostBack Then
            main()
        End If
    End Sub
    Private Sub main()
        Dim sb As New StringBuilder()
        Dim imgSrc As Object = ""

        ' When no style has the configured id, the image and name controls keep their markup
        ' defaults.
        If Bll_Style.Exists(CInt(config.StyleId())) Then
            Model_Style = Bll_Style.GetModel(CInt(config.StyleId()))
            If Model_Style.Imgurl.Trim() <> "" Then
                Lit_img.Text = "<img id=""img_main"" src=""" & Model_Style.Imgurl & """ align=""top"" />"
            Else
                Lit_img.Text = "<img id=""img_main"" src=""" & config.ImgPath() & "img/bg03.gif"" align=""top"" />"
            End If
            Lab_name.Text = Model_Style.Nickname
        End If

        ' The condition 1=1 matches every row, and the sort order rides inside the where text.
        Dim ds As DataSet = Bll_Style.GetList("1=1 order by id desc")
        For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
            imgSrc = ds.Tables(0).Rows(i)("imgurl")
            If imgSrc.ToString().Trim() = "" Then
                imgSrc = config.ImgPath() & "img/bg03.gif"
            End If
            ' With seven rows, i=0, 3 and 6 open a wrapper and i=2 and 5 close one. i=6 is also
            ' the last row, so the short final group still gets closed.
            If (i + 1) Mod 3 = 1 Then
                sb.Append("<div style=""border-bottom:none"">")
            End If
            If (i + 1) Mod 3 = 0 Or i = ds.Tables(0).Rows.Count - 1 Then
                sb.Append(vbTab & "<div><a href=""javascript:"" onclick=""javascript:choose(" & ds.Tables(0).Rows(i)("id") & ")""><img src=""" & imgSrc & """/><p>模板名称：" & ds.Tables(0).Rows(i)("nickname") & "</p></a></div>")
                sb.Append("</div>")
                sb.Append("<div class=""clear""></div>")
            Else
                sb.Append(vbTab & "<div><a href=""javascript:"" onclick=""javascript:choose(" & ds.Tables(0).Rows(i)("id") & ")""><img src=""" & imgSrc & """/><p>模板名称：" & ds.Tables(0).Rows(i)("nickname") & "</p></a></div>")
                ' Items that do not close a group are followed by a 71px spacer.
                sb.Append(vbTab & "<div style=""width:71px;"">&nbsp;</div>")
            End If
        Next
        ds.Clear()
        Lit_Main.Text = sb.ToString()
    End Sub
    Public Function JSload() As String
        Dim sb As New StringBuilder()

        Return sb.ToString()
    End Function

End Class
