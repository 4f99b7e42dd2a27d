<%@ WebHandler Language="C#" Class="MelriTec.Web.Ashx_Add_Category" %>
