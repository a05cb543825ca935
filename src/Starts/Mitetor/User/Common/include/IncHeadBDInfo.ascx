<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncHeadBDInfo.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncHeadBDInfo" %>
<title><%= strTitle %></title>
<meta name="keywords" content="<%= strKeyWord %>">
<meta name="description" content="<%= strDescription %>">
