<%@ Page Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_User_Orders_New" %>
<%@ Register Src="~/PublicAscx/Header.ascx" TagName="Header" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/Menu.ascx" TagName="Menu" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/Footer.ascx" TagName="Footer" TagPrefix="uc1" %>
<!DOCTYPE html>
<html>
<uc1:Header ID="Header1" runat="server" Title="我的订单" />
<body>
<form id="form1" runat="server">
<uc1:Menu ID="Menu1" runat="server" />
<div class="main">
	<table class="form" width="100%">
		<tr><td>订单号</td><td><asp:Literal ID="Lit_Orders" runat="server" /></td></tr>
		<tr><td>用户</td><td><asp:Literal ID="Lit_User" runat="server" /></td></tr>
		<tr><td>总价</td><td><asp:Literal ID="Lit_Sumprice" runat="server" /></td></tr>
		<tr><td>实际价格</td><td><asp:Literal ID="Lit_Cu" runat="server" /> <asp:TextBox ID="Txt_Actualprice" runat="server" /></td></tr>
		<tr><td>下单时间</td><td><asp:Literal ID="Lit_Dateandtime" runat="server" /></td></tr>
		<tr><td>支付方式</td><td><asp:Literal ID="Lit_Pay" runat="server" /></td></tr>
		<tr><td>付款</td><td><asp:DropDownList ID="Dro_IsPay" runat="server">
			<asp:ListItem Value="0">未付款</asp:ListItem>
			<asp:ListItem Value="1">已付款</asp:ListItem>
			<asp:ListItem Value="2">已到账</asp:ListItem>
		</asp:DropDownList></td></tr>
		<tr><td>发货</td><td><asp:DropDownList ID="Dro_IsSend" runat="server">
			<asp:ListItem Value="0">未发货</asp:ListItem>
			<asp:ListItem Value="1">已发货</asp:ListItem>
			<asp:ListItem Value="2">已到货</asp:ListItem>
		</asp:DropDownList></td></tr>
		<tr><td>付款时间</td><td><asp:Literal ID="Lit_Paytime" runat="server" /></td></tr>
		<tr><td>发货时间</td><td><asp:Literal ID="Lit_Sendtime" runat="server" /></td></tr>
		<tr><td>到账时间</td><td><asp:Literal ID="Lit_Receivedtime" runat="server" /></td></tr>
		<tr><td>到货时间</td><td><asp:Literal ID="Lit_Arrivaltime" runat="server" /></td></tr>
		<tr><td>收货人</td><td><asp:TextBox ID="Txt_name" runat="server" /></td></tr>
		<tr><td>电话</td><td><asp:TextBox ID="Txt_tel" runat="server" /></td></tr>
		<tr><td>地址</td><td><asp:TextBox ID="Txt_address" runat="server" /></td></tr>
		<tr><td>邮编</td><td><asp:TextBox ID="Txt_zip" runat="server" /></td></tr>
		<tr><td>留言</td><td><asp:Literal ID="Lit_Message" runat="server" /></td></tr>
	</table>
	<table class="list" width="100%">
		<tr><th>商品</th><th>编号</th><th>数量</th><th>单价</th></tr>
		<asp:Literal ID="Lit_Pro_Info" runat="server" />
	</table>
	<asp:Button ID="Button1" runat="server" Text="提交" /> <a href="javascript:history.go(-1);">返回</a>
</div>
<uc1:Footer ID="Footer1" runat="server" Sty="0" />
</form>
<script type="text/javascript"><%= JSload() %></script>
</body>
</html>
