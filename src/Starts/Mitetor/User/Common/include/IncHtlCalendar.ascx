<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncHtlCalendar.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncHtlCalendar" %>
<%= GetCalendarHtml() %>
