<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncSrchCalInfo.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncSrchCalInfo" %>
<%@ Register TagPrefix="uc" TagName="Cal" Src="IncCal.ascx" %>
<div class="calendar"><table><tr><td><uc:Cal id="CalFirst" runat="server" /></td><td><uc:Cal id="CalScond" runat="server" /></td><td><uc:Cal id="CalThird" runat="server" /></td></tr></table></div>
