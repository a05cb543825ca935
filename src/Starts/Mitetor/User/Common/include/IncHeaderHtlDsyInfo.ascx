<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncHeaderHtlDsyInfo.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncHeaderHtlDsyInfo" %>
<div class="header"><a href="/Hotel/index.aspx">ホテル</a><asp:Label id="lblFacilityId" runat="server" Visible="false" /></div>
