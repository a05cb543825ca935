<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncRankingHtlInfo.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncRankingHtlInfo" %>
<div class="ranking"><div>ホテルランキング</div>
<ol><% for (int i = 0; i < count; i++) { %><li value="<%= strRank[i] %>"><a href="<%= strLink[i] %>"><%= Server.HtmlEncode(strFacilityName[i]) %></a></li><% } %></ol></div>
