''' <summary>
''' 出错页：显示 Error_Str（如商城关闭时的提示）
''' </summary>
Public Class Aspx_1_Error
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Error_Str comes from the request and is HTML-encoded so it renders as text.
    ''' </summary>
    Public ReadOnly Property Error_Str() As String
        Get
            Return Server.HtmlEncode(MelriTec.Common.GSRequest.GetString("Error_Str"))
        End Get
    End Property

End Class
