<%@ Control Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_PublicAscx_Orders" %>
<div id="div_orders" class="box01">
	<div class="title01">购物车</div>
	<div id="div_orders_list">
		<table width="100%"><asp:Literal ID="Lit_Main" runat="server" /></table>
		<div class="pl10 pt8">合计：<span class="money" id="span_sumprice"><asp:Literal ID="Lit_Sumprice" runat="server" /></span></div>
	</div>
	<div class="title01">支付方式</div>
	<table class="pl10"><asp:Literal ID="Lit_pay" runat="server" /></table>
	<div class="title01">收货信息</div>
	<div class="pl10 pt8">
		姓名 <input type="text" id="orders_name" size="14" value="<%= Server.HtmlEncode(_orders_name) %>" /><br />
		电话 <input type="text" id="orders_tel" size="14" value="<%= Server.HtmlEncode(_orders_tel) %>" /><br />
		地址 <input type="text" id="orders_address" size="14" value="<%= Server.HtmlEncode(_orders_address) %>" /><br />
		邮编 <input type="text" id="orders_zip" size="14" value="<%= Server.HtmlEncode(_orders_zip) %>" /><br />
		留言 <textarea id="orders_message" rows="2" cols="14"></textarea><br />
		<input type="button" class="button01" value="提交订单" onclick="add_orders('<%= ShopPath %>ashx/add_orders.ashx','<%= ShopPath %>')" />
	</div>
</div>
