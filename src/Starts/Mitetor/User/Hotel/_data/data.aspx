<%@ Page Language="c#" AutoEventWireup="false" LinePragmas="false" Codebehind="data.aspx.cs" Inherits="Starts.Mitetor.User.Hotel._data._data" %>
<%@ Register TagPrefix="uc" TagName="HeadInf" Src="/Common/include/IncHeaderInfo.ascx" %>
<%@ Register TagPrefix="uc" TagName="MenuBar" Src="/Common/include/IncHeaderMenuBar01.ascx" %>
<html>
<head><uc:HeadInf id="ucHeadInf" runat="server" Title='<%# Title %>' KeyWord='<%# KeyWord %>' Description='<%# Description %>' /></head>
<body>
<form id="frmData" runat="server">
<uc:MenuBar id="ucMenuBar" runat="server" />
<asp:Image id="imgHotelNabication" runat="server" />
<h1><%= Server.HtmlEncode(strFacilityName) %> ホテル情報</h1>
<p><a href="index.aspx">ホテルTOPへ</a></p>
</form>
</body>
</html>
