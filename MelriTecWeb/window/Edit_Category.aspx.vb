' Renders the admin edit screen for one category. After the admin check, it reads cid from the
' request and fills the title box with that category's name. It then lists the category's direct
' children, ordered by sort, as markup in Lit_Main. Each child row gets a rename box and links
' that call client-side handlers with the edit, up, down and delete handler URLs.
Imports System.Text
Imports MelriTec.Common
Imports MelriTec.BLL
Imports System.Data
Public Class Aspx_1_Window_Edit_Category
    Inherits System.Web.UI.Page

    Protected WithEvents Header1 As PublicAscx_Header
    Protected WithEvents txt_title As System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents Lit_Main As System.Web.UI.WebControls.Literal
    Protected WithEvents form1 As System.Web.UI.HtmlControls.HtmlForm

	#Region "页面参数"

    Dim Bll_Config As New MelriTec.BLL.MelriTec_Config
    Dim Model_Config As New MelriTec.Model.MelriTec_Config

    Dim Bll_Style As New MelriTec.BLL.MelriTec_Style
    Dim Model_Style As New MelriTec.Model.MelriTec_Style

    Dim Bll_Category As New MelriTec.BLL.MelriTec_Category
    Dim Model_Category As New MelriTec.Model.MelriTec_Category

    Dim config As New Config
    public ImgPath As String = config.ImgPath()
    public ShopPath As String =config.ShopPath.toString()
    public cid as Integer = 0


    #End Region
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        '权限检查开始----------------
        Dim pub as new PubLib()
        pub.IsAdmin()
        ' cid is read outside the IsPostBack check, so it is set on every request; -1 is the
        ' fallback passed to GetInt.
        cid = gsrequest.GetInt("cid",-1)
        If Not IsPostBack Then
            main()
        End If
    End Sub
    private sub main()
	    dim str as new StringBuilder()
        dim i as Integer = 0
        dim ds as DataSet

        ' When no category has this id, the box shows the number itself; for example, a missing
        ' cid yields "-1".
        if Bll_Category.Exists (cid)
            Model_Category = Bll_Category.GetModel(cid)
            txt_title.Value = Model_Category.Name.ToString()
        else
            txt_title.Value = cid
        end if
        ' Because cid is an Integer, the concatenated filter holds only a number; it selects rows
        ' whose parent fid equals cid.
        ds = Bll_Category.GetList(" fid=" & cid & " order by sort")
        '循环调取获取子类别信息
        for i = 0 to ds.Tables(0).Rows.Count-1
        ' The row id ties each element to its handler call. For id 7, the edit button passes
        ' 'txt_title_7' so the script can read that box's text. Only the name is HTML-encoded.
        str.Append("<li id=""li_" & ds.Tables(0).Rows(i)("id") & """>" & _
        "<input name=""txt_title_ " & ds.Tables(0).Rows(i)("id") & " "" id=""txt_title_" & ds.Tables(0).Rows(i)("id") & """ type=""text"" class=""input_15"" style=""width:258px"" value=""" & Server.HtmlEncode(Convert.ToString(ds.Tables(0).Rows(i)("name"))) & """ />" & _
        vbTab & "<input name=""button_" & ds.Tables(0).Rows(i)("id") & """ id=""button_" & ds.Tables(0).Rows(i)("id") & """ type=""button"" class=""button01"" value=""修改"" onclick=""javascript:edit_category('" & ShopPath & "./ashx/edit_category.ashx','txt_title_" & ds.Tables(0).Rows(i)("id") & "'," & ds.Tables(0).Rows(i)("id") & ")"" />" & _
        vbTab & "<a href=""javascript:"" onclick=""sort_category_son('" & ShopPath & "ashx/up_category.ashx'," & ds.Tables(0).Rows(i)("id") & ",'up')""><img src=""" & ImgPath & "img/b03.gif""></a><a href=""javascript:"" onclick=""sort_category_son('" & ShopPath & "ashx/down_category.ashx'," & ds.Tables(0).Rows(i)("id") & ",'down')""><img src=""" & ImgPath & "img/b04.gif""></a><a href=""javascript:"" onclick=""if (confirm('删除此类将同时删除下属所有子类及产品相关信息，确实要删除吗？')==true) {del_category_son('" & ShopPath & "ashx/del_category.ashx'," & ds.Tables(0).Rows(i)("id") & ")}""><img src=""" & ImgPath & "img/b05.gif""></a></li>")
        next
        ' The Literal emits the accumulated markup unchanged; with no children it is an empty
        ' string.
        Lit_Main.Text = str.ToString()
    End Sub
End Class
