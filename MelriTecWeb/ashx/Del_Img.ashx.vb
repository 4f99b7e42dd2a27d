Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' 删除商品图片：POST id，删除图片行及其原图与 "S"、"M"、"L" 缩略图文件，返回 "1"；没有该图片时返回 "0"
''' </summary>
Public Class Ashx_Del_Img
    Implements IHttpHandler, IRequiresSessionState

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim chk As New PubLib()
        chk.IsAdmin()
        Dim id As Integer = MelriTec.Common.GSRequest.GetInt("id", 0)
        Dim Bll_Img As New MelriTec.BLL.MelriTec_Img()
        If Not Bll_Img.Exists(id) Then
            context.Response.Write("0")
            Return
        End If
        ' imgurl is read before the row is deleted, because the file paths are built from it.
        Dim imgurl As String = Bll_Img.GetModel(id).imgurl
        Bll_Img.Delete(id)
        ' The original and three variants from Get_Img are each mapped to a disk path; a file that
        ' does not exist is skipped without error.
        For Each url As String In New String() {imgurl, chk.Get_Img("S", imgurl), chk.Get_Img("M", imgurl), chk.Get_Img("L", imgurl)}
            ' The row is already gone at this point, so an error while deleting a file leaves the
            ' row deleted.
            If System.IO.File.Exists(context.Server.MapPath(url)) Then System.IO.File.Delete(context.Server.MapPath(url))
        Next
        context.Response.Write("1")
    End Sub

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

End Class
