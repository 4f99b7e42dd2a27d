Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' 保存公告：POST title、notice，写入当前风格的公告标题和内容，成功返回 "1"，否则返回 "0"
''' </summary>
Public Class Ashx_Edit_Notice
    Implements IHttpHandler, IRequiresSessionState

    ''' <summary>
    ''' 写入表单的值
    ''' </summary>
    Protected Overridable Sub SetValue(ByVal Model_Style As MelriTec.Model.MelriTec_Style)
        ' Edit_Brand overrides this method to write the brand title instead.
        Model_Style.Title_Notice = MelriTec.Common.GSRequest.GetString("title")
        Model_Style.Notice = MelriTec.Common.GSRequest.GetString("notice")
    End Sub

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim chk As New PubLib()
        chk.IsAdmin()
        Dim Bll_Style As New MelriTec.BLL.MelriTec_Style()
        ' The target is the style Config reports as current, converted with CInt.
        Dim id As Integer = CInt(New Config().StyleId())
        ' If that style row does not exist, "0" is returned and nothing is saved.
        If Bll_Style.Exists(id) Then
            Dim Model_Style As MelriTec.Model.MelriTec_Style = Bll_Style.GetModel(id)
            SetValue(Model_Style)
            Bll_Style.Update(Model_Style)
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
