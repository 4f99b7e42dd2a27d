<%@ WebHandler Language="C#" Class="MelriTec.Web.Ashx_Edit_Config" %>
