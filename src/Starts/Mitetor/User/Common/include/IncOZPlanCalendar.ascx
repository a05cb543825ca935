<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncOZPlanCalendar.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncOZPlanCalendar" %>
<%@ Register TagPrefix="uc" TagName="Cal" Src="IncHtlCalendar.ascx" %>
<div class="calendar">
<asp:LinkButton id="PreLink" runat="server" OnClick="PreLink_Click">&lt;&lt; 前の3か月</asp:LinkButton>
<asp:LinkButton id="NextLnk" runat="server" OnClick="NextLnk_Click">次の3か月 &gt;&gt;</asp:LinkButton>
<asp:Label id="lblFirstDate" runat="server" Visible="false" />
<table><tr><td><uc:Cal id="CalFirst" runat="server" /></td><td><uc:Cal id="CalScond" runat="server" /></td><td><uc:Cal id="CalThird" runat="server" /></td></tr></table></div>
