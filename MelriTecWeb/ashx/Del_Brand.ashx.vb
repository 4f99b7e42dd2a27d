Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' 删除品牌：POST id，删除该 sty=2 的产品及其 sty=2 的图片记录，成功返回 "1"，否则返回 "0"
''' </summary>
Public Class Ashx_Del_Brand
    Implements IHttpHandler, IRequiresSessionState

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim chk As New PubLib()
        chk.IsAdmin()
        Dim Bll_Product As New MelriTec.BLL.MelriTec_Product()
        Dim Bll_Img As New MelriTec.BLL.MelriTec_Img()
        Dim id As Integer = MelriTec.Common.GSRequest.GetInt("id", 0)
        ' AndAlso means GetModel runs only for an existing id. Only products with Sty "2" are
        ' deleted here, so an ordinary product id gets "0".
        If Bll_Product.Exists(id) AndAlso Bll_Product.GetModel(id).Sty = "2" Then
            ' Only the sty=2 image rows of this product are deleted, one by one, before the
            ' product row. Image files on disk are not touched here.
            For Each row As System.Data.DataRow In Bll_Img.GetList("sty=2 and proid=" & id).Tables(0).Rows
                Bll_Img.Delete(row("id"))
            Next
            Bll_Product.Delete(id)
            context.Response.Write("1")
        Else
            context.Response.Write("0")
        End If
    End Sub

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

End Class
