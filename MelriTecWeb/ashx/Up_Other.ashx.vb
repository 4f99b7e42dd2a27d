Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' 信息页面上移：POST id，与前一页对调位置并把 sort 依次重排，返回 "1"；没有该页时返回 "0"
''' </summary>
Public Class Ashx_Up_Other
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
        Dim Bll_Other As New MelriTec.BLL.MelriTec_Other()
        If Not Bll_Other.Exists(id) Then
            context.Response.Write("0")
            Return
        End If
        ' 与信息页面列表同样的顺序
        Dim ids As List(Of Integer) = CatalogueLib.Ids(Bll_Other.GetList(" 1=1 order by sort,id desc"))
        ' The page is shifted by Offset within the full list.
        CatalogueLib.Move(ids, id, Offset())
        ' Sort values are rewritten for every page, not only the two that were swapped.
        CatalogueLib.Renumber(Bll_Other, ids)
        context.Response.Write("1")
    End Sub

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

End Class
