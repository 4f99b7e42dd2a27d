<%@ Page Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_Get_Orders_New" %>
<%@ Register Src="~/PublicAscx/Header.ascx" TagName="Header" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/Menu.ascx" TagName="Menu" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/pageend.ascx" TagName="pageend" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/Footer.ascx" TagName="Footer" TagPrefix="uc1" %>
<!DOCTYPE html>
<html>
<uc1:Header ID="Header1" runat="server" Title="订单管理" IsGet="1" />
<body>
<form id="form1" runat="server">
<uc1:Menu ID="Menu1" runat="server" />
<p>
	<a href="Get_Orders_New.aspx?sty=0">待处理订单</a> |
	<a href="Get_Orders_New.aspx?sty=1">待付款订单</a> |
	<a href="Get_Orders_New.aspx?sty=2">待发货订单</a> |
	<a href="Get_Orders_New.aspx?sty=3">已完成订单</a> |
	<a href="Get_Orders_New.aspx?sty=4">所有订单</a> |
	<a href="Get_Orders_New.aspx?sty=5">作废订单</a>
</p>
<h3><asp:Literal ID="Lit_title" runat="server" /></h3>
<table width="100%">
<tr><th>订单号</th><th>时间</th><th>用户</th><th>总价</th><th>实付</th><th>付款</th><th>发货</th><th colspan="5">操作</th></tr>
<asp:Repeater ID="Repeater1" runat="server"><ItemTemplate><asp:Literal ID="myItem" runat="server" /></ItemTemplate></asp:Repeater>
<asp:Literal ID="noinfo" runat="server" />
</table>
<uc1:pageend ID="PageEnd1" runat="server" />
<uc1:Footer ID="Footer1" runat="server" />
</form>
<script type="text/javascript"><%= JSload() %></script>
</body>
</html>
