<%@ WebHandler Language="C#" Class="MelriTec.Web.Ashx_Orders_Del" %>
