<%@ Page language="c#" Codebehind="BirthdayVacantCalInfo.aspx.cs" AutoEventWireup="false" Inherits="Starts.Mitetor.User.Hotel.Birthday.BirthdayVacantCalInfo" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>バースデイプランの空室</title></head>
<body>
<form id="Form1" method="post" runat="server">
<h1><asp:Label id="lblFacilityName" runat="server" /> <asp:Label id="lblCheckIn" runat="server" /> の空室</h1>
<asp:Label id="lblFacilityId" runat="server" Visible="false" /><asp:Label id="lblFlg" runat="server" Visible="false" />
<asp:Panel id="plnNoData" runat="server">この日に空室のあるプランはありません。</asp:Panel>
<table>
<asp:Repeater id="rpPlan" runat="server"><ItemTemplate>
<tr><td><asp:Label id="lblPlanName" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "S_PLAN_NAME") %>' /></td>
<td><asp:Label id="lblLodgingMin" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "N_LODGING_MIN_NUMBER") %>' />～<asp:Label id="lblLodgingMax" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "N_LODGING_MAX_NUMBER") %>' />名</td>
<td><asp:Label id="lblDispPrice" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "N_DISP_PRICE") %>' />円
<asp:Label id="lblBasePrice" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "N_BASE_PRICE") %>' />
<asp:Label id="lblPlanId" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "N_PLAN_ID") %>' />
<asp:Label id="lblPlanType" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "N_PLAN_TYPE_ID") %>' />
<asp:Label id="lblRoomId" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "N_ROOM_TYPE_ID") %>' /></td>
<td><asp:Button id="btReserve" runat="server" Text="予約する" CommandName="Reserve" /></td></tr>
</ItemTemplate></asp:Repeater>
</table>
</form>
</body>
</html>
