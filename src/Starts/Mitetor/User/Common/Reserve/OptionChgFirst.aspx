<%@ Page language="c#" Codebehind="OptionChgFirst.aspx.cs" AutoEventWireup="false" Inherits="Starts.Mitetor.User.Common.Reserve.OptionChgFirst" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>オプション変更</title>
<script type="text/javascript">function ShowMsg(t, k) { if (k == "confirm") return confirm(t); alert(t); return false; }</script>
</head>
<body>
<form id="Form1" method="post" runat="server">
<p><asp:HyperLink id="hlCom" runat="server" /></p>
<p><asp:Label id="lblFacilityName" runat="server" /></p>
<asp:DataList id="dlOptionFirst" runat="server"><ItemTemplate>
<p><%# DataBinder.Eval(Container.DataItem, "S_CHECKIN_DATE") %></p><asp:Label id="hdnDate" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "S_LODGING_DATE") %>' />
<asp:Panel id="pnlFirst" runat="server"><asp:DataList id="dlOptionSecond" runat="server"><ItemTemplate>
<asp:CheckBox id="cbOptionNamePrice" runat="server" Checked='<%# Convert.ToBoolean(DataBinder.Eval(Container.DataItem, "B_SELECTED")) %>' Visible='<%# Convert.ToBoolean(DataBinder.Eval(Container.DataItem, "B_OPTION_VISIBLE")) %>' />
<asp:Label id="lblOptionName" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "S_OPTION_NAME") %>' /> <asp:Label id="lblDispPrice" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "S_DISP_PRICE") %>' />円
<asp:Label id="lblSoldOut" runat="server" Text="完売" Visible='<%# Convert.ToBoolean(DataBinder.Eval(Container.DataItem, "B_KANBAI_VISIBLE")) %>' />
<asp:Label id="lblReady" runat="server" Text="準備中" Visible='<%# Convert.ToBoolean(DataBinder.Eval(Container.DataItem, "B_READY_VISIBLE")) %>' />
<asp:Label id="hdnOptionID" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "N_OPTION_ID") %>' /><asp:Label id="hdnBasePrice" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "S_BASE_PRICE") %>' /><asp:Label id="lblPreserveFlag" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "B_PRERESERVE_FLAG") %>' /><asp:Label id="hdnReserveNum" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "N_RESERVE_NUM") %>' /><asp:Label id="hdnNesQuestionText" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "S_NES_QUESTION_TEXT") %>' /><asp:Label id="hdnOptionTimeText" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "S_OPTION_TIME_TEXT") %>' /><asp:Label id="hdnOtherQuestionText" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "S_OTHER_QUESTION_TEXT") %>' />
</ItemTemplate></asp:DataList></asp:Panel>
<asp:Panel id="pnlScond" runat="server" Visible="false">この日のオプションはありません</asp:Panel>
</ItemTemplate></asp:DataList>
<asp:Label id="hdnFormReserve" runat="server" Visible="false" /><asp:Label id="hdnReserveNo" runat="server" Visible="false" /><asp:Label id="hdnLimitTime" runat="server" Visible="false" />
<asp:Button id="btNext" runat="server" Text="次へ" />
</form>
</body>
</html>
