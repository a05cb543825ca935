<%@ Page language="c#" Codebehind="ReserveCancel.aspx.cs" AutoEventWireup="false" Inherits="Starts.Mitetor.User.Common.Reserve.ReserveCancel" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>予約の取消</title></head>
<body>
<form id="Form1" method="post" runat="server">
<p>予約番号：<asp:Label id="lblReserveNo" runat="server" /></p>
<p>プラン：<asp:Label id="lblPlanName" runat="server" /> 宿泊日：<asp:Label id="lblStayDay" runat="server" /></p>
<p>取消期限：<asp:Label id="lblLimitTime" runat="server" /></p>
<asp:Button id="btnCancel" runat="server" Text="予約を取り消す" />
</form>
</body>
</html>
