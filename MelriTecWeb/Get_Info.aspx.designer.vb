Option Strict On
Option Explicit On

Partial Public Class Aspx_1_Get_Info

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
    '''Lit_Name1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lit_Name1 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_price 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lit_price As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_zprice 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lit_zprice As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_ProBrand 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lit_ProBrand As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_Hits 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lit_Hits As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_No 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lit_No As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_Additional 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lit_Additional As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_Fav 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lit_Fav As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_Category 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lit_Category As Global.System.Web.UI.WebControls.Literal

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
    '''Lit_Message 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lit_Message As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''form1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

End Class
