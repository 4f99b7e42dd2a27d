<%@ Page Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_Window_Edit_Category_Son" %>
<%@ Register Src="~/PublicAscx/Header.ascx" TagName="Header" TagPrefix="uc1" %>
<!DOCTYPE html>
<html>
<uc1:Header ID="Header1" runat="server" Title="编辑货架" IsGet="1" IsCache="0" />
<body>
<form id="myForm" runat="server">
<div class="title01">编辑货架</div>
<table class="ll_area01">
<tr><td>名称</td><td><input type="text" id="txt_title" runat="server" class="input_15" style="width:258px" /></td></tr>
<tr><td>所属类别</td><td><select id="sel_fid" class="select231_19"><%= Option_Tree(0) %></select></td></tr>
<tr><td>每行商品</td><td><select id="sel_column"><option value="3">3</option><option value="5">5</option></select></td></tr>
<tr><td>已放商品</td><td><%= nums %> 件</td></tr>
<tr><td></td><td><input type="button" class="button01" value="保存" onclick="save_category('<%= ShopPath %>ashx/save_category.ashx',<%= cid %>,true)" /></td></tr>
</table>
</form>
<script type="text/javascript">$('#sel_column').val('<%= columnnum %>');</script>
</body>
</html>
