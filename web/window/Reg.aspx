<%@ Page Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_Window_Reg" %>
<%@ Register Src="~/PublicAscx/Header.ascx" TagName="Header" TagPrefix="uc1" %>
<!DOCTYPE html>
<html>
<uc1:Header ID="Header1" runat="server" Title="用户注册" />
<body>
<form id="myForm" runat="server">
<div class="box01">
	<div class="title01"><asp:Literal ID="Lit_Path" runat="server" />用户注册</div>
	<table class="ll_area01">
		<tr><td>用户名</td><td><input type="text" id="reg_name" /></td></tr>
		<tr><td>密码</td><td><input type="password" id="reg_pwd" /></td></tr>
		<tr><td>确认密码</td><td><input type="password" id="reg_pwd2" /></td></tr>
		<tr><td>昵称</td><td><input type="text" id="reg_nickname" /></td></tr>
		<tr><td>Email</td><td><input type="text" id="reg_email" /></td></tr>
		<tr><td>风格</td><td><select id="reg_style"><asp:Literal ID="Lit_Style" runat="server" /></select></td></tr>
		<tr><td></td><td><input type="button" class="button01" value="注册" onclick="user_reg('<%= ShopPath %>ashx/reg.ashx')" /></td></tr>
	</table>
</div>
</form>
</body>
</html>
