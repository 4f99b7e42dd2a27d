<%@ Page Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_User_Edit" %>
<%@ Register Src="~/PublicAscx/Header.ascx" TagName="Header" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/Menu.ascx" TagName="Menu" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/Footer.ascx" TagName="Footer" TagPrefix="uc1" %>
<!DOCTYPE html>
<html>
<uc1:Header ID="Header1" runat="server" Title="个人资料" />
<body>
<form id="form1" runat="server">
<uc1:Menu ID="Menu1" runat="server" />
<div class="main">
	<table class="form">
		<tr><td>用户名</td><td><asp:TextBox ID="Txt_UserName" runat="server" />
			<asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" ControlToValidate="Txt_UserName" ErrorMessage="请填写用户名" /></td></tr>
		<tr><td>昵称</td><td><asp:TextBox ID="Txt_NickName" runat="server" /></td></tr>
		<tr><td>性别</td><td><asp:DropDownList ID="Dro_Sex" runat="server">
			<asp:ListItem Value="男">男</asp:ListItem>
			<asp:ListItem Value="女">女</asp:ListItem>
			<asp:ListItem Value="未知">未知</asp:ListItem>
		</asp:DropDownList></td></tr>
		<tr><td>电子邮件</td><td><asp:TextBox ID="Txt_Email" runat="server" /></td></tr>
		<tr><td>出生日期</td><td><asp:TextBox ID="Txt_Bday" runat="server" /></td></tr>
		<tr><td>电话</td><td><asp:TextBox ID="Txt_Tel" runat="server" /></td></tr>
		<tr><td>地址</td><td><asp:TextBox ID="Txt_Address" runat="server" /></td></tr>
		<tr><td>邮编</td><td><asp:TextBox ID="Txt_Zip" runat="server" /></td></tr>
	</table>
	<asp:Button ID="Button1" runat="server" Text="提交" />
</div>
<uc1:Footer ID="Footer1" runat="server" Sty="0" />
</form>
<script type="text/javascript"><%= JSload() %></script>
</body>
</html>
