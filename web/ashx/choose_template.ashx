<%@ WebHandler Language="C#" Class="MelriTec.Web.Ashx_Choose_Template" %>
