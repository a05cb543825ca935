<%@ Page language="c#" Codebehind="RiidllePlanFirst.aspx.cs" AutoEventWireup="false" Inherits="Starts.Mitetor.User.Common.Reserve.ReserveThird" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>オプションの詳細</title>
<script type="text/javascript">function ShowMsg(t, k) { if (k == "confirm") return confirm(t); alert(t); return false; }</script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<p><asp:HyperLink id="hlCom" runat="server" /></p>
<p><asp:Label id="lblFacilityName" runat="server" /></p>
<asp:DataList id="dlOptionFirst" runat="server"><ItemTemplate>
<p><asp:Label id="lblDate" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "S_CHECKIN_DATE") %>' /></p>
<asp:Panel id="pnlOptionDetail" runat="server"><asp:DataList id="dlOptionSecond" runat="server"><ItemTemplate>
<asp:Label id="lblOptionId" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "N_OPTION_ID") %>' /><%# DataBinder.Eval(Container.DataItem, "S_OPTION_NAME") %> <%# DataBinder.Eval(Container.DataItem, "S_DISP_PRICE") %>円<asp:Label id="hdnCountFlag" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "B_COUNT_FLAG") %>' />
<br>数量：<asp:Label id="lblUnit" runat="server" /><asp:DropDownList id="ddUnitNum" runat="server" DataTextField="Value" DataValueField="Key" /><asp:Label id="lblUnitNum" runat="server" /><asp:Label id="lblUnitNumVal" runat="server" /><asp:Label id="lblErrUnitNum" runat="server" ForeColor="Red" Visible="false" Text="数量を選択してください。" />
<asp:Panel id="pnlNesQuestion" runat="server"><br><asp:Label id="lblNesQuestion" runat="server" /><asp:RadioButtonList id="rblNesQuestion" runat="server" DataTextField="S_SUB_QUESTION_TEXT" DataValueField="N_SUB_QUESTION_ID" /></asp:Panel><asp:Label id="lblErrNesQuestion" runat="server" ForeColor="Red" Visible="false" Text="必須項目を選択してください。" />
<asp:Panel id="pnlOptionTime" runat="server"><br><asp:Label id="lblOptionTime" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "S_OPTION_TIME") %>' /><asp:DropDownList id="ddOptionTime" runat="server" DataTextField="S_OPTION_TIME_TEXT" DataValueField="N_OPTION_TIME_ID" /></asp:Panel><asp:Label id="lblErrOptionTime" runat="server" ForeColor="Red" Visible="false" Text="時間帯を選択してください。" />
<asp:Panel id="pnlOtherQuestion" runat="server"><br><asp:CheckBoxList id="cblOtherQuestion" runat="server" DataTextField="S_OTHERS_QUESTION_TEXT" DataValueField="N_OTHERS_QUESTION_ID" /></asp:Panel>
</ItemTemplate></asp:DataList></asp:Panel>
</ItemTemplate></asp:DataList>
<asp:Panel id="pnBirthdayTitle" runat="server"><p>誕生日プレゼント</p></asp:Panel>
<asp:DataList id="dlBirthFirst" runat="server"><ItemTemplate>
<asp:Label id="hdnOptionIDBd" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "N_OPTION_ID") %>' /><asp:Label id="lblOptionNameBd" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "S_OPTION_NAME") %>' /><asp:Label id="hdnCountFlagBd" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "B_COUNT_FLAG") %>' /><asp:Panel id="pnlOptionDispPriceBd" runat="server"><asp:Label id="lblOptionDispPriceBd" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "S_DISP_PRICE") %>' />円<asp:Label id="hdnBasePriceBd" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "S_BASE_PRICE") %>' /></asp:Panel>
<br>数量：<asp:Label id="lblUnitBd" runat="server" /><asp:DropDownList id="ddUnitNumBd" runat="server" DataTextField="Value" DataValueField="Key" /><asp:Label id="lblUnitNumBd" runat="server" /><asp:Label id="lblUnitNumValBd" runat="server" /><asp:Label id="lblErrUnitNumBd" runat="server" ForeColor="Red" Visible="false" Text="数量を選択してください。" />
<asp:Panel id="pnlNesQuestionBd" runat="server"><br><asp:Label id="lblNesQuestionBd" runat="server" /><asp:RadioButtonList id="rblNesQuestionBd" runat="server" DataTextField="S_SUB_QUESTION_TEXT" DataValueField="N_SUB_QUESTION_ID" /></asp:Panel><asp:Label id="lblErrNesQuestionBd" runat="server" ForeColor="Red" Visible="false" Text="必須項目を選択してください。" />
<asp:Panel id="pnlOptionTimeBd" runat="server"><br><asp:Label id="lblOptionTimeBd" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "S_OPTION_TIME") %>' /><asp:DropDownList id="ddOptionTimeBd" runat="server" DataTextField="S_OPTION_TIME_TEXT" DataValueField="N_OPTION_TIME_ID" /></asp:Panel><asp:Label id="lblErrOptionTimeBd" runat="server" ForeColor="Red" Visible="false" Text="時間帯を選択してください。" />
<asp:Panel id="pnlOtherQuestionBd" runat="server"><br><asp:CheckBoxList id="cblOtherQuestionBd" runat="server" DataTextField="S_OTHERS_QUESTION_TEXT" DataValueField="N_OTHERS_QUESTION_ID" /></asp:Panel>
</ItemTemplate></asp:DataList>
<asp:Label id="hdnFormReserve" runat="server" Visible="false" />
<asp:Button id="btNext" runat="server" Text="次へ" />
</form>
</body>
</html>
