<%@ Control Language="C#" AutoEventWireup="false" Inherits="MelriTec.Web.Aspx_1_PublicAscx_Login" %>
<div class="login">
<asp:PlaceHolder ID="PlaceHolder1" runat="server">
	欢迎您，<asp:Literal ID="Lit_Username" runat="server" /> &nbsp; <asp:Literal ID="Lit_Index" runat="server" />
</asp:PlaceHolder>
<asp:PlaceHolder ID="PlaceHolder2" runat="server">
	用户名 <input type="text" id="login_name" class="input01" size="10" />
	密码 <input type="password" id="login_pwd" class="input01" size="10" />
	<input type="button" value="登录" class="button01" onclick="user_login('<%= ShopPath %>ashx/login.ashx')" />
	<a href="javascript:" onclick="showWin('url','<%= ShopPath %>window/Reg.aspx',{},500,400)">注册</a>
</asp:PlaceHolder>
</div>
