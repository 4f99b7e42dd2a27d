Option Strict On
Option Explicit On


Partial Public Class Aspx_1_Window_Edit_Product
	
	'''<summary>
	'''Header1 控件。
	'''</summary>
	'''<remarks>
	'''自动生成的字段。
	'''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
	'''</remarks>
	Protected WithEvents Header1 As Global.MelriTec.Web.PublicAscx_Header
	
	'''<summary>
	'''Lit_Path 控件。
	'''</summary>
	'''<remarks>
	'''自动生成的字段。
	'''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
	'''</remarks>
	Protected WithEvents Lit_Path As Global.System.Web.UI.WebControls.Literal
	
	'''<summary>
	'''Lit_Img 控件。
	'''</summary>
	'''<remarks>
	'''自动生成的字段。
	'''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
	'''</remarks>
	Protected WithEvents Lit_Img As Global.System.Web.UI.WebControls.Label
	
	'''<summary>
	'''txt_name 控件。
	'''</summary>
	'''<remarks>
	'''自动生成的字段。
	'''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
	'''</remarks>
	Protected WithEvents txt_name As Global.System.Web.UI.HtmlControls.HtmlInputText
	
	'''<summary>
	'''txt_price 控件。
	'''</summary>
	'''<remarks>
	'''自动生成的字段。
	'''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
	'''</remarks>
	Protected WithEvents txt_price As Global.System.Web.UI.HtmlControls.HtmlInputText
	
	'''<summary>
	'''txt_zprice 控件。
	'''</summary>
	'''<remarks>
	'''自动生成的字段。
	'''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
	'''</remarks>
	Protected WithEvents txt_zprice As Global.System.Web.UI.HtmlControls.HtmlInputText
	
	'''<summary>
	'''txt_brand 控件。
	'''</summary>
	'''<remarks>
	'''自动生成的字段。
	'''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
	'''</remarks>
	Protected WithEvents txt_brand As Global.System.Web.UI.HtmlControls.HtmlInputText
	
	'''<summary>
	'''txt_prono 控件。
	'''</summary>
	'''<remarks>
	'''自动生成的字段。
	'''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
	'''</remarks>
	Protected WithEvents txt_prono As Global.System.Web.UI.HtmlControls.HtmlInputText
	
	'''<summary>
	'''txt1 控件。
	'''</summary>
	'''<remarks>
	'''自动生成的字段。
	'''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
	'''</remarks>
	Protected WithEvents txt1 As Global.System.Web.UI.HtmlControls.HtmlInputText
	
	'''<summary>
	'''txt1_value 控件。
	'''</summary>
	'''<remarks>
	'''自动生成的字段。
	'''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
	'''</remarks>
	Protected WithEvents txt1_value As Global.System.Web.UI.HtmlControls.HtmlInputText
	
	'''<summary>
	'''txt2 控件。
	'''</summary>
	'''<remarks>
	'''自动生成的字段。
	'''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
	'''</remarks>
	Protected WithEvents txt2 As Global.System.Web.UI.HtmlControls.HtmlInputText
	
	'''<summary>
	'''txt2_value 控件。
	'''</summary>
	'''<remarks>
	'''自动生成的字段。
	'''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
	'''</remarks>
	Protected WithEvents txt2_value As Global.System.Web.UI.HtmlControls.HtmlInputText
	
	'''<summary>
	'''txt3 控件。
	'''</summary>
	'''<remarks>
	'''自动生成的字段。
	'''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
	'''</remarks>
	Protected WithEvents txt3 As Global.System.Web.UI.HtmlControls.HtmlInputText
	
	'''<summary>
	'''txt3_value 控件。
	'''</summary>
	'''<remarks>
	'''自动生成的字段。
	'''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
	'''</remarks>
	Protected WithEvents txt3_value As Global.System.Web.UI.HtmlControls.HtmlInputText
	
	'''<summary>
	'''Lit_Sel 控件。
	'''</summary>
	'''<remarks>
	'''自动生成的字段。
	'''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
	'''</remarks>
	Protected WithEvents Lit_Sel As Global.System.Web.UI.WebControls.Literal
	
	'''<summary>
	'''Lit_Name 控件。
	'''</summary>
	'''<remarks>
	'''自动生成的字段。
	'''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
	'''</remarks>
	Protected WithEvents Lit_Name As Global.System.Web.UI.WebControls.Literal
	
	'''<summary>
	'''Lit_Main 控件。
	'''</summary>
	'''<remarks>
	'''自动生成的字段。
	'''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
	'''</remarks>
	Protected WithEvents Lit_Main As Global.System.Web.UI.WebControls.Literal
	
	'''<summary>
	'''txt_message 控件。
	'''</summary>
	'''<remarks>
	'''自动生成的字段。
	'''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
	'''</remarks>
	Protected WithEvents txt_message As Global.FredCK.FCKeditorV2.FCKeditor
	
	'''<summary>
	'''myForm 控件。
	'''</summary>
	'''<remarks>
	'''自动生成的字段。
	'''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
	'''</remarks>
	Protected WithEvents myForm As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
