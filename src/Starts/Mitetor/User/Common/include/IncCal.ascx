<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncCal.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncCal" %>
<%= GetCalendarHtml() %>
