Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' 换货架位上的商品：POST cid（货架）、id（这一位原来的商品）、proid（换上的商品），原来的商品留在它的其他分类中，返回 "1"；这一位不存在、商品不存在或已在该货架上时返回 "0"
''' </summary>
Public Class Ashx_Edit_Shelf
    Implements IHttpHandler, IRequiresSessionState

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim chk As New PubLib()
        chk.IsAdmin()
        Dim cid As Integer = MelriTec.Common.GSRequest.GetInt("cid", 0)
        Dim id As Integer = MelriTec.Common.GSRequest.GetInt("id", 0)
        Dim proid As Integer = MelriTec.Common.GSRequest.GetInt("proid", 0)
        Dim Bll_Sort As New MelriTec.BLL.MelriTec_Sort()
        ' This is the row that holds the old product on this shelf.
        Dim ds As System.Data.DataSet = Bll_Sort.GetList(" cid=" & cid & " and proid=" & id)
        ' Refused when that row is missing, when proid has no product, or when proid already has a
        ' row on this shelf, so the shelf never lists one product twice.
        If ds.Tables(0).Rows.Count = 0 OrElse Not New MelriTec.BLL.MelriTec_Product().Exists(proid) OrElse Bll_Sort.GetList(" cid=" & cid & " and proid=" & proid).Tables(0).Rows.Count > 0 Then
            context.Response.Write("0")
            Return
        End If
        ' The existing row is reused, so the position keeps its sort value; only proid changes.
        Dim Model_Sort As MelriTec.Model.MelriTec_Sort = Bll_Sort.GetModel(CInt(ds.Tables(0).Rows(0)("id")))
        Model_Sort.proid = proid
        Bll_Sort.Update(Model_Sort)
        ' Both SyncCid calls come after Update, so they see the position under proid rather than
        ' id.
        CatalogueLib.SyncCid(id, False)
        CatalogueLib.SyncCid(proid)
        context.Response.Write("1")
    End Sub

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

End Class
