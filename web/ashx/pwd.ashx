<%@ WebHandler Language="C#" Class="MelriTec.Web.Ashx_Pwd" %>
