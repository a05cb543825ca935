<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncHeaderPtoolInfo.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncHeaderPtoolInfo" %>
<asp:Panel id="pnl1" runat="server" CssClass="ptool">会員メニュー: <a href="/Common/Reserve/ReserveInfo.aspx">予約確認</a></asp:Panel>
