<%@ Control Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.PublicAscx_Header" %>
<head id="Head1" runat="server">
	<meta http-equiv="Content-Type" content="text/html; charset=utf-8" />
	<script type="text/javascript" src="/js/jquery.min.js"></script>
	<script type="text/javascript" src="/js/shop.js"></script>
</head>
