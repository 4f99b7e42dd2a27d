<%@ Page Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_Window_Edit_Brand" %>
<%@ Register Src="~/PublicAscx/Header.ascx" TagName="Header" TagPrefix="uc1" %>
<!DOCTYPE html>
<html>
<uc1:Header ID="Header1" runat="server" Title="编辑品牌" IsGet="1" />
<body>
<form id="form1" runat="server">
<p>标题：<input id="txt_title" runat="server" type="text" class="input_15" />
<input type="button" class="button01" value="保存" onclick="edit_brand('<%= ShopPath %>ashx/edit_brand.ashx')" /></p>
<asp:Label ID="Lab_img" runat="server" />
<p>新增品牌：<input id="fileToUpload_0" type="file" size="45" name="fileToUpload_0" class="input315_19" /><br />
链接：<input id="txt_url_0" name="txt_url_0" type="text" value="http://" class="input_15" style="width:315px;" />
<input id="button_0" type="button" class="button01" value="添加" onclick="return ajaxFileUpload(0);" /></p>
</form>
</body>
</html>
