Partial Public Class Aspx_1_Get_List
    Implements System.Web.SessionState.IRequiresSessionState

    '''<summary>
    '''Header1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件中。
    '''</remarks>
    Protected WithEvents Header1 As Global.MelriTec.Web.PublicAscx_Header

    '''<summary>
    '''Menu1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件中。
    '''</remarks>
    Protected WithEvents Menu1 As Global.MelriTec.Web.Aspx_1_PublicAscx_Menu

    '''<summary>
    '''Lab_Title_Notice 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件中。
    '''</remarks>
    Protected WithEvents Lab_Title_Notice As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Lab_Notice 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件中。
    '''</remarks>
    Protected WithEvents Lab_Notice As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Login1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件中。
    '''</remarks>
    Protected WithEvents Login1 As Global.MelriTec.Web.Aspx_1_PublicAscx_Login

    '''<summary>
    '''Lab_Title_Tips 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件中。
    '''</remarks>
    Protected WithEvents Lab_Title_Tips As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Lab_Tips 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件中。
    '''</remarks>
    Protected WithEvents Lab_Tips As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Lab_Brand 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件中。
    '''</remarks>
    Protected WithEvents Lab_Brand As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Lit_Brand 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件中。
    '''</remarks>
    Protected WithEvents Lit_Brand As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_Tree 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件中。
    '''</remarks>
    Protected WithEvents Lit_Tree As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''txt_category 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件中。
    '''</remarks>
    Protected WithEvents txt_category As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''Lit_Main 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件中。
    '''</remarks>
    Protected WithEvents Lit_Main As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''PageEnd1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件中。
    '''</remarks>
    Protected WithEvents PageEnd1 As Global.MelriTec.Web.PublicAscx_pageend

    '''<summary>
    '''Orders1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件中。
    '''</remarks>
    Protected WithEvents Orders1 As Global.MelriTec.Web.Aspx_1_PublicAscx_Orders

    '''<summary>
    '''Footer1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件中。
    '''</remarks>
    Protected WithEvents Footer1 As Global.MelriTec.Web.PublicAscx_Footer

    '''<summary>
    '''form1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件中。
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
