Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' 商品上移：POST proid、cid，在该分类（含下级分类）的商品顺序中与前一个对调并把 sort 依次重排，返回 "1"；商品不在其中时返回 "0"
''' </summary>
Public Class Ashx_Up_Product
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
        Dim proid As Integer = MelriTec.Common.GSRequest.GetInt("proid", 0)
        Dim cid As Integer = MelriTec.Common.GSRequest.GetInt("cid", 0)
        Dim Bll_Sort As New MelriTec.BLL.MelriTec_Sort()
        ' 与商品列表、货架同样的顺序
        Dim ds As System.Data.DataSet = Bll_Sort.GetList(" cid in (" & CatalogueLib.SubTree(cid) & ") order by sort,id")
        Dim ids As List(Of Integer) = CatalogueLib.Ids(ds)
        ' This finds the product's row in the loaded list. When the product sits in several of
        ' these categories, the first one in list order is the one moved.
        Dim rows As System.Data.DataRow() = ds.Tables(0).Select("proid=" & proid)
        If rows.Length = 0 Then
            context.Response.Write("0")
            Return
        End If
        ' The Sort row id is moved, not the product id, because the list holds row ids.
        CatalogueLib.Move(ids, CInt(rows(0)("id")), Offset())
        CatalogueLib.Renumber(Bll_Sort, ids)
        context.Response.Write("1")
    End Sub

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

End Class
