Option Strict On
Option Explicit On


Partial Public Class Aspx_1_Product_List

    '''<summary>
    '''Header1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Header1 As Global.MelriTec.Web.PublicAscx_Header

    '''<summary>
    '''Lit_Logo 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lit_Logo As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lab_Title_Notice 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lab_Title_Notice As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lab_Notice 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lab_Notice As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Lit_Banner 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lit_Banner As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Login1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Login1 As Global.MelriTec.Web.Aspx_1_PublicAscx_Login

    '''<summary>
    '''Lab_Title_Tips 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lab_Title_Tips As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Lab_Tips 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lab_Tips As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Lab_Brand 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lab_Brand As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Lit_Brand 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lit_Brand As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_Tree 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lit_Tree As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_Main 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lit_Main As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''PageEnd1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents PageEnd1 As Global.MelriTec.Web.PublicAscx_pageend

    '''<summary>
    '''Orders1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Orders1 As Global.MelriTec.Web.Aspx_1_PublicAscx_Orders

    '''<summary>
    '''Footer1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Footer1 As Global.MelriTec.Web.PublicAscx_Footer

    '''<summary>
    '''form1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
