<%@ Page Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_Window_Edit_Notice" %>
<%@ Register Src="~/PublicAscx/Header.ascx" TagName="Header" TagPrefix="uc1" %>
<!DOCTYPE html>
<html>
<uc1:Header ID="Header1" runat="server" Title="编辑公告" IsGet="1" />
<body>
<form id="form1" runat="server">
<p>标题：<input id="txt_title" runat="server" type="text" class="input_15" /></p>
<p><textarea id="txt_notice" runat="server" rows="10" cols="50"></textarea></p>
<p><input type="button" class="button01" value="保存" onclick="edit_notice('<%= ShopPath %>ashx/edit_notice.ashx')" /></p>
</form>
</body>
</html>
