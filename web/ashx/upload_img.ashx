<%@ WebHandler Language="C#" Class="MelriTec.Web.Ashx_Upload_Img" %>
