<%@ Page Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_Window_Edit_Icp" %>
<%@ Register Src="~/PublicAscx/Header.ascx" TagName="Header" TagPrefix="uc1" %>
<!DOCTYPE html>
<html>
<uc1:Header ID="Header1" runat="server" Title="ICP 备案号" IsGet="1" />
<body>
<form id="form1" runat="server">
<p>ICP 备案号：<input id="txt_icp" runat="server" type="text" class="input_15" /></p>
<p><input type="button" class="button01" value="保存" onclick="edit_icp('<%= ShopPath %>ashx/edit_icp.ashx')" /></p>
</form>
</body>
</html>
