<%@ Page Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_Get_Users" %>
<%@ Register Src="~/PublicAscx/Header.ascx" TagName="Header" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/Menu.ascx" TagName="Menu" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/pageend.ascx" TagName="pageend" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/Footer.ascx" TagName="Footer" TagPrefix="uc1" %>
<!DOCTYPE html>
<html>
<uc1:Header ID="Header1" runat="server" Title="会员管理" IsGet="1" />
<body>
<form id="form1" runat="server">
<uc1:Menu ID="Menu1" runat="server" />
<h3>会员管理</h3>
<table width="100%">
<tr><th>用户名</th><th>昵称</th><th>性别</th><th>订单数</th><th>地址</th><th>电话</th><th>密码</th><th>权限</th></tr>
<asp:Repeater ID="Repeater1" runat="server"><ItemTemplate><asp:Literal ID="myItem" runat="server" /></ItemTemplate></asp:Repeater>
<asp:Literal ID="noinfo" runat="server" />
</table>
<uc1:pageend ID="PageEnd1" runat="server" />
<uc1:Footer ID="Footer1" runat="server" />
</form>
<script type="text/javascript"><%= JSload() %></script>
</body>
</html>
