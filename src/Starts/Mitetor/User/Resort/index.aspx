<%@ Page Language="c#" AutoEventWireup="false" %>
<%@ Register TagPrefix="uc" TagName="HeadTag" Src="/Common/include/IncHeadTagInfo.ascx" %>
<%@ Register TagPrefix="uc" TagName="Top" Src="/Common/include/IncHeaderTopRrtInfo.ascx" %>
<%@ Register TagPrefix="uc" TagName="Title" Src="/Common/include/IncHeaderRrtTitle.ascx" %>
<%@ Register TagPrefix="uc" TagName="Birthday" Src="/Common/include/IncHeaderBirthdayInfo.ascx" %>
<%@ Register TagPrefix="uc" TagName="Ptool" Src="/Common/include/IncHeaderPtoolInfo.ascx" %>
<%@ Register TagPrefix="uc" TagName="Menu" Src="/Common/include/IncMenuRrtInfo.ascx" %>
<%@ Register TagPrefix="uc" TagName="Ranking" Src="/Common/include/IncRankingRrtInfo.ascx" %>
<%@ Register TagPrefix="uc" TagName="DailyCal" Src="/Common/include/IncSrchCalInfo.ascx" %>
<html>
<head><uc:HeadTag id="ucHeadTag" runat="server" Title="リゾート予約" KeyWord="リゾート,予約" Description="リゾート予約のトップページ" /></head>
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
