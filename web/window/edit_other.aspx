<%@ Page Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_Window_Edit_Other" %>
<%@ Register Src="~/PublicAscx/Header.ascx" TagName="Header" TagPrefix="uc1" %>
<!DOCTYPE html>
<html>
<uc1:Header ID="Header1" runat="server" Title="栏目管理" IsGet="1" />
<body>
<form id="form1" runat="server">
<ul><asp:Literal ID="Lit_Main" runat="server" /></ul>
</form>
</body>
</html>
