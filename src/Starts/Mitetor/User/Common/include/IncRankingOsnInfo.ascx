<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncRankingOsnInfo.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncRankingOsnInfo" %>
<div class="ranking"><div>温泉ランキング</div>
<ol><% for (int i = 0; i < count; i++) { %><li value="<%= strRank[i] %>"><a href="<%= strLink[i] %>"><%= Server.HtmlEncode(strFacilityName[i]) %></a></li><% } %></ol></div>
