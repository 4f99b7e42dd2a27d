' Stand-in for the FCKeditor.Net server control (FredCK.FCKeditorV2.FCKeditor), which no package
' registry serves. It keeps only what the site uses: the Value that the page sets and reads back,
' round-tripped through a plain textarea instead of the rich-text editor.
Imports System.Collections.Specialized
Imports System.Web.UI

Public Class FCKeditor
	Inherits Control
	Implements IPostBackDataHandler

	Public Property Value() As String
		Get
			Return If(CStr(ViewState("Value")), "")
		End Get
		Set(ByVal value As String)
			ViewState("Value") = value
		End Set
	End Property

	Public Property Height() As String
	Public Property Width() As String

	Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
		writer.AddAttribute(HtmlTextWriterAttribute.Id, ClientID)
		writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID)
		writer.AddAttribute(HtmlTextWriterAttribute.Style, "width:" & If(Width, "100%") & ";height:" & If(Height, "200px"))
		writer.RenderBeginTag(HtmlTextWriterTag.Textarea)
		writer.WriteEncodedText(Value)
		writer.RenderEndTag()
	End Sub

	Public Function LoadPostData(ByVal postDataKey As String, ByVal postCollection As NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
		Value = postCollection(postDataKey)
		Return False
	End Function

	Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
	End Sub

End Class
