<%@ Page Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_Get_Config" %>
<%@ Register Src="~/PublicAscx/Header.ascx" TagName="Header" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/Menu.ascx" TagName="Menu" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/Footer.ascx" TagName="Footer" TagPrefix="uc1" %>
<!DOCTYPE html>
<html>
<uc1:Header ID="Header1" runat="server" Title="网站设置" IsGet="1" IsCache="0" />
<body>
<form id="form1" runat="server">
<div class="wrap">
<uc1:Menu ID="Menu1" runat="server" />
<table class="box01">
	<tr><td>网站名称：</td><td><input id="txt_sitename" runat="server" type="text" class="input_15" /></td></tr>
	<tr><td>网址：</td><td><input id="txt_url" runat="server" type="text" class="input_15" /></td></tr>
	<tr><td>货币符号：</td><td><select id="sel_currency" runat="server"><option value="￥">￥ 人民币</option><option value="$">$ 美元</option><option value="€">€ 欧元</option></select></td></tr>
	<tr><td>关键字：</td><td><input id="txt_keywords" runat="server" type="text" class="input_15" /></td></tr>
	<tr><td>版权：</td><td><input id="txt_copyright" runat="server" type="text" class="input_15" /></td></tr>
	<tr><td>标题：</td><td><input id="txt_title" runat="server" type="text" class="input_15" /></td></tr>
	<tr><td>描述：</td><td><input id="txt_description" runat="server" type="text" class="input_15" /></td></tr>
	<tr><td>网站状态：</td><td><asp:RadioButtonList ID="Rad_IsClose" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow"><asp:ListItem Value="0">开放</asp:ListItem><asp:ListItem Value="1">关闭</asp:ListItem></asp:RadioButtonList></td></tr>
	<tr><td>关闭说明：</td><td><textarea id="area_closetips" runat="server" rows="5" cols="50"></textarea></td></tr>
	<tr><td></td><td><input type="button" class="button01" value="保存" onclick="edit_config('<%= ShopPath %>ashx/edit_config.ashx')" /></td></tr>
</table>
<uc1:Footer ID="Footer1" runat="server" />
</div>
</form>
<script type="text/javascript"><%= JSload() %></script>
</body>
</html>
