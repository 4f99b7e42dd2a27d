<%@ Page Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_Get_Pay_Add" %>
<%@ Register Src="~/PublicAscx/Header.ascx" TagName="Header" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/Menu.ascx" TagName="Menu" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/Footer.ascx" TagName="Footer" TagPrefix="uc1" %>
<!DOCTYPE html>
<html>
<uc1:Header ID="Header1" runat="server" Title="支付方式" IsGet="1" />
<body>
<form id="form1" runat="server">
<uc1:Menu ID="Menu1" runat="server" />
<h3>支付方式</h3>
<table>
<tr><td>支付方式</td><td><asp:TextBox ID="Txt_Pay" runat="server" Columns="30" />
	<asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" ControlToValidate="Txt_Pay" ErrorMessage="请填写支付方式" Display="Dynamic" /></td></tr>
<tr><td>排序</td><td><asp:TextBox ID="Txt_Sort" runat="server" Columns="6" Text="0" />
	<asp:RegularExpressionValidator ID="RegularExpressionValidator1" runat="server" ControlToValidate="Txt_Sort" ValidationExpression="\d+" ErrorMessage="排序须是数字" Display="Dynamic" /></td></tr>
<tr><td></td><td><asp:Button ID="Button1" runat="server" Text="保存" CssClass="button01" /></td></tr>
</table>
<uc1:Footer ID="Footer1" runat="server" />
</form>
<script type="text/javascript"><%= JSload() %></script>
</body>
</html>
