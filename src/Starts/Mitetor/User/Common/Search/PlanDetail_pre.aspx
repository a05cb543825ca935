<%@ Page language="c#" Codebehind="PlanDetail.aspx_copy.cs" AutoEventWireup="true" Inherits="Starts.Mitetor.User.Common.Search.PlanDetail_pre" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title><%# m_sTitle %></title>
<meta name="keywords" content="<%# m_sKeyword %>"><meta name="description" content="<%# m_sDescription %>"></head>
<body>
<form id="Form1" method="post" runat="server">
<p><a href="<%# m_sUrlHome %>"><%# getFacility("FACILITY_NAME") %></a>（<%# getFacility("PREFECTURE_NAME") %>・<%# getFacility("AREA_NAME") %>）</p>
<h1><%# getPlan("PLAN_NAME") %></h1>
<img src="<%# m_sUrlHomeImg %>/plan_<%# m_sPlanId %>.jpg" alt="">
<p><%# getPlan("PLAN_DETAIL") %></p>
<table>
<tr><th>料金</th><td><%# getPlan("BASE_PRICE") %>円（税・サ込<%# getPlan("DISP_PRICE") %>円）</td></tr>
<tr><th>利用人数</th><td><%# getPlan("LODGING_MIN_NUMBER") %>～<%# getPlan("LODGING_MAX_NUMBER") %>名</td></tr>
<tr><th>部屋</th><td><%# getPlan("ROOM_NAME") %></td></tr>
<tr><th>わがまま</th><td><%# getPlan("WAGAMAMA_TEXT") %></td></tr>
</table>
<asp:ImageButton id="imgbtReserve1" runat="server" AlternateText="予約" OnClick="imgbtReserve_Click" />
<h2>オプション</h2>
<ul>
<% for (int i = 0; i < getOptionCount(); i++) { %>
<li><a href="PlanDetail_PopMsg.aspx?OPID=<%= getOption(i, "OPTION_ID") %>&amp;FID=<%= m_sFacilityId %>" target="_blank"><%= getOption(i, "OPTION_NAME") %></a> <%= getOption(i, "OPTION_PRICE") %>円</li>
<% } %>
</ul>
<asp:ImageButton id="imgbtReserve2" runat="server" AlternateText="予約" OnClick="imgbtReserve_Click" />
</form>
</body>
</html>
