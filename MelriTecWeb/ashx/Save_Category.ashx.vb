Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' 保存分类窗口：POST id、name、columnnums（每行商品 3 或 5），fid 大于 0 时改到该上级下（0 不改），返回 "1"；名称为空、没有该分类或上级在它自己的子树中时返回 "0"
''' </summary>
Public Class Ashx_Save_Category
    Implements IHttpHandler, IRequiresSessionState

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim chk As New PubLib()
        chk.IsAdmin()
        Dim id As Integer = MelriTec.Common.GSRequest.GetInt("id", 0)
        Dim name As String = MelriTec.Common.GSRequest.GetString("name").Trim()
        ' A missing fid becomes -1; any value of 0 or below leaves the parent as it is.
        Dim fid As Integer = MelriTec.Common.GSRequest.GetInt("fid", -1)
        Dim columnnums As Integer = MelriTec.Common.GSRequest.GetInt("columnnums", 0)
        Dim Bll_Category As New MelriTec.BLL.MelriTec_Category()
        ' A new parent that appears in SubTree(id) is refused. If that list is "4,9,12", a fid of
        ' 9 answers "0".
        If name = "" OrElse Not Bll_Category.Exists(id) OrElse (fid > 0 AndAlso Array.IndexOf(CatalogueLib.SubTree(id).Split(","c), fid.ToString()) >= 0) Then
            context.Response.Write("0")
            Return
        End If
        Dim Model_Category As MelriTec.Model.MelriTec_Category = Bll_Category.GetModel(id)
        Model_Category.Name = name
        ' Any other columnnums value, including the default 0, keeps the stored column count.
        If columnnums = 3 OrElse columnnums = 5 Then Model_Category.ColumnNums = columnnums
        ' Only an actual change to an existing category moves it. A fid with no record falls
        ' through to a plain Update and still answers "1".
        If fid > 0 AndAlso fid <> Model_Category.fid AndAlso Bll_Category.Exists(fid) Then
            Model_Category.fid = fid
            ' When the parent changes, the path is recomputed and the whole tree's order is
            ' rebuilt, and Update is not called on this branch.
            CatalogueLib.SetPath(Model_Category)
            CatalogueLib.SortTree()
        Else
            Bll_Category.Update(Model_Category)
        End If
        context.Response.Write("1")
    End Sub

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

End Class
