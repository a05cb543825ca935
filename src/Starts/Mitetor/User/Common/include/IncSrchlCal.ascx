<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncSrchlCal.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncSrchlCal" %>
<%= GetCalendarHtml() %>
