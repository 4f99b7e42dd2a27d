<%@ Control Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.PublicAscx_Footer" %>
<asp:PlaceHolder ID="PlaceHolder1" runat="server" Visible="false">
<div class="footer">
	<div class="footer_link"><asp:Literal ID="Lit_Other" runat="server" /></div>
	<div class="footer_text"><asp:Literal ID="Lab_Fooder" runat="server" />&nbsp;<asp:Literal ID="Lab_icp" runat="server" /></div>
</div>
</asp:PlaceHolder>
<asp:PlaceHolder ID="PlaceHolder2" runat="server" Visible="false">
<div class="footer">
	<div class="footer_link"><asp:Literal ID="Lit_Other0" runat="server" /></div>
	<div class="footer_text"><asp:Literal ID="Lab_Fooder0" runat="server" />&nbsp;<asp:Literal ID="Lab_icp0" runat="server" /></div>
</div>
</asp:PlaceHolder>
