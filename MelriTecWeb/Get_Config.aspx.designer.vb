Option Strict On
Option Explicit On


Partial Public Class Aspx_1_Get_Config

    '''<summary>
    '''Header1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Header1 As Global.MelriTec.Web.PublicAscx_Header

    '''<summary>
    '''Menu1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Menu1 As Global.MelriTec.Web.Aspx_1_PublicAscx_Menu

    '''<summary>
    '''txt_sitename 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents txt_sitename As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''txt_url 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents txt_url As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''sel_currency 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents sel_currency As Global.System.Web.UI.HtmlControls.HtmlSelect

    '''<summary>
    '''txt_keywords 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents txt_keywords As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''txt_copyright 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents txt_copyright As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''txt_title 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents txt_title As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''txt_description 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents txt_description As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''Rad_IsClose 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Rad_IsClose As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''area_closetips 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents area_closetips As Global.System.Web.UI.HtmlControls.HtmlTextArea

    '''<summary>
    '''Footer1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Footer1 As Global.MelriTec.Web.PublicAscx_Footer

    '''<summary>
    '''form1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    '''<summary>
    '''Profile 属性。
    '''</summary>
    '''<remarks>
    '''自动生成的属性。
    '''</remarks>
    Protected ReadOnly Property Profile() As Global.System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, Global.System.Web.Profile.DefaultProfile)
        End Get
    End Property

    '''<summary>
    '''ApplicationInstance 属性。
    '''</summary>
    '''<remarks>
    '''自动生成的属性。
    '''</remarks>
    Protected ReadOnly Property ApplicationInstance() As Global.System.Web.HttpApplication
        Get
            Return Me.Context.ApplicationInstance
        End Get
    End Property
End Class
