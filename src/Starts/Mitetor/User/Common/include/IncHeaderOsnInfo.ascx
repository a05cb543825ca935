<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncHeaderOsnInfo.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncHeaderOsnInfo" %>
<div class="header"><a href="/Onsen/index.aspx">温泉</a><asp:Label id="lblFacilityId" runat="server" Visible="false" /></div>
