<%@ Page language="c#" Codebehind="ReserveLodgRoomResv.aspx.cs" AutoEventWireup="false" Inherits="Starts.Mitetor.User.Common.Reserve.ReserveLodgRoomResv" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>宿泊内容の選択</title>
<script type="text/javascript">function ShowMsg(t, k) { if (k == "confirm") return confirm(t); alert(t); return false; }</script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<p><asp:HyperLink id="hlCom" runat="server" /></p>
<p>プラン：<asp:Label id="lblPlanName" runat="server" /></p>
<p>料金：<asp:Label id="lblPlanBasePrice" runat="server" /> / <asp:Label id="lblPlanDispPrice" runat="server" />円</p>
<p>チェックイン日：<asp:Label id="lblCheckInFrom" runat="server" /></p>
<p>利用人数：<asp:Label id="lblLodgingNumber" runat="server" /> <asp:Label id="lblNum" runat="server" /> <asp:Label id="lblLodging" runat="server" /></p>
<p>部屋数：<asp:DropDownList id="ddRoomNum" runat="server" DataTextField="Key" DataValueField="Key" />
泊数：<asp:DropDownList id="ddStayNum" runat="server" DataTextField="Key" DataValueField="Key" /></p>
<p>男性：<asp:DropDownList id="ddMenNum" runat="server" DataTextField="Value" DataValueField="Key" />
女性：<asp:DropDownList id="ddWomenNum" runat="server" DataTextField="Value" DataValueField="Key" />
<asp:CheckBox id="cbChildNum" runat="server" Text="子供あり" /></p>
<p><asp:Label id="lblStockError" runat="server" ForeColor="Red" /></p>
<asp:Label id="hdnFormReserve" runat="server" Visible="false" />
<asp:Button id="btNext" runat="server" Text="次へ" />
</form>
</body>
</html>
