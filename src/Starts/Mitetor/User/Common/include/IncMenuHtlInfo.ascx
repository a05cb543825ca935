<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncMenuHtlInfo.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncMenuHtlInfo" %>
<div class="menu">
<div>エリアから探す <asp:DropDownList id="AreaDropDownList" runat="server" AutoPostBack="true" /></div>
<div>日付 <asp:DropDownList id="YearDropDownList" runat="server" AutoPostBack="true" />年
<asp:DropDownList id="MonthDropDownList" runat="server" AutoPostBack="true" />月
<asp:DropDownList id="DayDropDownList" runat="server" />日</div>
<div>人数 <asp:DropDownList id="NumDropDownList" runat="server" />
プラン <asp:DropDownList id="PlanTypeDropDownList" runat="server" />
料金 <asp:DropDownList id="PriceDropDownList" runat="server" /></div>
<asp:Label id="Label1" runat="server" Visible="false" /><asp:Label id="Label2" runat="server" Visible="false" />
<asp:Button id="btnSearch" runat="server" Text="検索" />
</div>
