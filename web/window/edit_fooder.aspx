<%@ Page Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_Window_Edit_Fooder" %>
<%@ Register Src="~/PublicAscx/Header.ascx" TagName="Header" TagPrefix="uc1" %>
<!DOCTYPE html>
<html>
<uc1:Header ID="Header1" runat="server" Title="编辑页脚" IsGet="1" />
<body>
<form id="form1" runat="server">
<p><textarea id="txt_fooder" runat="server" rows="10" cols="50"></textarea></p>
<p><input type="button" class="button01" value="保存" onclick="edit_fooder('<%= ShopPath %>ashx/edit_fooder.ashx')" /></p>
</form>
</body>
</html>
