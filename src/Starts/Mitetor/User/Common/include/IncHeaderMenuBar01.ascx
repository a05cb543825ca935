<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncHeaderMenuBar01.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncHeaderMenuBar01" %>
<div class="menubar">
<a href="<%= strURL %>index.aspx"<% if (strFileName == "index") { %> class="on"<% } %>>ホテルTOP</a>
<% if (is8800) { %> | <a href="<%= strURL %>8800.aspx"<% if (strFileName == "8800") { %> class="on"<% } %>>8800円プラン</a><% } %>
<% if (is15800) { %> | <a href="<%= strURL %>single.aspx"<% if (strFileName == "single") { %> class="on"<% } %>>シングルプラン</a><% } %>
<% if (is7800) { %> | <a href="<%= strURL %>girls.aspx"<% if (strFileName == "girls") { %> class="on"<% } %>>ガールズプラン</a><% } %>
 | <a href="<%= strURL %>data.aspx"<% if (strFileName == "data") { %> class="on"<% } %>>ホテル情報</a>
 | <a href="<%= strURL %>facility.aspx"<% if (strFileName == "facility") { %> class="on"<% } %>>館内施設</a>

</div>
