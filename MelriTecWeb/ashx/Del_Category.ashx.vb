Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' 删除分类：POST id，连同所有下级分类及其中的商品归类一并删除，不再归在任何分类下的商品也删除，返回 "1"；没有该分类时返回 "0"
''' </summary>
Public Class Ashx_Del_Category
    Implements IHttpHandler, IRequiresSessionState

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim chk As New PubLib()
        chk.IsAdmin()
        Dim id As Integer = MelriTec.Common.GSRequest.GetInt("id", 0)
        Dim Bll_Category As New MelriTec.BLL.MelriTec_Category()
        Dim Bll_Sort As New MelriTec.BLL.MelriTec_Sort()
        If Not Bll_Category.Exists(id) Then
            context.Response.Write("0")
            Return
        End If
        ' The subtree is read before anything is deleted, because it is found through the Path of
        ' rows about to be removed.
        Dim cids As String = CatalogueLib.SubTree(id)
        Dim proids As New List(Of Integer)
        ' Affected products are collected before their Sort rows go; afterwards they could no
        ' longer be found.
        For Each row As System.Data.DataRow In Bll_Sort.GetList(" cid in (" & cids & ")").Tables(0).Rows
            If Not proids.Contains(CInt(row("proid"))) Then proids.Add(CInt(row("proid")))
        Next
        Bll_Sort.Delete(" cid in (" & cids & ")")
        ' The same comma list is split to delete each category in the subtree.
        For Each cid As String In cids.Split(","c)
            Bll_Category.Delete(CInt(cid))
        Next
        For Each proid As Integer In proids
            ' Each affected product either gets its Cid rebuilt from the categories it still
            ' belongs to, or is deleted with its image rows if none remain. For example, a product
            ' in categories 5 and 9 ends with Cid "9" when 5 is deleted.
            CatalogueLib.SyncCid(proid)
        Next
        context.Response.Write("1")
    End Sub

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

End Class
