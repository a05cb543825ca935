<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncHeaderRrtInfo.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncHeaderRrtInfo" %>
<div class="header"><a href="/Resort/index.aspx">リゾート</a><asp:Label id="lblFacilityId" runat="server" Visible="false" /></div>
