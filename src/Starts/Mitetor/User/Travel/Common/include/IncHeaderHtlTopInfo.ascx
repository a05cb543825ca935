<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncHeaderHtlTopInfo.ascx.cs" Inherits="Starts.Mitetor.User.Travel.Common.include.IncHeaderHtlTopInfo" %>
<div class="header"><a href="/Hotel/index.aspx">ホテル</a><asp:Label id="lblFacilityId" runat="server" Visible="false" /></div>
