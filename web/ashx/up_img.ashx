<%@ WebHandler Language="C#" Class="MelriTec.Web.Ashx_Up_Img" %>
