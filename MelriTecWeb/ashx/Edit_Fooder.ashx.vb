Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' 保存页脚：POST fooder，写入网站设置的页脚文字，成功返回 "1"，否则返回 "0"
''' </summary>
Public Class Ashx_Edit_Fooder
    Implements IHttpHandler, IRequiresSessionState

    ''' <summary>
    ''' 写入表单的值
    ''' </summary>
    Protected Overridable Sub SetValue(ByVal Model_Config As MelriTec.Model.MelriTec_Config)
        ' This is the only field written here; Edit_Config and Edit_Icp override this method to
        ' write other fields.
        Model_Config.fooder = MelriTec.Common.GSRequest.GetString("fooder")
    End Sub

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim chk As New PubLib()
        chk.IsAdmin()
        Dim Bll_Config As New MelriTec.BLL.MelriTec_Config()
        ' The settings live in a single row (GetModel takes no id). If no row exists, "0" is
        ' returned and no row is created.
        If Bll_Config.Exists() Then
            Dim Model_Config As MelriTec.Model.MelriTec_Config = Bll_Config.GetModel()
            ' The values are applied to the loaded row before it is saved, so fields that SetValue
            ' does not touch keep their stored values.
            SetValue(Model_Config)
            Bll_Config.Update(Model_Config)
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
