<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncHeadRsvInfo.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncHeadRsvInfo" %>
<title><%= strTitle %></title>
<meta name="keywords" content="<%= strKeyWord %>">
<meta name="description" content="<%= strDescription %>">
