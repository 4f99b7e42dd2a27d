<%@ Page Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_Window_Edit_Logo" %>
<%@ Register Src="~/PublicAscx/Header.ascx" TagName="Header" TagPrefix="uc1" %>
<!DOCTYPE html>
<html>
<uc1:Header ID="Header1" runat="server" Title="更换 Logo" IsGet="1" />
<body>
<form id="form1" runat="server">
<p><img id="img_logo" src="<%= ImgPath %>img/logo.jpg" alt="Logo" /></p>
<p><input id="fileToUpload" name="fileToUpload" type="file" size="45" class="input315_19" />
<input type="button" class="button01" value="上传" onclick="edit_style_img('<%= ShopPath %>ashx/edit_logo.ashx','img_logo')" /></p>
</form>
</body>
</html>
