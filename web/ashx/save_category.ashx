<%@ WebHandler Language="C#" Class="MelriTec.Web.Ashx_Save_Category" %>
