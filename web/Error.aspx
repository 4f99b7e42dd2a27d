<%@ Page Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_Error" %>
<%@ Register Src="~/PublicAscx/Login.ascx" TagName="Login" TagPrefix="uc1" %>
<!DOCTYPE html>
<html>
<head>
	<meta http-equiv="Content-Type" content="text/html; charset=utf-8" />
	<title>MelriTec</title>
	<script type="text/javascript" src="/js/jquery.min.js"></script>
	<script type="text/javascript" src="/js/shop.js"></script>
</head>
<body>
	<div style="margin:80px auto;width:500px;text-align:center;"><%= Error_Str %><uc1:Login ID="Login1" runat="server" /></div>
</body>
</html>
