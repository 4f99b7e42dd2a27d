Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' 从货架位或分类中去掉商品：POST proid、cid、sort，删除该分类（含下级分类）中这一位的归类行，返回 "1"；不再归在任何分类下的商品随之删除
''' </summary>
Public Class Ashx_Clear_Product
    Implements IHttpHandler, IRequiresSessionState

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim chk As New PubLib()
        chk.IsAdmin()
        Dim proid As Integer = MelriTec.Common.GSRequest.GetInt("proid", 0)
        Dim cid As Integer = MelriTec.Common.GSRequest.GetInt("cid", 0)
        ' sort picks out one shelf slot, since the same product can have Sort rows in several
        ' slots.
        Dim sort As Integer = MelriTec.Common.GSRequest.GetInt("sort", 0)
        Dim Bll_Sort As New MelriTec.BLL.MelriTec_Sort()
        ' Deletes the rows for this product and slot in the category and all categories below it.
        ' If no row matches, nothing is deleted and "1" is still returned.
        Bll_Sort.Delete(" proid=" & proid & " and sort=" & sort & " and cid in (" & CatalogueLib.SubTree(cid) & ")")
        ' SyncCid (with del left at True) rewrites the product's Cid from its remaining Sort rows,
        ' or deletes the product if none remain.
        CatalogueLib.SyncCid(proid)
        context.Response.Write("1")
    End Sub

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

End Class
