<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncRankingRrtInfo.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncRankingRrtInfo" %>
<div class="ranking"><div>リゾートランキング</div>
<ol><% for (int i = 0; i < count; i++) { %><li value="<%= strRank[i] %>"><a href="<%= strLink[i] %>"><%= Server.HtmlEncode(strFacilityName[i]) %></a></li><% } %></ol></div>
