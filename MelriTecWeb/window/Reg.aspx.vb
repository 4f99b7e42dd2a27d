' Fills the Lit_Style literal with one HTML option per style record, on the first load only. Each
' option uses the id as its value and the nickname as its text, in id order. ShopPath is public so
' the page markup can read it.
Imports System.Data
Imports System.Text

Public Class Aspx_1_Window_Reg
    Inherits System.Web.UI.Page

    Protected WithEvents Header1 As PublicAscx_Header
    Protected WithEvents Lit_Path As System.Web.UI.WebControls.Literal
    Protected WithEvents Lit_Style As System.Web.UI.WebControls.Literal
    Protected WithEvents myForm As System.Web.UI.HtmlControls.HtmlForm

    Dim Bll_Style As New MelriTec.BLL.MelriTec_Style
    Dim Model_Style As New MelriTec.Model.MelriTec_Style
    Private Config As New Config
    Public ShopPath As String = Config.ShopPath

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not IsPostBack Then

            main()
        End If
    End Sub
    Private Sub main()

        Dim sb As New StringBuilder
        Dim i As Integer = 0

        ' The filter " 1=1" matches every row, so the clause only adds the ordering; an empty
        ' table leaves the literal empty.
        Dim ds As DataSet = Bll_Style.GetList(" 1=1 order by id")

        For i = 0 To ds.Tables(0).Rows.Count - 1
            sb.Append("<option value=""" & ds.Tables(0).Rows(i)("id") & """>" & ds.Tables(0).Rows(i)("nickname") & "</option>" & vbCr)
        Next

        ' The rows are cleared only after the loop has copied them into the builder.
        ds.Clear()
        Lit_Style.Text = sb.ToString
    End Sub


End Class
