<%@ Page Language="c#" AutoEventWireup="false" %>
<%@ Register TagPrefix="uc" TagName="HeadTag" Src="/Common/include/IncHeadTagInfo.ascx" %>
<%@ Register TagPrefix="uc" TagName="Top" Src="/Common/include/IncHeaderTopOsnInfo.ascx" %>
<%@ Register TagPrefix="uc" TagName="Title" Src="/Common/include/IncHeaderOsnTitle.ascx" %>
<%@ Register TagPrefix="uc" TagName="Birthday" Src="/Common/include/IncHeaderBirthdayInfo.ascx" %>
<%@ Register TagPrefix="uc" TagName="Ptool" Src="/Common/include/IncHeaderPtoolInfo.ascx" %>
<%@ Register TagPrefix="uc" TagName="Menu" Src="/Common/include/IncMenuOsnInfo.ascx" %>
<%@ Register TagPrefix="uc" TagName="Ranking" Src="/Common/include/IncRankingOsnInfo.ascx" %>
<%@ Register TagPrefix="uc" TagName="DailyCal" Src="/Common/include/IncSrchCalInfo.ascx" %>
<html>
<head><uc:HeadTag id="ucHeadTag" runat="server" Title="温泉宿予約" KeyWord="温泉,予約" Description="温泉宿予約のトップページ" /></head>
<body>
<form id="frmTop" runat="server">
<uc:Top id="ucTop" runat="server" />
<uc:Title id="ucTitle" runat="server" />
<uc:Birthday id="ucBirthday" runat="server" />
<uc:Ptool id="ucPtool" runat="server" />
<uc:Menu id="ucMenu" runat="server" />
<h2>日付から探す</h2>
<uc:DailyCal id="ucDailyCal" runat="server" />
<uc:Ranking id="ucRanking" runat="server" />
</form>
</body>
</html>
