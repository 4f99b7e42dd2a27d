' 替身：FCKeditor.Net 服务器控件（FredCK.FCKeditorV2.FCKeditor），没有包仓库提供它。
' 只保留网站用到的部分：页面设置的 Value 放在一个普通的 textarea 中，代替富文本编辑器。
Imports System.Web.UI

Public Class FCKeditor
	Inherits Control

	Public Property Value() As String
		Get
			Return If(CStr(ViewState("Value")), "")
		End Get
		Set(ByVal value As String)
			ViewState("Value") = value
		End Set
	End Property

	''' <summary>
	''' Not in ViewState, unlike FCKeditor.Net's Unit-typed Height.
	''' </summary>
	Public Property Height() As String

	Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
		writer.AddAttribute(HtmlTextWriterAttribute.Id, ClientID)
		writer.AddAttribute(HtmlTextWriterAttribute.Style, "width:100%;height:" & If(Height, "200px"))
		writer.RenderBeginTag(HtmlTextWriterTag.Textarea)
		writer.WriteEncodedText(Value)
		writer.RenderEndTag()
	End Sub

End Class
