<%@ Page Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_Window_Message" %>
<%@ Register Src="~/PublicAscx/Header.ascx" TagName="Header" TagPrefix="uc1" %>
<!DOCTYPE html>
<html>
<uc1:Header ID="Header1" runat="server" Title="留言" />
<body>
<form id="myForm" runat="server">
<div class="box01">
	<div class="title01">留言：<asp:Literal ID="Lit_Pro" runat="server" /></div>
	<table class="ll_area01">
		<tr><td>昵称</td><td><input type="text" id="msg_nickname" value="<%= Server.HtmlEncode(_name) %>" /></td></tr>
		<tr><td>标题</td><td><input type="text" id="msg_title" size="40" /></td></tr>
		<tr><td>内容</td><td><textarea id="msg_content" rows="6" cols="40"></textarea></td></tr>
		<tr><td></td><td><input type="button" class="button01" value="提交" onclick="add_message('<%= ShopPath %>ashx/add_message.ashx',<%= cid %>,<%= proid %>)" /></td></tr>
	</table>
</div>
</form>
</body>
</html>
