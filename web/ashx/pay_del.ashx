<%@ WebHandler Language="C#" Class="MelriTec.Web.Ashx_Pay_Del" %>
