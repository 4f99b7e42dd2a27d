<%@ Page Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_Error" %>
<!DOCTYPE html>
<html>
<head>
	<meta http-equiv="Content-Type" content="text/html; charset=utf-8" />
	<title>MelriTec</title>
</head>
<body>
	<div style="margin:80px auto;width:500px;text-align:center;"><%= Error_Str %></div>
</body>
</html>
