<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncHeadErrInfo.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncHeadErrInfo" %>
<title><%= strTitle %></title>
<meta name="keywords" content="<%= strKeyWord %>">
<meta name="description" content="<%= strDescription %>">
