Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' 上传商品图片：POST proid 与文件 upfile，存入 UpPath 并生成 "S"、"M"、"L" 缩略图，添加图片行排在最后，返回 "1"；没有该商品或不是图片时返回 "0"
''' </summary>
Public Class Ashx_Upload_Img
    Implements IHttpHandler, IRequiresSessionState

    ''' <summary>
    ''' 缩略图宽度（高度按比例）
    ''' </summary>
    Private Shared ReadOnly Sizes As String() = {"S", "M", "L"}
    ''' <summary>
    ''' The widths pair with Sizes by index: S is 100, M is 170 and L is 400.
    ''' </summary>
    Private Shared ReadOnly Widths As Integer() = {100, 170, 400}

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim chk As New PubLib()
        chk.IsAdmin()
        Dim proid As Integer = MelriTec.Common.GSRequest.GetInt("proid", 0)
        Dim file As HttpPostedFile = context.Request.Files("upfile")
        ' With no file the extension is "", which fails the check below.
        Dim ext As String = If(file Is Nothing, "", System.IO.Path.GetExtension(file.FileName).ToLower())
        ' Only the lowercased extension is checked against the list.
        If Not New MelriTec.BLL.MelriTec_Product().Exists(proid) OrElse Array.IndexOf(New String() {".jpg", ".jpeg", ".gif", ".png", ".bmp"}, ext) < 0 Then
            context.Response.Write("0")
            Return
        End If
        ' The file name is the current time, down to milliseconds, plus the original extension,
        ' placed under UpPath.
        Dim imgurl As String = New Config().UpPath & Now.ToString("yyyyMMddHHmmssfff") & ext
        chk.SaveFile(file, imgurl)
        ' Each thumbnail path comes from Get_Img with the size letter and the saved URL. Its width
        ' comes from Widths, with height 0 and mode "W".
        For i As Integer = 0 To Sizes.Length - 1
            Call New Class_html().MakeThumbnail(context.Server.MapPath(imgurl), context.Server.MapPath(chk.Get_Img(Sizes(i), imgurl)), Widths(i), 0, "W")
        Next
        Dim Bll_Img As New MelriTec.BLL.MelriTec_Img()
        Dim Model_Img As New MelriTec.Model.MelriTec_Img()
        ' NextSort is taken among this product's images, so the new image goes after the existing
        ' ones.
        Model_Img.Sort = CatalogueLib.NextSort(Bll_Img, " proid=" & proid)
        Model_Img.proid = proid
        ' cid is copied from the request as a raw string, with no check.
        Model_Img.Cid = MelriTec.Common.GSRequest.GetString("cid")
        Model_Img.imgurl = imgurl
        Model_Img.dateandtime = Now
        Bll_Img.Add(Model_Img)
        context.Response.Write("1")
    End Sub

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

End Class
