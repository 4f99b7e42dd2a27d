Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' 保存品牌：POST id、url 和上传的 fileToUpload（品牌 Logo）。id 为 0 时新增一个品牌（sty=2 的产品及其 sty=2 的图片，须有图片）；
''' 否则修改该品牌的链接，有图片时换上新 Logo。成功返回 "1"，否则返回 "0"
''' </summary>
Public Class Ashx_Edit_Brand_Img
    Implements IHttpHandler, IRequiresSessionState

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim chk As New PubLib()
        chk.IsAdmin()
        Dim Bll_Product As New MelriTec.BLL.MelriTec_Product()
        Dim Model_Product As New MelriTec.Model.MelriTec_Product()
        Dim Bll_Img As New MelriTec.BLL.MelriTec_Img()
        ' The fallback is -1, not 0: a missing id goes to the edit branch and fails Exists, so
        ' only an explicit 0 adds a brand.
        Dim id As Integer = MelriTec.Common.GSRequest.GetInt("id", -1)
        Dim file As HttpPostedFile = context.Request.Files("fileToUpload")
        Dim imgurl As String = ""
        ' The upload is saved before the id branches; when no file came, imgurl stays empty.
        If file IsNot Nothing AndAlso file.ContentLength > 0 Then
            ' The name is "brand_" plus the time to milliseconds plus the uploaded file's
            ' extension, e.g. "brand_" followed by 17 digits and then ".png".
            imgurl = New Config().UpPath & "brand_" & DateTime.Now.ToString("yyyyMMddHHmmssfff") & System.IO.Path.GetExtension(file.FileName)
            chk.SaveFile(file, imgurl)
        End If
        If id = 0 Then
            ' A new brand without a Logo is refused.
            If imgurl = "" Then
                context.Response.Write("0")
                Return
            End If
            Model_Product.Sty = "2"
            Model_Product.Display = 1
            Model_Product.Url = MelriTec.Common.GSRequest.GetString("url")
            Bll_Product.Add(Model_Product)
            ' LastId takes the highest id in the table as the id of the row just added.
            id = CatalogueLib.LastId(Bll_Product)
        ElseIf Bll_Product.Exists(id) AndAlso Bll_Product.GetModel(id).Sty = "2" Then
            Model_Product = Bll_Product.GetModel(id)
            Model_Product.Url = MelriTec.Common.GSRequest.GetString("url")
            Bll_Product.Update(Model_Product)
        Else
            context.Response.Write("0")
            Return
        End If
        If imgurl <> "" Then
            Dim Model_Img As New MelriTec.Model.MelriTec_Img()
            ' An existing sty=2 image row of this brand is loaded and reused, so a new Logo
            ' replaces the old row instead of adding a second one.
            If Bll_Img.GetList("sty=2 and proid=" & id).Tables(0).Rows.Count > 0 Then
                Model_Img = Bll_Img.GetModel("sty=2 and proid=" & id)
            End If
            Model_Img.proid = id
            Model_Img.sty = 2
            Model_Img.imgurl = imgurl
            Model_Img.dateandtime = DateTime.Now
            ' A model loaded from the store carries its id and is updated; otherwise it is added
            ' as a new row.
            If Model_Img.id > 0 Then
                Bll_Img.Update(Model_Img)
            Else
                Bll_Img.Add(Model_Img)
            End If
        End If
        context.Response.Write("1")
    End Sub

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

End Class
