<%@ Control Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_PublicAscx_Menu" %>
<asp:PlaceHolder ID="Place_Admin" runat="server" Visible="false">
<div class="menu">
	<a href="<%= ShopPath %>Get.aspx">商城首页</a> |
	<a href="<%= ShopPath %>Get_Config.aspx">网站设置</a> |
	<a href="<%= ShopPath %>Get_template.aspx">模版</a> |
	<a href="<%= ShopPath %>Get_Other.aspx">信息页面</a> |
	<a href="<%= ShopPath %>Get_Message.aspx">留言</a> |
	<a href="<%= ShopPath %>Get_Orders_New.aspx?sty=0">订单</a> |
	<a href="<%= ShopPath %>Get_Pay.aspx">支付方式</a> |
	<a href="<%= ShopPath %>Get_Users.aspx">会员</a>
</div>
</asp:PlaceHolder>
<asp:PlaceHolder ID="Place_Users" runat="server" Visible="false">
<div class="menu">
	<a href="<%= ShopPath %>User_Orders.aspx?sty=0">我的订单</a> |
	<a href="<%= ShopPath %>User_Edit.aspx">个人资料</a> |
	<a href="<%= ShopPath %>User_Message.aspx">我的留言</a> |
	<a href="<%= ShopPath %>User_Pwd.aspx">修改密码</a>
</div>
</asp:PlaceHolder>
