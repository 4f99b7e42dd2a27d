Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' 货架选商品：POST cid，返回该分类中商品的列表（li），点选时调用 set_shelf(商品 id)
''' </summary>
Public Class Ashx_Choose_Pro
    Implements IHttpHandler, IRequiresSessionState

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim chk As New PubLib()
        chk.IsAdmin()
        Dim cid As Integer = MelriTec.Common.GSRequest.GetInt("cid", 0)
        ' Only sty=0 rows of View_Product in this cid are listed, ordered by sort. The numeric
        ' proid is written directly into onclick, while the name is HTML-encoded so markup in a
        ' name shows as text. An unknown cid gives an empty response rather than "0", and each
        ' item ends with vbCr.
        For Each row As System.Data.DataRow In New MelriTec.BLL.View_Product().GetList(" sty=0 and cid=" & cid & " order by sort").Tables(0).Rows
            context.Response.Write("<li><a href=""javascript:"" onclick=""set_shelf(" & row("proid") & ")"">" & HttpUtility.HtmlEncode(row("name").ToString()) & "</a></li>" & vbCr)
        Next
    End Sub

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

End Class
