Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' 商品图片上移：POST id，在该商品的图片顺序中与前一张对调并把 sort 依次重排，返回 "1"；没有该图片时返回 "0"
''' </summary>
Public Class Ashx_Up_Img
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
        Dim Bll_Img As New MelriTec.BLL.MelriTec_Img()
        If Not Bll_Img.Exists(id) Then
            context.Response.Write("0")
            Return
        End If
        ' 与商品窗口同样的顺序
        Dim ids As List(Of Integer) = CatalogueLib.Ids(Bll_Img.GetList(" proid=" & Bll_Img.GetModel(id).proid & " order by sort,id desc"))
        ' Move shifts this image within the list by Offset; for [5,8,2], moving 8 by -1 gives
        ' [8,5,2].
        CatalogueLib.Move(ids, id, Offset())
        ' Renumber stores sort values in the new list order for this product's images only.
        CatalogueLib.Renumber(Bll_Img, ids)
        context.Response.Write("1")
    End Sub

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

End Class
