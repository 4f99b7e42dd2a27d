<%@ Page Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_Window_Edit_Category_List" %>
<%@ Register Src="~/PublicAscx/Header.ascx" TagName="Header" TagPrefix="uc1" %>
<%@ Register Assembly="FredCK.FCKeditorV2" Namespace="FredCK.FCKeditorV2" TagPrefix="FCKeditorV2" %>
<!DOCTYPE html>
<html>
<uc1:Header ID="Header1" runat="server" Title="编辑分类" IsGet="1" IsCache="0" />
<body>
<form id="myForm" runat="server">
<div <%= _c_style %>>
	<div class="title01">编辑分类</div>
	<table class="ll_area01">
	<tr><td>名称</td><td><input type="text" id="txt_title" runat="server" class="input_15" style="width:258px" /></td></tr>
	<tr><td>每行商品</td><td><select id="sel_column"><option value="3">3</option><option value="5">5</option></select></td></tr>
	<tr><td>商品</td><td><%= nums %> 件</td></tr>
	<tr><td></td><td><input type="button" class="button01" value="保存" onclick="save_category('<%= ShopPath %>ashx/save_category.ashx',<%= cid %>,false)" /></td></tr>
	</table>
	<div style="display:none;"><FCKeditorV2:FCKeditor ID="txt_message" runat="server" /></div>
</div>
<div <%= _p_style %>>
	<div class="title01">添加商品</div>
	<p class="ll_area01">
		<select id="sel_cid" class="select231_19"><%= Option_Tree(cid) %></select>
		<input type="button" class="button01" value="添加商品" onclick="location.href='<%= ShopPath %>window/edit_product.aspx?cid='+$('#sel_cid').val()" />
	</p>
</div>
</form>
<script type="text/javascript">$('#sel_column').val('<%= columnnum %>');</script>
</body>
</html>
