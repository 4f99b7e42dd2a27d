<%@ Page Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_Get_List" %>
<%@ Register Src="~/PublicAscx/Header.ascx" TagName="Header" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/Menu.ascx" TagName="Menu" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/Login.ascx" TagName="Login" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/pageend.ascx" TagName="PageEnd" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/Orders.ascx" TagName="Orders" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/Footer.ascx" TagName="Footer" TagPrefix="uc1" %>
<!DOCTYPE html>
<html>
<uc1:Header ID="Header1" runat="server" Title="商品管理" IsGet="1" IsCache="0" />
<body>
<form id="form1" runat="server">
<div class="wrap">
<div class="top">
	<a href="<%= ShopPath %>"><img id="img_logo" src="<%= ImgPath %>img/logo.jpg" alt="" /></a>
	<a href="javascript:showWin('url','/window/edit_logo.aspx',{},600);"><img src="<%= ImgPath %>img/b01.gif" title="编辑标志" /></a>
	<uc1:Login ID="Login1" runat="server" />
</div>
<uc1:Menu ID="Menu1" runat="server" />
<div class="banner">
	<img src="<%= ImgPath %>img/flash01.jpg" alt="" />
	<a href="javascript:showWin('url','/window/edit_banner.aspx',{},600);"><img src="<%= ImgPath %>img/b01.gif" title="编辑横幅" /></a>
</div>
<div class="left">
	<div class="box01 mb10">
		<div class="title01"><asp:Label ID="Lab_Title_Notice" runat="server" /> <a href="javascript:showWin('url','/window/edit_notice.aspx',{},600);"><img src="<%= ImgPath %>img/b01.gif" title="编辑公告" /></a></div>
		<div class="ll_area01"><asp:Label ID="Lab_Notice" runat="server" /></div>
	</div>
	<div class="box01 mb10 ll_area01">
		<input type="text" id="txt_category" runat="server" class="input01" size="12" />
		<select id="sel_sty"><option value="0">分类</option><option value="1">货架</option></select>
		<input type="button" class="button01" value="添加" onclick="add_category('<%= ShopPath %>ashx/add_category.ashx',0,'txt_category',$('#sel_sty').val())" />
	</div>
	<asp:Literal ID="Lit_Tree" runat="server" />
	<div class="box01 mb10">
		<div class="title01"><asp:Label ID="Lab_Title_Tips" runat="server" /> <a href="javascript:showWin('url','/window/edit_tips.aspx',{},600);"><img src="<%= ImgPath %>img/b01.gif" title="编辑提示" /></a></div>
		<div class="ll_area01"><asp:Label ID="Lab_Tips" runat="server" /></div>
	</div>
</div>
<div class="main">
	<div id="div_brand" class="box01 mb10">
		<div class="title01"><asp:Label ID="Lab_Brand" runat="server" /> <a href="javascript:showWin('url','/window/edit_brand.aspx',{},600);"><img src="<%= ImgPath %>img/b01.gif" title="编辑品牌" /></a></div>
		<table><asp:Literal ID="Lit_Brand" runat="server" /></table>
	</div>
	<div class="box01 mb10 ll_area01">
		<input type="text" id="txt_keys" class="input01" size="20" />
		<input type="button" class="button01" value="搜索" onclick="location.href='<%= ShopPath %>Get_List.aspx?Cid=<%= Cid %>&keys='+encodeURIComponent($('#txt_keys').val())" />
	</div>
	<asp:Literal ID="Lit_Main" runat="server" />
	<uc1:PageEnd ID="PageEnd1" runat="server" />
</div>
<div class="right">
	<uc1:Orders ID="Orders1" runat="server" />
</div>
<uc1:Footer ID="Footer1" runat="server" />
<div class="lay_right">
	<a href="javascript:showWin('url','/window/edit_fooder.aspx',{},600);"><img src="<%= ImgPath %>img/b01.gif" title="编辑页脚" /></a>
	<a href="javascript:showWin('url','/window/edit_icp.aspx',{},600);"><img src="<%= ImgPath %>img/b01.gif" title="编辑备案号" /></a>
</div>
</div>
</form>
<script type="text/javascript"><%= JSload() %></script>
</body>
</html>
