<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncHeadTagInfo.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncHeadTagInfo" %>
<title><%= m_sTitle %></title>
<meta name="keywords" content="<%= m_sKeyword %>">
<meta name="description" content="<%= m_sDescription %>">
<link rel="stylesheet" type="text/css" href="<%= m_sUrl %>css/common.css">
