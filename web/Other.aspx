<%@ Page Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_Other" %>
<%@ Register Src="~/PublicAscx/Header.ascx" TagName="Header" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/Footer.ascx" TagName="Footer" TagPrefix="uc1" %>
<!DOCTYPE html>
<html>
<uc1:Header ID="Header1" runat="server" />
<body>
<form id="form1" runat="server">
<div class="wrap">
	<div class="top"><a href="<%= ShopPath %>">首页</a></div>
	<div class="left">
		<div class="box01"><table><asp:Literal ID="Lit_Tree" runat="server" /></table></div>
	</div>
	<div class="main">
		<div class="lr_box01">
			<div class="title01"><asp:Literal ID="Lit_title" runat="server" /></div>
			<div class="lr_text01"><asp:Literal ID="Lit_Content" runat="server" /></div>
		</div>
	</div>
	<uc1:Footer ID="Footer1" runat="server" Sty="0" />
</div>
</form>
</body>
</html>
