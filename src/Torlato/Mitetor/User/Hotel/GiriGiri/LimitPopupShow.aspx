<%@ Page language="c#" LinePragmas="false" Codebehind="LimitPopupShow.aspx.cs" AutoEventWireup="false" Inherits="Torlato.Mitetor.User.Hotel.GiriGiri.LimitPopupShow" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>プラン詳細</title></head>
<body>
<form id="Form1" method="post" runat="server">
<h1><asp:Label id="lblFacilityName" runat="server" /></h1>
<h2><asp:Label id="lblPlanName" runat="server" /></h2>
<p>宿泊日 <asp:Label id="lblCheckInDate" runat="server" />　人数 <asp:Label id="lblLodgingNum" runat="server" /></p>
<p>通常 <asp:Label id="lblPlanNormalPrice" runat="server" />円 → <asp:Label id="lblPlanDispPrice" runat="server" />円（<asp:Label id="lblPercent" runat="server" />%OFF）</p>
<p>チェックイン <asp:Label id="lblCheckInTime" runat="server" />　チェックアウト <asp:Label id="lblCheckOutTime" runat="server" /></p>
<p><asp:Label id="lblDetail" runat="server" /></p>
<p><asp:Label id="lblAttention" runat="server" /></p>
<asp:Image id="img" runat="server" /><br>
<asp:LinkButton id="lbkLinkFirst" runat="server" Text="1" /> <asp:LinkButton id="lbkLinkScond" runat="server" Text="2" /> <asp:LinkButton id="lbkLinkThrid" runat="server" Text="3" /> <asp:LinkButton id="lbkLinkForth" runat="server" Text="4" /> <asp:LinkButton id="lbkLinkFifth" runat="server" Text="5" />
<div style="display:none"><asp:Label id="lblLodgingMin" runat="server" /><asp:Label id="lblLodgingMax" runat="server" /><asp:Label id="lblPlanId" runat="server" /><asp:Label id="lblFacilityId" runat="server" /><asp:Label id="lblPlanBasePrice" runat="server" /><asp:Label id="lblCheckInFrom" runat="server" /><asp:Label id="lblPlanTypeId" runat="server" /><asp:Label id="lblRoomId" runat="server" /><asp:Label id="lblAreaId" runat="server" /></div>
<p><asp:ImageButton id="imgGoToLoginFirst" runat="server" ImageUrl="/Hotel/images/reservation2.gif" AlternateText="予約する" />
<asp:ImageButton id="imgGoToLoginScond" runat="server" ImageUrl="/Hotel/images/reservation2.gif" AlternateText="予約する" />
<asp:ImageButton id="imgClose" runat="server" ImageUrl="/Hotel/images/button.gif" AlternateText="閉じる" /></p>
</form>
</body>
</html>
