<%@ Page language="c#" Codebehind="ReserveInfo.aspx.cs" AutoEventWireup="false" Inherits="Torlato.Mitetor.User.Common.Reserve.ReserveInfo" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>予約照会</title>
<script type="text/javascript">function ShowMsg(t, k) { if (k == "confirm") return confirm(t); alert(t); return false; }</script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<p><asp:HyperLink id="hlCom" runat="server" /></p>
<p><asp:Label id="lblName" runat="server" /> 様のご予約 <asp:Label id="lblRsvNum" runat="server" />件 (<asp:Label id="lblName2" runat="server" />)</p>
<p><asp:Button id="btnPre" runat="server" Text="前へ" /> <asp:Label id="lblPage" runat="server" Text="1" />/<asp:Label id="lblPageAll" runat="server" /> <asp:Button id="btnNext" runat="server" Text="次へ" /></p>
<asp:TextBox id="tbSelectRsv" runat="server" Visible="false" />
<asp:Repeater id="rpRsvList" runat="server"><ItemTemplate>
<table border="1"><tr><td>
<asp:Label id="lblNum" runat="server" /> 予約番号：<asp:Label id="lblRsvNo" runat="server" /> <asp:Label id="lblFacName" runat="server" />
<asp:TextBox id="tbRsvId" runat="server" Visible="false" /><asp:TextBox id="tbPlan" runat="server" Visible="false" /><asp:TextBox id="tbFacId" runat="server" Visible="false" /><asp:TextBox id="tbLimitYYYYMMDD" runat="server" Visible="false" />
<br>宿泊日：<asp:Label id="lblStayDate" runat="server" /> 申込日：<asp:Label id="lblRegDate" runat="server" /> チェックイン：<asp:Label id="lblChkTime" runat="server" />
<br>男性<asp:Label id="lblMenNum" runat="server" /> 女性<asp:Label id="lblWomenNum" runat="server" /> <asp:Label id="lblChild" runat="server" /> 部屋<asp:Label id="lblRoomCnt" runat="server" /> <asp:Label id="lblStayCnt" runat="server" /> <asp:Label id="lblDayCnt" runat="server" />
<asp:Repeater id="rpOption" runat="server"><ItemTemplate>
<br><asp:Label id="lblDtDate" runat="server" /> <asp:Label id="lblDtPlan" runat="server" /> <asp:Label id="lblDtStBase" runat="server" /> <asp:Label id="lblDtStDisp" runat="server" /> <asp:Label id="lblDtStayNum" runat="server" /> <asp:Label id="lblSp" runat="server" />
<asp:Repeater id="rpIn2Opt" runat="server"><ItemTemplate><br>&nbsp;<asp:Label id="lblOptName" runat="server" /> <asp:Label id="lblOptCost" runat="server" /> <asp:Label id="lblOptNum" runat="server" /></ItemTemplate></asp:Repeater>
</ItemTemplate></asp:Repeater>
<asp:Panel id="pnlBP" runat="server"><br>誕生日プレゼント：<asp:Label id="lblBirthPre" runat="server" /></asp:Panel>
<br>小計：<asp:Label id="lblSum" runat="server" />
<asp:Panel id="pnlServiceHappy" runat="server"><asp:Label id="lbService" runat="server" /></asp:Panel>
<asp:Panel id="pnlServiceTerm" runat="server"><asp:Label id="lbSeason" runat="server" /></asp:Panel>
<br>キャンセル料：<asp:Label id="lbCanPrice" runat="server" /> 変更期限：<asp:Label id="lblLimitDateTime" runat="server" />
<br><asp:Label id="lblHtlTaxText" runat="server" /><asp:Label id="lblOsnTaxText" runat="server" />
<br><asp:Button id="btnDetail" runat="server" Text="詳細" OnClick="btnDetail_Click" />
<asp:Panel id="pnlRsvUpdateOk" runat="server"><asp:LinkButton id="lbUpOption" runat="server" OnClick="UpOption_Click">オプション変更</asp:LinkButton> <asp:LinkButton id="lbCancel" runat="server" OnClick="Cancel_Click">予約取消</asp:LinkButton></asp:Panel>
<asp:Panel id="pnlRsvUpdateNo" runat="server">変更期限を過ぎています</asp:Panel>
<asp:Panel id="pnlCancel" runat="server">取消済み</asp:Panel>
</td></tr></table>
</ItemTemplate></asp:Repeater>
</form>
</body>
</html>
