<%@ Page Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_Window_Edit_Product" %>
<%@ Register Src="~/PublicAscx/Header.ascx" TagName="Header" TagPrefix="uc1" %>
<%@ Register Assembly="FredCK.FCKeditorV2" Namespace="FredCK.FCKeditorV2" TagPrefix="FCKeditorV2" %>
<!DOCTYPE html>
<html>
<uc1:Header ID="Header1" runat="server" Title="编辑商品" IsGet="1" IsCache="0" />
<body>
<form id="myForm" runat="server">
<div class="title01"><asp:Literal ID="Lit_Path" runat="server" /> <asp:Literal ID="Lit_Name" runat="server" /></div>
<table class="ll_area01">
<tr><td>名称</td><td><input type="text" id="txt_name" runat="server" class="input_15" style="width:300px" /></td></tr>
<tr><td>价格</td><td><input type="text" id="txt_price" runat="server" class="input_15" size="8" /> 市场价 <input type="text" id="txt_zprice" runat="server" class="input_15" size="8" /></td></tr>
<tr><td>品牌</td><td><input type="text" id="txt_brand" runat="server" class="input_15" size="20" /> 编号 <input type="text" id="txt_prono" runat="server" class="input_15" size="12" /></td></tr>
<tr><td><input type="text" id="txt1" runat="server" class="input_15" size="8" /></td><td><input type="text" id="txt1_value" runat="server" class="input_15" style="width:300px" /></td></tr>
<tr><td><input type="text" id="txt2" runat="server" class="input_15" size="8" /></td><td><input type="text" id="txt2_value" runat="server" class="input_15" style="width:300px" /></td></tr>
<tr><td><input type="text" id="txt3" runat="server" class="input_15" size="8" /></td><td><input type="text" id="txt3_value" runat="server" class="input_15" style="width:300px" /></td></tr>
</table>
<div class="title01">所属类别 <a href="javascript:" onclick="add_sel()">增加</a></div>
<table class="ll_area01" id="table_sel"><asp:Literal ID="Lit_Sel" runat="server" /></table>
<table style="display:none;"><tbody id="tbody_sel"><tr><td width="1"></td><td><select class="select231_19"><%= Option_Tree(cid) %></select><br /></td></tr></tbody></table>
<div class="title01">商品介绍</div>
<FCKeditorV2:FCKeditor ID="txt_message" runat="server" Height="240px" />
<p><input type="button" class="button01" value="保存" onclick="edit_product('<%= ShopPath %>ashx/edit_product.ashx',<%= proid %>,<%= cid %>)" /></p>
<div class="title01">商品图片</div>
<p class="ll_area01">
	<input type="file" id="upfile" name="upfile" />
	<input type="button" class="button01" value="上传" onclick="upload_img('<%= ShopPath %>ashx/upload_img.ashx',<%= proid %>,<%= cid %>)" />
</p>
<div <%= style_img %>>
	<div style="width:250px;"><asp:Label ID="Lit_Img" runat="server" /></div>
	<ul class="list01"><asp:Literal ID="Lit_Main" runat="server" /></ul>
</div>
</form>
<script type="text/javascript">$(document).ready(function () { if ($('#table_sel select').length == 0) add_sel(); });</script>
</body>
</html>
