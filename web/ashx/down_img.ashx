<%@ WebHandler Language="C#" Class="MelriTec.Web.Ashx_Down_Img" %>
