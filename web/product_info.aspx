<%@ Page Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_Product_Info" %>
<%@ Register Src="~/PublicAscx/Header.ascx" TagName="Header" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/Login.ascx" TagName="Login" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/Orders.ascx" TagName="Orders" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/Footer.ascx" TagName="Footer" TagPrefix="uc1" %>
<!DOCTYPE html>
<html>
<uc1:Header ID="Header1" runat="server" />
<body>
<div class="wrap"><form action="<%= ShopPath %>Product_List.aspx" method="get">搜索 <input type="text" name="keys" size="20" /> <input type="submit" value="搜索" /></form></div>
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
						<a href="javascript:" onclick="add_ordersinfo('<%= ShopPath %>ashx/add_ordersinfo.ashx',<%= Proid %>,'<%= ShopPath %>')">购买</a> |
						<a href="javascript:" onclick="showWin('url','<%= ShopPath %>window/Message.aspx',{cid:<%= Cid %>,proid:<%= Proid %>},500,400)">留言</a> |
						<asp:Literal ID="Lit_Fav" runat="server" />
					</td>
				</tr></table>
				<div class="title01">所属分类</div>
				<table><asp:Literal ID="Lit_Category" runat="server" /></table>
				<div class="title01"><asp:Literal ID="Lit_Name" runat="server" /></div>
				<div><asp:Literal ID="Lit_Message" runat="server" /></div>
			</div>
		</div>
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
