<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncHtlMenuCalendarSingle.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncHtlMenuCalendarSingle" %>
<div class="menu">シングルプランをエリアから探す <asp:DropDownList id="AreaDropDownList" runat="server" AutoPostBack="true" /></div>
