<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncMenuHtlInfo_A.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncMenuHtlInfo_A" %>
<div class="menu">エリアから探す <asp:DropDownList id="AreaDropDownList" runat="server" AutoPostBack="true" /><asp:Label id="Label1" runat="server" Visible="false" /><asp:Label id="Label2" runat="server" Visible="false" /></div>
