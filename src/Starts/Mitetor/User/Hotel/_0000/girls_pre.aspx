<%@ Page Language="c#" AutoEventWireup="false" LinePragmas="false" Codebehind="girls_pre.aspx.cs" Inherits="Starts.Mitetor.User.Hotel._0000.girls_pre" %>
<%@ Register TagPrefix="uc" TagName="MenuBar" Src="/Common/include/IncHeaderMenuBar01.ascx" %>
<%@ Register TagPrefix="uc" TagName="PlanCal" Src="/Common/include/IncHtlSrchCalInfo.ascx" %>
<%@ Register TagPrefix="uc" TagName="Header" Src="/Common/include/IncHeaderHtlInfo.ascx" %>
<html>
<head><title><%# m_sTitle %></title><meta name="keywords" content="<%# m_sKeyword %>"><meta name="description" content="<%# m_sDescription %>"></head>
<body>
<form id="frmPlan" runat="server">
<uc:Header id="ucHeader" runat="server" FacilityId='<%# m_sFacilityId %>' />
<uc:MenuBar id="ucMenuBar" runat="server" />
<h1><a href="<%# m_sUrlHome %>index.aspx"><%# getFacility("FACILITY_NAME") %></a> ガールズプラン (プレビュー)</h1>
<p><%# getFacility("PREFECTURE_NAME") %> <%# getFacility("AREA_NAME") %></p>
<asp:ImageButton id="imgbtReserve1" runat="server" AlternateText="予約" OnClick="imgbtReserve_Click" />
<h2 class="plan"><%# getPlan("PLAN_NAME") %></h2>
<p><%# getPlan("PLAN_MAIN") %></p>
<p><%# getPlan("PLAN_DETAIL") %></p>
<p class="price">通常 <%# getPlan("NORMAL_PRICE") %>円 → <%# getPlan("DISP_PRICE") %>円 (<%# getPlan("LODGING_MIN_NUMBER") %>～<%# getPlan("LODGING_MAX_NUMBER") %>名)</p>
<div class="scenes"><% for (int i = 0; i < getHappyCount(); i++) { %>
<div><img src="<%= m_sUrlHomeImg %>/<%= getHappy(i, "HAPPY_IMAGE") %>" alt=""><b><%= getHappy(i, "HAPPY_TITLE") %></b> <%= getHappy(i, "HAPPY_TEXT") %></div><% } %></div>
<div class="options"><% for (int i = 0; i < getOptionCount(); i++) { %>
<div class="option"><b><%= getOption(i, "OPTION_NAME") %></b> <%= getOption(i, "OPTION_DETAIL") %> <%= getOption(i, "DISP_PRICE") %>円</div><% } %></div>
<asp:ImageButton id="imgbtReserve2" runat="server" AlternateText="予約" OnClick="imgbtReserve_Click" />
<h2>空室カレンダー</h2>
<uc:PlanCal id="ucPlanCal" runat="server" />
<p><a href="<%# m_sUrlLogin %>">ログイン</a> <a href="<%# m_sUrlLogout %>">ログアウト</a> <a href="<%# m_sUrlComm %>">共通</a></p>
</form>
</body>
</html>
