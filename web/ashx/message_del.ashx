<%@ WebHandler Language="C#" Class="MelriTec.Web.Ashx_Message_Del" %>
