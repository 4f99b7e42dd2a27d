Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' 添加分类：POST fid（0 为顶级）、name、sty（顶级分类 0 目录、1 货架；下级随上级），返回 "1"；名称为空或上级不存在时返回 "0"
''' </summary>
Public Class Ashx_Add_Category
    Implements IHttpHandler, IRequiresSessionState

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim chk As New PubLib()
        ' The admin check runs before any input is read.
        chk.IsAdmin()
        Dim fid As Integer = MelriTec.Common.GSRequest.GetInt("fid", 0)
        Dim name As String = MelriTec.Common.GSRequest.GetString("name").Trim()
        Dim Bll_Category As New MelriTec.BLL.MelriTec_Category()
        Dim Model_Category As New MelriTec.Model.MelriTec_Category()
        ' A blank name or a nonexistent parent writes "0" and adds nothing; fid 0 means top level
        ' and skips the parent check.
        If name = "" OrElse (fid <> 0 AndAlso Not Bll_Category.Exists(fid)) Then
            context.Response.Write("0")
            Return
        End If
        ' At the top level any sty other than 1 becomes 0, and a child copies its parent's sty, so
        ' a whole subtree shares one sty.
        If fid = 0 Then
            Model_Category.sty = If(MelriTec.Common.GSRequest.GetInt("sty", 0) = 1, 1, 0)
        Else
            Model_Category.sty = Bll_Category.GetModel(fid).sty
        End If
        ' 排在同级分类的最后
        Model_Category.sort = CatalogueLib.NextSort(Bll_Category, " fid=" & fid & " and sty=" & Model_Category.sty)
        Model_Category.Dateandtime = Now
        Model_Category.display = 1
        Model_Category.fid = fid
        Model_Category.Name = name
        Model_Category.Path = ""
        Model_Category.Intro = ""
        Model_Category.ColumnNums = 5
        Bll_Category.Add(Model_Category)
        ' The new row is read back through LastId to get its id, and then SetPath fills in the
        ' Path that was saved empty.
        Model_Category = Bll_Category.GetModel(CatalogueLib.LastId(Bll_Category))
        CatalogueLib.SetPath(Model_Category)
        CatalogueLib.SortTree()
        context.Response.Write("1")
    End Sub

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            ' Returning False gives every request a new handler instance.
            Return False
        End Get
    End Property

End Class
