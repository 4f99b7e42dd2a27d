<%@ Page Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_Get_Message_Add" %>
<%@ Register Src="~/PublicAscx/Header.ascx" TagName="Header" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/Menu.ascx" TagName="Menu" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/Footer.ascx" TagName="Footer" TagPrefix="uc1" %>
<!DOCTYPE html>
<html>
<uc1:Header ID="Header1" runat="server" Title="回复留言" IsGet="1" />
<body>
<form id="form1" runat="server">
<uc1:Menu ID="Menu1" runat="server" />
<h3>回复留言</h3>
<table>
<tr><td>商品</td><td><asp:Literal ID="Lit_Pro" runat="server" /></td></tr>
<tr><td>昵称</td><td><asp:Literal ID="Lit_Name" runat="server" /></td></tr>
<tr><td>标题</td><td><asp:Literal ID="Lit_Title" runat="server" /></td></tr>
<tr><td>内容</td><td><asp:Literal ID="Lit_Content" runat="server" /></td></tr>
<tr><td>时间</td><td><asp:Literal ID="Lit_time" runat="server" /></td></tr>
<tr><td>回复</td><td><asp:TextBox ID="Txt_Re_Content" runat="server" TextMode="MultiLine" Rows="6" Columns="60" /></td></tr>
<tr><td></td><td><asp:Button ID="Button1" runat="server" Text="回复" CssClass="button01" /></td></tr>
</table>
<uc1:Footer ID="Footer1" runat="server" />
</form>
<script type="text/javascript"><%= JSload() %></script>
</body>
</html>
