<%@ Page Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_Product_List" %>
<%@ Register Src="~/PublicAscx/Header.ascx" TagName="Header" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/Login.ascx" TagName="Login" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/Orders.ascx" TagName="Orders" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/pageend.ascx" TagName="pageend" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/Footer.ascx" TagName="Footer" TagPrefix="uc1" %>
<!DOCTYPE html>
<html>
<uc1:Header ID="Header1" runat="server" />
<body>
<div class="wrap"><form action="<%= ShopPath %>Product_List.aspx" method="get">搜索 <input type="text" name="keys" size="20" /><input type="hidden" name="Cid" value="<%= Cid %>" /> <input type="submit" value="搜索" /></form></div>
<form id="form1" runat="server">
<div class="wrap">
	<div class="top"><uc1:Login ID="Login1" runat="server" /><asp:Literal ID="Lit_Logo" runat="server" /></div>
	<div><asp:Literal ID="Lit_Banner" runat="server" /></div>
	<div class="left">
		<div class="box01"><div class="title01"><asp:Literal ID="Lab_Title_Notice" runat="server" /></div><div class="ll_area01"><asp:Label ID="Lab_Notice" runat="server" /></div></div>
		<asp:Literal ID="Lit_Tree" runat="server" />
	</div>
	<div class="main">
		<div id="div_brand" class="box01" <%= DisBrand %>><div class="title01"><asp:Label ID="Lab_Brand" runat="server" /></div><table><asp:Literal ID="Lit_Brand" runat="server" /></table></div>
		<asp:Literal ID="Lit_Main" runat="server" />
		<uc1:pageend ID="PageEnd1" runat="server" />
	</div>
	<div class="right">
		<uc1:Orders ID="Orders1" runat="server" />
		<div class="box01"><div class="title01"><asp:Label ID="Lab_Title_Tips" runat="server" /></div><div class="ll_area01"><asp:Label ID="Lab_Tips" runat="server" /></div></div>
	</div>
	<uc1:Footer ID="Footer1" runat="server" Sty="0" />
</div>
</form>
</body>
</html>
