<%@ Page Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_Get_template" %>
<%@ Register Src="~/PublicAscx/Header.ascx" TagName="Header" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/Menu.ascx" TagName="Menu" TagPrefix="uc1" %>
<%@ Register Src="~/PublicAscx/Footer.ascx" TagName="Footer" TagPrefix="uc1" %>
<!DOCTYPE html>
<html>
<uc1:Header ID="Header1" runat="server" Title="模版" IsGet="1" IsCache="0" />
<body>
<form id="form1" runat="server">
<div class="wrap">
<uc1:Menu ID="Menu1" runat="server" />
<div class="box01">
	<div class="title01">当前模版</div>
	<div class="ll_area01"><asp:Literal ID="Lit_img" runat="server" /> 模版名称：<asp:Label ID="Lab_name" runat="server" /></div>
</div>
<div class="box01">
	<div class="title01">所有模版（点击选用）</div>
	<div class="ll_area01"><asp:Literal ID="Lit_Main" runat="server" /></div>
</div>
<uc1:Footer ID="Footer1" runat="server" />
</div>
</form>
<script type="text/javascript"><%= JSload() %></script>
</body>
</html>
