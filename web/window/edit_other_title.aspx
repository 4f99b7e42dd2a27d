<%@ Page Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_Window_Edit_Other_Title" %>
<%@ Register Src="~/PublicAscx/Header.ascx" TagName="Header" TagPrefix="uc1" %>
<%@ Register Assembly="FredCK.FCKeditorV2" Namespace="FredCK.FCKeditorV2" TagPrefix="FCKeditorV2" %>
<!DOCTYPE html>
<html>
<uc1:Header ID="Header1" runat="server" Title="编辑信息页面" IsGet="1" />
<body>
<form id="myForm" runat="server">
<p>标题 <input type="text" id="txt_title" runat="server" class="input01" size="40" /></p>
<FCKeditorV2:FCKeditor ID="txt_content" runat="server" Height="320px" />
<p><input type="button" class="button01" value="保存" onclick="edit_other_title('<%= ShopPath %>ashx/edit_other_title.ashx',<%= _id %>)" /></p>
</form>
</body>
</html>
