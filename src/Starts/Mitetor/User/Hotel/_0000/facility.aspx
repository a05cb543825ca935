<%@ Page Language="c#" AutoEventWireup="false" LinePragmas="false" Codebehind="facility_pre.aspx.cs" Inherits="Starts.Mitetor.User.Hotel._0000.Facility_pre" %>
<%@ Register TagPrefix="uc" TagName="MenuBar" Src="/Common/include/IncHeaderMenuBar01.ascx" %>
<html>
<head><title><%# m_sTitle %></title><meta name="keywords" content="<%# m_sKeyword %>"><meta name="description" content="<%# m_sDescription %>"></head>
<body>
<form id="frmFacility" runat="server">
<uc:MenuBar id="ucMenuBar" runat="server" />
<h1><a href="<%# m_sUrlHome %>index.aspx"><%# getFacility("FACILITY_NAME") %></a> 館内施設</h1>
<p><%# getFacility("PREFECTURE_NAME") %> <%# getFacility("AREA_NAME") %> <%# getFacility("ADDRESS") %> <%# getFacility("TEL") %></p>
<h2>癒し</h2>
<% for (int i = 0; i < getHealingCount(); i++) { %><div class="institution"><img src="<%= m_sUrlHomeImg %>/<%= getHealing(i, "INSTITUTION_IMAGE") %>" alt=""><b><%= getHealing(i, "INSTITUTION_NAME") %></b> <%= getHealing(i, "INSTITUTION_DETAIL") %></div><% } %>
<h2>レストラン</h2>
<% for (int i = 0; i < getRestaurantCount(); i++) { %><div class="institution"><img src="<%= m_sUrlHomeImg %>/<%= getRestaurant(i, "INSTITUTION_IMAGE") %>" alt=""><b><%= getRestaurant(i, "INSTITUTION_NAME") %></b> <%= getRestaurant(i, "INSTITUTION_DETAIL") %></div><% } %>
<h2>その他</h2>
<% for (int i = 0; i < getOtherCount(); i++) { %><div class="institution"><img src="<%= m_sUrlHomeImg %>/<%= getOther(i, "INSTITUTION_IMAGE") %>" alt=""><b><%= getOther(i, "INSTITUTION_NAME") %></b> <%= getOther(i, "INSTITUTION_DETAIL") %></div><% } %>
<p><a href="<%# m_sUrlReserve %>">予約</a> <a href="<%# m_sUrlLogin %>">ログイン</a></p>
</form>
</body>
</html>
