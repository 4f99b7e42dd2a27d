<%@ Page Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_User_Pwd" %>
<%@ Register Src="~/PublicAscx/Header.ascx" TagName="Header" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/Menu.ascx" TagName="Menu" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/Footer.ascx" TagName="Footer" TagPrefix="uc1" %>
<!DOCTYPE html>
<html>
<uc1:Header ID="Header1" runat="server" Title="修改密码" />
<body>
<form id="form1" runat="server">
<uc1:Menu ID="Menu1" runat="server" />
<div class="main">
	<table class="form">
		<tr><td>用户名</td><td><asp:TextBox ID="Txt_UserName" runat="server" ReadOnly="true" />
			<asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" ControlToValidate="Txt_UserName" ErrorMessage="*" /></td></tr>
		<tr><td>原密码</td><td><asp:TextBox ID="Txt_Pwd0" runat="server" TextMode="Password" />
			<asp:RequiredFieldValidator ID="RequiredFieldValidator2" runat="server" ControlToValidate="Txt_Pwd0" ErrorMessage="请填写原密码" /></td></tr>
		<tr><td>新密码</td><td><asp:TextBox ID="Txt_Pwd1" runat="server" TextMode="Password" />
			<asp:RequiredFieldValidator ID="RequiredFieldValidator3" runat="server" ControlToValidate="Txt_Pwd1" ErrorMessage="请填写新密码" /></td></tr>
		<tr><td>确认新密码</td><td><asp:TextBox ID="Txt_Pwd2" runat="server" TextMode="Password" />
			<asp:RequiredFieldValidator ID="RequiredFieldValidator4" runat="server" ControlToValidate="Txt_Pwd2" ErrorMessage="请再次填写新密码" /></td></tr>
	</table>
	<asp:Button ID="Button1" runat="server" Text="提交" />
</div>
<uc1:Footer ID="Footer1" runat="server" Sty="0" />
</form>
<script type="text/javascript"><%= JSload() %></script>
</body>
</html>
