<%@ WebHandler Language="C#" Class="MelriTec.Web.Ashx_Change_Admin" %>
