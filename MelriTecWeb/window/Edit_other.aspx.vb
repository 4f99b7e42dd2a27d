' Builds the admin editing list for "other" records. On first load it calls PubLib.IsAdmin,
' fetches all rows ordered by sort, and makes one list item per row. Each item has a title box, an
' edit button, up and down sort links and a confirmed delete link. The HTML goes into Lit_Main,
' and the named client-side functions and ashx handlers perform the changes.
Imports System
Imports System.Data
Imports System.Text

Public Class Aspx_1_Window_Edit_Other
    Inherits System.Web.UI.Page
    Dim Bll_Other As New MelriTec.BLL.MelriTec_Other
    Dim Model_Other As New MelriTec.Model.MelriTec_Other
    Dim Config As New Config

    ''' <summary>
    ''' ImgPath and ShopPath prefix the image sources and handler URLs in the generated markup.
    ''' </summary>
    Public ImgPath As String = Config.ImgPath()
    Public ShopPath As String = Config.ShopPath.ToString

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load


        Dim PubLib As New PubLib
        ' Runs on every request, postbacks included, before any list is built.
        PubLib.IsAdmin()

        If Not IsPostBack Then

            main()
        End If
    End Sub

    Private Sub main()
        Dim sb As New StringBuilder
        Dim i As Integer = 0

        ' The clause ends in "order by sort", so rows arrive in display order, which the up and
        ' down links act on.
        Dim ds As DataSet = Bll_Other.GetList(" 1=1 order by sort")

        For i = 0 To ds.Tables(0).Rows.Count - 1
            ' Only the title is HTML-encoded; the id goes in raw. For id 7 this gives li_other_7
            ' and txt_other_7, and the edit button calls edit_other(7, ...) with that box's
            ' current value.
            sb.Append("<li id=""li_other_" & ds.Tables(0).Rows(i).Item("id") & """><input name=""txt_other_ " & ds.Tables(0).Rows(
                      i).Item("id") & " "" id=""txt_other_" & ds.Tables(0).Rows(i).Item("id") &
                      """ type=""text"" class=""input_15"" style=""width:258px"" value=""" & Server.HtmlEncode(Convert.ToString(ds.Tables(0).Rows(i).Item("title"))) &
                      """ />	<input name=""button_" & ds.Tables(0).Rows(i).Item("id") & """ id=""button_" & ds.Tables(0).Rows(
                      i).Item("id") &
                      """ type=""button"" class=""button01"" value=""修改"" onclick=""javascript:edit_other(" &
                      ds.Tables(0).Rows(i).Item("id") & ",$('#txt_other_" & ds.Tables(0).Rows(i).Item("id") & "').val())"" />	<a href=""javascript:"" onclick=""sort_other_son('" & ShopPath & "ashx/up_other.ashx'," & ds.Tables(0).Rows(i).Item("id") & ",'up')""><img src=""" & ImgPath & "img/b03.gif""></a><a href=""javascript:"" onclick=""sort_other_son('" & ShopPath & "ashx/down_other.ashx'," & ds.Tables(0).Rows(i).Item("id") & ",'down')""><img src=""" & ImgPath & "img/b04.gif""></a><a href=""javascript:"" onclick=""if (confirm('确实要删除吗？')==true) {del_other(" & ds.Tables(0).Rows(i).Item("id") & ")}""><img src=""" & ImgPath & "img/b05.gif""></a></li>")
        Next

        ds.Clear()

        ' With no rows the literal is set to an empty string.
        Lit_Main.Text = sb.ToString
    End Sub


End Class
