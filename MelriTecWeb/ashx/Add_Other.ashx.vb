Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' 添加信息页面：POST title，新页排在最后，返回 "1"；标题为空时返回 "0"
''' </summary>
Public Class Ashx_Add_Other
    Implements IHttpHandler, IRequiresSessionState

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim chk As New PubLib()
        ' The admin check runs before any input is read or written.
        chk.IsAdmin()
        Dim title As String = MelriTec.Common.GSRequest.GetString("title").Trim()
        ' The title is trimmed first, so a title of only spaces also counts as empty.
        If title = "" Then
            context.Response.Write("0")
            Return
        End If
        Dim Bll_Other As New MelriTec.BLL.MelriTec_Other()
        Dim Model_Other As New MelriTec.Model.MelriTec_Other()
        Model_Other.title = title
        Model_Other.content = ""
        ' NextSort over all rows (" 1=1") puts the new page after the last one: a highest sort of
        ' 4 gives 5, and an empty table gives 0.
        Model_Other.sort = CatalogueLib.NextSort(Bll_Other, " 1=1")
        Model_Other.dateandtime = Now
        Bll_Other.Add(Model_Other)
        context.Response.Write("1")
    End Sub

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

End Class
