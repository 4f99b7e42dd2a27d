Option Strict On
Option Explicit On


Partial Public Class Aspx_1_Window_Orders_Info

    '''<summary>
    '''Lit_Path control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Lit_Path As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_Orders control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Lit_Orders As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_User control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Lit_User As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_Sumprice control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Lit_Sumprice As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_Actualprice control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Lit_Actualprice As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_Dateandtime control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Lit_Dateandtime As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_Pay control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Lit_Pay As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_IsPay control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Lit_IsPay As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_IsSend control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Lit_IsSend As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_Paytime control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Lit_Paytime As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_Sendtime control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Lit_Sendtime As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_Receivedtime control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Lit_Receivedtime As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_Arrivaltime control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Lit_Arrivaltime As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_name control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Lit_name As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_tel control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Lit_tel As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_address control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Lit_address As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_zip control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Lit_zip As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_Message control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Lit_Message As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Lit_Pro_Info control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Lit_Pro_Info As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''form1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
