<%@ Page Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_Get_Other" %>
<%@ Register Src="~/PublicAscx/Header.ascx" TagName="Header" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/Menu.ascx" TagName="Menu" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/Footer.ascx" TagName="Footer" TagPrefix="uc1" %>
<!DOCTYPE html>
<html>
<uc1:Header ID="Header1" runat="server" Title="信息页面" IsGet="1" />
<body>
<form id="form1" runat="server">
<uc1:Menu ID="Menu1" runat="server" />
<table width="100%">
<tr>
	<td valign="top" width="240">
		<table><asp:Literal ID="Lit_Tree" runat="server" /></table>
		<p><input type="text" id="txt_other" class="input01" size="16" /> <input type="button" class="button01" value="添加页面" onclick="add_other('<%= ShopPath %>ashx/add_other.ashx')" /></p>
		<p><a href="javascript:" onclick="showWin('url','<%= ShopPath %>window/edit_other.aspx',{},500)">栏目管理</a></p>
	</td>
	<td valign="top">
		<h3><asp:Literal ID="Lit_title" runat="server" /></h3>
		<div><asp:Literal ID="Lit_Content" runat="server" /></div>
	</td>
</tr>
</table>
<uc1:Footer ID="Footer1" runat="server" />
</form>
<script type="text/javascript"><%= JSload() %></script>
</body>
</html>
