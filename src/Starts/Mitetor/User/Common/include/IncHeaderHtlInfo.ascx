<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncHeaderHtlInfo.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncHeaderHtlInfo" %>
<div class="header"><a href="/Hotel/index.aspx">ホテル</a><asp:Label id="lblFacilityId" runat="server" Visible="false" /></div>
