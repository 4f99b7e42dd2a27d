<%@ WebHandler Language="C#" Class="MelriTec.Web.Ashx_Users_Del" %>
