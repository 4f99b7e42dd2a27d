<%@ Page Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_Window_Orders_Info" %>
<!DOCTYPE html>
<html>
<head>
	<meta http-equiv="Content-Type" content="text/html; charset=utf-8" />
	<title>订单详情</title>
	<link href="<%= ImgPath %>css01.css" rel="stylesheet" type="text/css" />
</head>
<body>
<form id="form1" runat="server">
<asp:Literal ID="Lit_Path" runat="server" />
<table>
<tr><td>订单号</td><td><asp:Literal ID="Lit_Orders" runat="server" /></td><td>用户</td><td><asp:Literal ID="Lit_User" runat="server" /></td></tr>
<tr><td>总价</td><td><asp:Literal ID="Lit_Sumprice" runat="server" /></td><td>实付</td><td><asp:Literal ID="Lit_Actualprice" runat="server" /></td></tr>
<tr><td>下单时间</td><td><asp:Literal ID="Lit_Dateandtime" runat="server" /></td><td>支付方式</td><td><asp:Literal ID="Lit_Pay" runat="server" /></td></tr>
<tr><td>付款</td><td><asp:Literal ID="Lit_IsPay" runat="server" /></td><td>发货</td><td><asp:Literal ID="Lit_IsSend" runat="server" /></td></tr>
<tr><td>付款时间</td><td><asp:Literal ID="Lit_Paytime" runat="server" /></td><td>发货时间</td><td><asp:Literal ID="Lit_Sendtime" runat="server" /></td></tr>
<tr><td>到账时间</td><td><asp:Literal ID="Lit_Receivedtime" runat="server" /></td><td>到货时间</td><td><asp:Literal ID="Lit_Arrivaltime" runat="server" /></td></tr>
<tr><td>收货人</td><td><asp:Literal ID="Lit_name" runat="server" /></td><td>电话</td><td><asp:Literal ID="Lit_tel" runat="server" /></td></tr>
<tr><td>地址</td><td><asp:Literal ID="Lit_address" runat="server" /></td><td>邮编</td><td><asp:Literal ID="Lit_zip" runat="server" /></td></tr>
<tr><td>留言</td><td colspan="3"><asp:Literal ID="Lit_Message" runat="server" /></td></tr>
</table>
<table>
<tr><th>商品</th><th>编号</th><th>数量</th><th>单价</th></tr>
<asp:Literal ID="Lit_Pro_Info" runat="server" />
</table>
</form>
</body>
</html>
