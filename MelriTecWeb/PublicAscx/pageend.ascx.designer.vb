Option Strict On
Option Explicit On


Partial Public Class PublicAscx_pageend

    '''<summary>
    '''Lit_pagefirst 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lit_pagefirst As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_pageback 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lit_pageback As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''page3 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents page3 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_pagenext 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lit_pagenext As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_pageend 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Lit_pageend As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Panel3 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Panel3 As Global.System.Web.UI.WebControls.Panel
End Class
