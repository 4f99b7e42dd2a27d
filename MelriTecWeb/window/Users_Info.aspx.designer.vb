Option Strict On
Option Explicit On


Partial Public Class Aspx_1_Window_Users_Info

    '''<summary>
    '''Lit_Path 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lit_Path As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_username 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lit_username As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_nickname 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lit_nickname As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_loginnums 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lit_loginnums As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_sex 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lit_sex As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_adminid 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lit_adminid As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_regip 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lit_regip As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_lastip 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lit_lastip As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_lastvisit 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lit_lastvisit As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_ordersnums 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lit_ordersnums As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_email 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lit_email As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_bday 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lit_bday As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_tel 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lit_tel As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_address 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lit_address As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_zip 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lit_zip As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''form1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
