Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' 上传 Logo：POST 上传的 fileToUpload，存为当前风格的 Css/{templates}/img/logo.jpg，成功返回 "1"，否则返回 "0"
''' </summary>
Public Class Ashx_Edit_Logo
    Implements IHttpHandler, IRequiresSessionState

    ''' <summary>
    ''' 存放的文件名
    ''' </summary>
    Protected Overridable ReadOnly Property FileName() As String
        Get
            ' Edit_Banner overrides only this name and shares the rest of the upload flow.
            Return "logo.jpg"
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim chk As New PubLib()
        chk.IsAdmin()
        Dim file As HttpPostedFile = context.Request.Files("fileToUpload")
        ' A missing or zero-length upload returns "0" and nothing is written.
        If file IsNot Nothing AndAlso file.ContentLength > 0 Then
            ' The file goes into the current style's img folder, under the fixed name whatever the
            ' uploaded file's format, so each upload replaces the previous one.
            chk.SaveFile(file, New Config().ImgPath() & "img/" & FileName)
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
