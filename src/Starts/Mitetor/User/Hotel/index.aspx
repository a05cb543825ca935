<%@ Page Language="c#" AutoEventWireup="false" %>
<%@ Register TagPrefix="uc" TagName="HeadTag" Src="/Common/include/IncHeadTagInfo.ascx" %>
<%@ Register TagPrefix="uc" TagName="Top" Src="/Common/include/IncHeaderTopHtlInfo.ascx" %>
<%@ Register TagPrefix="uc" TagName="Title" Src="/Common/include/IncHeaderComTitle.ascx" %>
<%@ Register TagPrefix="uc" TagName="Birthday" Src="/Common/include/IncHeaderBirthdayInfo.ascx" %>
<%@ Register TagPrefix="uc" TagName="Ptool" Src="/Common/include/IncHeaderPtoolInfo.ascx" %>
<%@ Register TagPrefix="uc" TagName="Menu" Src="/Common/include/IncMenuHtlInfo.ascx" %>
<%@ Register TagPrefix="uc" TagName="Ranking" Src="/Common/include/IncRankingHtlInfo.ascx" %>
<%@ Register TagPrefix="uc" TagName="DailyCal" Src="/Common/include/IncSrchCalInfo.ascx" %>
<%@ Register TagPrefix="uc" TagName="PlanCal" Src="/Common/include/IncHtlSrchCalInfo.ascx" %>
<%@ Register TagPrefix="uc" TagName="AreaJump" Src="/Common/include/IncMenuHtlInfo_A.ascx" %>
<html>
<head><uc:HeadTag id="ucHeadTag" runat="server" Title="ホテルステイ予約" KeyWord="ホテル,予約" Description="ホテルステイ予約のトップページ" /></head>
<body>
<form id="frmTop" runat="server">
<uc:Top id="ucTop" runat="server" />
<uc:Title id="ucTitle" runat="server" />
<uc:Birthday id="ucBirthday" runat="server" />
<uc:Ptool id="ucPtool" runat="server" />
<uc:Menu id="ucMenu" runat="server" />
<uc:AreaJump id="ucAreaJump" runat="server" />
<h2>プランの空室カレンダー</h2>
<uc:PlanCal id="ucPlanCal" runat="server" />
<h2>日付から探す</h2>
<uc:DailyCal id="ucDailyCal" runat="server" />
<uc:Ranking id="ucRanking" runat="server" />
</form>
</body>
</html>
