<%@ Page language="c#" Codebehind="EachPlanDateSrchRslt.aspx.cs" AutoEventWireup="false" Inherits="Starts.Mitetor.User.Common.Search.EachPlanDateSrchRslt" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>宿泊日の空室施設</title></head>
<body>
<form id="Form1" method="post" runat="server">
<h1><%= m_StayDay.ToString("yyyy年M月d日") %>に空室のある施設</h1>
<asp:Panel id="pnlMsg" runat="server" Visible="false">
<p class="error"><asp:Label id="lblErrMessge" runat="server" /></p>
<asp:HyperLink id="hylIndex" runat="server" />
</asp:Panel>
<asp:Panel id="pnlRsltFlag" runat="server">
<asp:DataList id="dtArea" runat="server" RepeatLayout="Flow">
<ItemTemplate><a href='#<%# DataBinder.Eval(Container.DataItem, "N_AREA_ID") %>'><%# DataBinder.Eval(Container.DataItem, "S_AREA_NAME") %></a><asp:Label id="lblGamma" runat="server" Visible="false"><br></asp:Label></ItemTemplate>
</asp:DataList>
<table>
<tr><th>施設</th><th>プラン</th><th>通常</th><th>アップグレード</th></tr>
<asp:Repeater id="rptFacility" runat="server">
<ItemTemplate>
<tr>
<td><a name='<%# DataBinder.Eval(Container.DataItem, "N_AREA_ID") %>'></a>
<asp:Label id="lblFacilityId" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "N_FACILITY_ID") %>' />
<asp:Label id="lblPlanGrade_Min" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "N_PLAN_GRADE_MIN") %>' />
<asp:Label id="lblPlanGrade_Max" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "N_PLAN_GRADE_MAX") %>' />
<asp:Label id="lblPlanCount" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "N_PLAN_COUNT") %>' />
<asp:HyperLink id="hylHotel" runat="server"><asp:Image id="imghotel" runat="server" ImageUrl="ffff/images/search_area_ffff.jpg" /></asp:HyperLink>
<asp:HyperLink id="hylFacility" runat="server" Text='<%# "[" + DataBinder.Eval(Container.DataItem, "S_AREA_NAME") + "]" + DataBinder.Eval(Container.DataItem, "S_FACILITY_NAME") %>' />
<asp:Label id="lblHappyPriceName" runat="server" Visible="false" /></td>
<td><asp:Label id="lblRoomType" runat="server" /></td>
<td><asp:Label id="lblGrade" runat="server" Visible="false" /><asp:LinkButton id="lnkbtGrade" runat="server" OnClick="lnkbtGrade_Click" /></td>
<td><asp:Label id="lblUPGrade" runat="server" Visible="false" /><asp:LinkButton id="lnkbtUPGrade" runat="server" OnClick="lnkbtGrade_Click" /></td>
</tr>
</ItemTemplate>
</asp:Repeater>
</table>
</asp:Panel>
</form>
</body>
</html>
