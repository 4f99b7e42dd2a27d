<%@ Page Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_Window_Edit_Category" %>
<%@ Register Src="~/PublicAscx/Header.ascx" TagName="Header" TagPrefix="uc1" %>
<!DOCTYPE html>
<html>
<uc1:Header ID="Header1" runat="server" Title="编辑分类" IsGet="1" IsCache="0" />
<body>
<form id="form1" runat="server">
<div class="title01">分类名称</div>
<p class="ll_area01">
	<input type="text" id="txt_title" runat="server" class="input_15" style="width:258px" />
	<input type="button" class="button01" value="修改" onclick="edit_category('<%= ShopPath %>ashx/edit_category.ashx','txt_title',<%= cid %>)" />
</p>
<div class="title01">下级分类</div>
<ul class="ll_area01" id="ul_category_son">
<asp:Literal ID="Lit_Main" runat="server" />
</ul>
<p class="ll_area01">
	<input type="text" id="txt_son" class="input_15" style="width:258px" />
	<input type="button" class="button01" value="添加" onclick="add_category('<%= ShopPath %>ashx/add_category.ashx',<%= cid %>,'txt_son',0)" />
</p>
</form>
</body>
</html>
