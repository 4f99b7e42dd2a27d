<%@ WebHandler Language="C#" Class="MelriTec.Web.Ashx_Clear_Product" %>
