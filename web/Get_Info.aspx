<%@ Page Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_Get_Info" %>
<!DOCTYPE html>
<html>
<head>
	<meta http-equiv="Content-Type" content="text/html; charset=utf-8" />
	<title>商品</title>
	<script type="text/javascript" src="/js/jquery.min.js"></script>
	<script type="text/javascript" src="/js/shop.js"></script>
</head>
<body>
<form id="form1" runat="server">
<div class="lr_box01">
	<div class="title01"><asp:Literal ID="Lit_Path" runat="server" /></div>
	<div class="lr_text01">
		<table width="100%"><tr>
			<td width="50%" valign="top"><asp:Label ID="Lit_Img" runat="server" /><ul class="thumbs"><asp:Literal ID="Lit_Main" runat="server" /></ul></td>
			<td valign="top">
				<b><asp:Literal ID="Lit_Name1" runat="server" /></b><br />
				价格：<span class="money"><asp:Literal ID="Lit_price" runat="server" /></span> 市场价：<asp:Literal ID="Lit_zprice" runat="server" /><br />
				品牌：<asp:Literal ID="Lit_ProBrand" runat="server" /><br />
				编号：<asp:Literal ID="Lit_No" runat="server" /><br />
				浏览：<asp:Literal ID="Lit_Hits" runat="server" /><br />
				<table><asp:Literal ID="Lit_Additional" runat="server" /></table>
				<asp:Literal ID="Lit_Fav" runat="server" />
			</td>
		</tr></table>
		<div class="title01">所属分类</div>
		<table><asp:Literal ID="Lit_Category" runat="server" /></table>
		<div class="title01"><asp:Literal ID="Lit_Name" runat="server" /></div>
		<div><asp:Literal ID="Lit_Message" runat="server" /></div>
	</div>
</div>
</form>
</body>
</html>
