<%@ Register TagPrefix="uc1" TagName="IncAffiliateHtlLink" Src="../include/IncAffiliateHtlLink.ascx" %>
<%@ Register TagPrefix="uc1" TagName="IncAffiliateOsnLink" Src="../include/IncAffiliateOsnLink.ascx" %>
<%@ Page language="c#" Codebehind="ReserveComp.aspx.cs" AutoEventWireup="false" Inherits="Starts.Mitetor.User.Common.Reserve.ReserveComp" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>予約完了</title>
<script type="text/javascript">function ShowMsg(t, k) { if (k == "confirm") return confirm(t); alert(t); return false; }</script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<p><asp:HyperLink id="hlCom" runat="server" /></p>
<p><asp:Label id="lblFacilityName" runat="server" /> のご予約を承りました。</p>
<p>予約番号：<asp:Label id="lblReserveNo" runat="server" /></p>
<p>お問合せ：<asp:HyperLink id="hlEmail" runat="server" /></p>
<uc1:IncAffiliateHtlLink id="affHtlLink" runat="server" /><uc1:IncAffiliateOsnLink id="affOsnLink" runat="server" />
<asp:Button id="btnReserveConf" runat="server" Text="予約照会へ" />
</form>
</body>
</html>
