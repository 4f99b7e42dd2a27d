<%@ Page Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_Window_Users_Info" %>
<!DOCTYPE html>
<html>
<head>
	<meta http-equiv="Content-Type" content="text/html; charset=utf-8" />
	<title>会员资料</title>
	<link href="<%= ImgPath %>css01.css" rel="stylesheet" type="text/css" />
</head>
<body>
<form id="form1" runat="server">
<asp:Literal ID="Lit_Path" runat="server" />
<table>
<tr><td>用户名</td><td><asp:Literal ID="Lit_username" runat="server" /></td><td>昵称</td><td><asp:Literal ID="Lit_nickname" runat="server" /></td></tr>
<tr><td>性别</td><td><asp:Literal ID="Lit_sex" runat="server" /></td><td>权限</td><td><asp:Literal ID="Lit_adminid" runat="server" /></td></tr>
<tr><td>登录次数</td><td><asp:Literal ID="Lit_loginnums" runat="server" /></td><td>订单数</td><td><asp:Literal ID="Lit_ordersnums" runat="server" /></td></tr>
<tr><td>注册 IP</td><td><asp:Literal ID="Lit_regip" runat="server" /></td><td>最后 IP</td><td><asp:Literal ID="Lit_lastip" runat="server" /></td></tr>
<tr><td>最后访问</td><td><asp:Literal ID="Lit_lastvisit" runat="server" /></td><td>生日</td><td><asp:Literal ID="Lit_bday" runat="server" /></td></tr>
<tr><td>Email</td><td><asp:Literal ID="Lit_email" runat="server" /></td><td>电话</td><td><asp:Literal ID="Lit_tel" runat="server" /></td></tr>
<tr><td>地址</td><td><asp:Literal ID="Lit_address" runat="server" /></td><td>邮编</td><td><asp:Literal ID="Lit_zip" runat="server" /></td></tr>
</table>
</form>
</body>
</html>
