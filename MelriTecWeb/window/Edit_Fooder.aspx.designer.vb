Option Strict On
Option Explicit On


Partial Public Class Aspx_1_Window_Edit_Fooder
	
	'''<summary>
	'''Header1 控件。
	'''</summary>
	'''<remarks>
	'''自动生成的字段。
	'''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
	'''</remarks>
	Protected WithEvents Header1 As Global.MelriTec.Web.PublicAscx_Header
	
	'''<summary>
	'''txt_fooder 控件。
	'''</summary>
	'''<remarks>
	'''自动生成的字段。
	'''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
	'''</remarks>
	Protected WithEvents txt_fooder As Global.System.Web.UI.HtmlControls.HtmlTextArea
	
	'''<summary>
	'''form1 控件。
	'''</summary>
	'''<remarks>
	'''自动生成的字段。
	'''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
	'''</remarks>
	Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
