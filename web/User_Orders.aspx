<%@ Page Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_User_Orders" %>
<%@ Register Src="~/PublicAscx/Header.ascx" TagName="Header" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/Menu.ascx" TagName="Menu" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/pageend.ascx" TagName="pageend" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/Footer.ascx" TagName="Footer" TagPrefix="uc1" %>
<!DOCTYPE html>
<html>
<uc1:Header ID="Header1" runat="server" Title="我的订单" />
<body>
<form id="form1" runat="server">
<uc1:Menu ID="Menu1" runat="server" />
<div class="main">
	<div class="sty_list">
		<a href="User_Orders.aspx?sty=0">到货未确认</a> |
		<a href="User_Orders.aspx?sty=1">待付款</a> |
		<a href="User_Orders.aspx?sty=2">待发货</a> |
		<a href="User_Orders.aspx?sty=3">已完成</a> |
		<a href="User_Orders.aspx?sty=4">所有订单</a> |
		<a href="User_Orders.aspx?sty=5">作废订单</a>
	</div>
	<h3><asp:Literal ID="Lit_title" runat="server" /></h3>
	<table class="list" width="100%">
		<tr><th>订单号</th><th>时间</th><th>用户</th><th>总价</th><th>实际价格</th><th>付款</th><th>发货</th><th colspan="5">操作</th></tr>
		<asp:Repeater ID="Repeater1" runat="server"><ItemTemplate><asp:Literal ID="myItem" runat="server" /></ItemTemplate></asp:Repeater>
		<asp:Literal ID="noinfo" runat="server" />
	</table>
	<uc1:pageend ID="PageEnd1" runat="server" />
</div>
<uc1:Footer ID="Footer1" runat="server" Sty="0" />
</form>
<script type="text/javascript"><%= JSload() %></script>
</body>
</html>
