<%@ WebHandler Language="C#" Class="MelriTec.Web.Ashx_Dis_Category" %>
