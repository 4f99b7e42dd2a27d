<%@ Page Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_Get_Orders" %>
<%@ Register Src="~/PublicAscx/Orders.ascx" TagName="Orders" TagPrefix="uc1" %>
<!DOCTYPE html>
<html>
<head>
	<meta http-equiv="Content-Type" content="text/html; charset=utf-8" />
	<title>购物车</title>
	<script type="text/javascript" src="/js/jquery.min.js"></script>
	<script type="text/javascript" src="/js/shop.js"></script>
</head>
<body>
<form id="form1" runat="server">
	<uc1:Orders ID="Orders1" runat="server" />
</form>
</body>
</html>
