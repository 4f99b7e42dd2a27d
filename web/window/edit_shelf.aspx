<%@ Page Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_Window_Edit_Shelf" %>
<%@ Register Src="~/PublicAscx/Header.ascx" TagName="Header" TagPrefix="uc1" %>
<!DOCTYPE html>
<html>
<uc1:Header ID="Header1" runat="server" Title="编辑货架商品" IsGet="1" IsCache="0" />
<body>
<form id="myForm" runat="server">
<div class="title01">货架：<asp:Literal ID="Lit_Path" runat="server" /></div>
<input type="hidden" id="shelf_cid" value="<%= cid %>" />
<input type="hidden" id="shelf_proid" value="<%= proid %>" />
<p class="ll_area01">先选择分类，再点选要放在这一位的商品：</p>
<table class="ll_area01"><asp:Literal ID="Lit_Sel" runat="server" /></table>
<ul class="ll_area01" id="ul_choose_pro"></ul>
</form>
</body>
</html>
