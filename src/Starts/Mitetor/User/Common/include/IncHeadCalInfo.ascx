<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncHeadCalInfo.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncHeadCalInfo" %>
<title><%= strTitle %></title>
<meta name="keywords" content="<%= strKeyWord %>">
<meta name="description" content="<%= strDescription %>">
