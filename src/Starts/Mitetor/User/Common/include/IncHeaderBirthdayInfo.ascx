<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncHeaderBirthdayInfo.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncHeaderBirthdayInfo" %>
<asp:Panel id="pnlOn" runat="server" CssClass="birthday"><asp:Label id="lblName" runat="server" />様、お誕生日まであと<asp:Label id="lblAfterDay" runat="server" />日です。</asp:Panel>
