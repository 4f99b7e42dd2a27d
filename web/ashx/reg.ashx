<%@ WebHandler Language="C#" Class="MelriTec.Web.Ashx_Reg" %>
