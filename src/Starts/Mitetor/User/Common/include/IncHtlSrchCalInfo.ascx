<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncHtlSrchCalInfo.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncHtlSrchCalInfo" %>
<%@ Register TagPrefix="uc" TagName="Cal" Src="IncHtlCalendar.ascx" %>
<div class="calendar"><asp:LinkButton id="PreMonth" runat="server">&lt;&lt; 前の3か月</asp:LinkButton>
<asp:Label id="lblChangeMonth" runat="server" />
<asp:LinkButton id="NexMonth" runat="server">次の3か月 &gt;&gt;</asp:LinkButton>
<asp:Label id="lblFirstDate" runat="server" Visible="false" />
<table><tr><td><uc:Cal id="CalFirst" runat="server" /></td><td><uc:Cal id="CalScond" runat="server" /></td><td><uc:Cal id="CalThird" runat="server" /></td></tr></table></div>
