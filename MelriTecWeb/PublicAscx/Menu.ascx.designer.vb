Option Strict On
Option Explicit On


Partial Public Class Aspx_1_PublicAscx_Menu

    '''<summary>
    '''Place_Admin 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Place_Admin As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''Place_Users 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Place_Users As Global.System.Web.UI.WebControls.PlaceHolder

End Class
