<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncHeadGiriInfo.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncHeadGiriInfo" %>
<title><%= strTitle %></title>
<meta name="keywords" content="<%= strKeyWord %>">
<meta name="description" content="<%= strDescription %>">
