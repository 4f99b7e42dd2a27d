<%@ WebHandler Language="C#" Class="MelriTec.Web.Ashx_Del_Img" %>
