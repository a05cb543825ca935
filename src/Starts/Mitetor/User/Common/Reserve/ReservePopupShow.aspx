<%@ Page language="c#" Codebehind="ReserveHistoryDetailShow.aspx.cs" AutoEventWireup="false" Inherits="Torlato.Mitetor.User.Common.Reserve.ReservePopupShow" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>予約詳細</title></head>
<body>
<form id="Form1" method="post" runat="server">
<asp:Label id="lblFacilityId" runat="server" Visible="false" /><asp:Label id="lblReserveNo" runat="server" Visible="false" />
<p>施設：<asp:Label id="lblFacilityName" runat="server" /> 電話：<asp:Label id="lblFacilityTel" runat="server" /></p>
<p>住所：<asp:Label id="lblFacilityAddress" runat="server" /> アクセス：<asp:Label id="lblFacilityTraffic" runat="server" /> 駐車場：<asp:Label id="lblFacilityParking" runat="server" /></p>
<p>チェックイン日：<asp:Label id="lblCheckinDate" runat="server" /> プラン：<asp:Label id="lblPlan" runat="server" /> チェックイン時刻：<asp:Label id="lblCheckinTime" runat="server" /> 交通：<asp:Label id="lblTraffic" runat="server" /></p>
<asp:Repeater id="rpDate" runat="server"><ItemTemplate><p><%# DataBinder.Eval(Container.DataItem, "date") %> <%# DataBinder.Eval(Container.DataItem, "detail") %></p></ItemTemplate></asp:Repeater>
<asp:DataList id="dlOptionFirst" runat="server"><ItemTemplate><asp:Panel id="pnlOptionDetail" runat="server"><asp:Repeater id="rpOptionSecond" runat="server"><ItemTemplate><%# DataBinder.Eval(Container.DataItem, "S_OPTION_NAME") %> <%# DataBinder.Eval(Container.DataItem, "N_DISP_PRICE") %>円 <asp:Label id="lblOptionUnit" runat="server" /> <asp:Label id="lblUnitOS" runat="server" /><asp:Label id="lblUnitNumValOS" runat="server" /><asp:Panel id="pnlNesQuestion" runat="server"><asp:Label id="lblNesQuestion" runat="server" /> <%# DataBinder.Eval(Container.DataItem, "S_NES_QUESTION_ANS") %></asp:Panel><asp:Panel id="pnlOptionTime" runat="server"><%# DataBinder.Eval(Container.DataItem, "S_OPTION_TIME_TITLE") %> <%# DataBinder.Eval(Container.DataItem, "S_OPTION_TIME_ANS") %></asp:Panel><asp:Panel id="pnlOtherQuestion" runat="server"><%# DataBinder.Eval(Container.DataItem, "S_OTH_QUESTION_ANS") %></asp:Panel>
</ItemTemplate></asp:Repeater></asp:Panel></ItemTemplate></asp:DataList>
<asp:Panel id="pnlBirthday" runat="server"><p>誕生日プレゼント：<asp:Label id="lblBirthday" runat="server" /></p><asp:Repeater id="rpBirthFirst" runat="server"><ItemTemplate><%# DataBinder.Eval(Container.DataItem, "S_OPTION_NAME") %> <asp:Panel id="pnlOptionDispPriceBd" runat="server"><%# DataBinder.Eval(Container.DataItem, "N_DISP_PRICE") %>円</asp:Panel><asp:Label id="lblUnitBd" runat="server" /><asp:Label id="lblUnitNumValBd" runat="server" /><asp:Panel id="pnlNesQuestionBd" runat="server"><asp:Label id="lblNesQuestionBd" runat="server" /> <%# DataBinder.Eval(Container.DataItem, "S_NES_QUESTION_ANS") %></asp:Panel><asp:Panel id="pnlOptionTimeBd" runat="server"><%# DataBinder.Eval(Container.DataItem, "S_OPTION_TIME_TITLE") %> <%# DataBinder.Eval(Container.DataItem, "S_OPTION_TIME_ANS") %></asp:Panel><asp:Panel id="pnlOtherQuestionBd" runat="server"><%# DataBinder.Eval(Container.DataItem, "S_OTH_QUESTION_ANS") %></asp:Panel>
</ItemTemplate></asp:Repeater></asp:Panel>
<p>合計：<asp:Label id="lblTotalPrice" runat="server" /></p>
<asp:Panel id="pnlFreeQuestionFirst" runat="server"><p><asp:Label id="lblFreeQuestionFirst" runat="server" />：<asp:Label id="lblAnswerFirst" runat="server" /></p></asp:Panel>
<asp:Panel id="pnlFreeQuestionScond" runat="server"><p><asp:Label id="lblFreeQuestionScond" runat="server" />：<asp:Label id="lblAnswerScond" runat="server" /></p></asp:Panel>
<asp:Panel id="pnlFreeQuestionThird" runat="server"><p><asp:Label id="lblFreeQuestionThird" runat="server" />：<asp:Label id="lblAnswerThird" runat="server" /></p></asp:Panel>
<asp:Panel id="pnlFreeQuestionForth" runat="server"><p><asp:Label id="lblFreeQuestionForth" runat="server" />：<asp:Label id="lblAnswerForth" runat="server" /></p></asp:Panel>
<asp:Panel id="pnlFreeQuestionFifth" runat="server"><p><asp:Label id="lblFreeQuestionFifth" runat="server" />：<asp:Label id="lblAnswerFifth" runat="server" /></p></asp:Panel>
<p>氏名：<asp:Label id="lblName" runat="server" />（<asp:Label id="lblNamePron" runat="server" />） 電話：<asp:Label id="lblTel" runat="server" /> 〒<asp:Label id="lblZipCode" runat="server" /> <asp:Label id="lblAddress" runat="server" /></p>
<p>年齢：<asp:Label id="lblAge" runat="server" /> 性別：<asp:Label id="lblSex" runat="server" /> 職業：<asp:Label id="lblJob" runat="server" /> メール：<asp:Label id="lblEmail" runat="server" /></p>
<asp:Panel id="pnlAttention" runat="server"><asp:Label id="lblAttention" runat="server" /></asp:Panel>
<asp:Panel id="pnlService" runat="server" Visible="false"><asp:Label id="lblService" runat="server" /></asp:Panel>
<asp:Panel id="pnlSpecial" runat="server"><asp:Label id="lblSpecialDetail" runat="server" /></asp:Panel>
<p><asp:Label id="lblHtlTaxText" runat="server" /><asp:Label id="lblOsnTaxText" runat="server" /></p>
</form>
</body>
</html>
