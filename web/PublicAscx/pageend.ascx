<%@ Control Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.PublicAscx_pageend" %>
<asp:Panel ID="Panel3" runat="server" Visible="false" CssClass="pageend">
	<asp:Literal ID="Lit_pagefirst" runat="server" /><asp:Literal ID="Lit_pageback" runat="server" /><asp:Literal ID="page3" runat="server" /> <asp:Literal ID="Lit_pagenext" runat="server" /><asp:Literal ID="Lit_pageend" runat="server" />
</asp:Panel>
