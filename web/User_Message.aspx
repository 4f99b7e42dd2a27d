<%@ Page Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_User_Message" %>
<%@ Register Src="~/PublicAscx/Header.ascx" TagName="Header" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/Menu.ascx" TagName="Menu" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/pageend.ascx" TagName="pageend" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/Footer.ascx" TagName="Footer" TagPrefix="uc1" %>
<!DOCTYPE html>
<html>
<uc1:Header ID="Header1" runat="server" Title="我的留言" />
<body>
<form id="form1" runat="server">
<uc1:Menu ID="Menu1" runat="server" />
<div class="main">
	<table class="list" width="100%">
		<tr><th>商品</th><th>昵称</th><th>标题</th><th>时间</th><th colspan="4">回复</th></tr>
		<asp:Repeater ID="Repeater1" runat="server"><ItemTemplate><asp:Literal ID="myItem" runat="server" /></ItemTemplate></asp:Repeater>
		<asp:Literal ID="noinfo" runat="server" />
	</table>
	<uc1:pageend ID="PageEnd1" runat="server" />
</div>
<uc1:Footer ID="Footer1" runat="server" Sty="0" />
</form>
<script type="text/javascript"><%= JSload() %></script>
</body>
</html>
