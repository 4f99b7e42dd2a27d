<%@ Page Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_Get_Product" %>
<%@ Register Src="~/PublicAscx/pageend.ascx" TagName="PageEnd" TagPrefix="uc1" %>
<!DOCTYPE html>
<html>
<head>
	<meta http-equiv="Content-Type" content="text/html; charset=utf-8" />
	<title>商品列表</title>
	<link href="<%= ImgPath %>css01.css" rel="stylesheet" type="text/css" />
	<script type="text/javascript" src="/js/jquery.min.js"></script>
	<script type="text/javascript" src="/js/shop.js"></script>
</head>
<body>
<form id="form1" runat="server">
<div class="wrap">
	<asp:Literal ID="Lit_Main" runat="server" />
	<uc1:PageEnd ID="PageEnd1" runat="server" />
</div>
</form>
</body>
</html>
