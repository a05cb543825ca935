<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncHeaderInfo.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncHeaderInfo" %>
<title><%= strTitle %></title>
<meta name="keywords" content="<%= strKeyWord %>">
<meta name="description" content="<%= strDescription %>">
