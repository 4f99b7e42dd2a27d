Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' 分类上移：POST id，与同级的前一个分类对调位置，再按分类树重排 sort，返回 "1"；没有该分类时返回 "0"
''' </summary>
Public Class Ashx_Up_Category
    Implements IHttpHandler, IRequiresSessionState

    ''' <summary>
    ''' 移动的方向：-1 上移，1 下移
    ''' </summary>
    Protected Overridable Function Offset() As Integer
        Return -1
    End Function

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim chk As New PubLib()
        chk.IsAdmin()
        Dim id As Integer = MelriTec.Common.GSRequest.GetInt("id", 0)
        Dim Bll_Category As New MelriTec.BLL.MelriTec_Category()
        If Not Bll_Category.Exists(id) Then
            context.Response.Write("0")
            Return
        End If
        Dim Model_Category As MelriTec.Model.MelriTec_Category = Bll_Category.GetModel(id)
        ' 与分类树同样的顺序
        Dim ids As List(Of Integer) = CatalogueLib.Ids(Bll_Category.GetList(" fid=" & Model_Category.fid & " and sty=" & Model_Category.sty & " order by sort,id"))
        ' Move shifts this id within the list by Offset; for [3,7,9], moving 7 by -1 gives
        ' [7,3,9].
        CatalogueLib.Move(ids, id, Offset())
        ' Renumber writes new sort values from the list order, so gaps and ties left by earlier
        ' edits disappear.
        CatalogueLib.Renumber(Bll_Category, ids)
        ' The whole tree is reordered afterwards, so a sibling swap is reflected in the full
        ' order.
        CatalogueLib.SortTree()
        context.Response.Write("1")
    End Sub

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

End Class
