<%@ Page language="c#" Codebehind="LimitSrchRslt.aspx.cs" AutoEventWireup="false" Inherits="Starts.Mitetor.User.Hotel.GiriGiri.LimitSrchRslt" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>直前割プラン検索結果</title></head>
<body>
<form id="srchRlst" method="post" runat="server">
<h1>直前割プラン検索結果</h1>
<asp:ImageButton id="imgBackFirst" runat="server" ImageUrl="/Hotel/images/button.gif" AlternateText="検索条件へ戻る" />
<table><tr><th>エリア・施設</th><td><asp:Label id="lblFacilityName" runat="server" /></td></tr>
<tr><th>宿泊日</th><td><asp:Label id="lblCheckInDate" runat="server" /><asp:Label id="lblCheckInFrom" runat="server" Visible="false" /></td></tr>
<tr><th>人数</th><td><asp:Label id="lblLodgNum" runat="server" /></td></tr>
<tr><th>部屋タイプ</th><td><asp:Label id="lblRoomType" runat="server" /></td></tr>
<tr><th>料金</th><td><asp:Label id="lblPlanBasePrice" runat="server" /></td></tr></table>
<table border="1">
<asp:Repeater id="rpRsltDay" runat="server"><ItemTemplate>
<tr><td id="tdDate" runat="server"><%# DataBinder.Eval(Container.DataItem, "RESULT_DATE_TEXT") %><asp:Label id="lblCheckIn" runat="server" Visible="false" Text='<%# ((DateTime)DataBinder.Eval(Container.DataItem, "RESULT_CHECK_IN")).ToString("yyyy/MM/dd") %>' /></td><td id="tdDofW" runat="server"><%# DataBinder.Eval(Container.DataItem, "RESULT_DAYOFWEEK_TEXT") %></td>
<asp:PlaceHolder runat="server" Visible='<%# DataBinder.Eval(Container.DataItem, "RESULT_VISIBLE_NON") %>'><td colspan="5">該当するプランはありません</td></tr></asp:PlaceHolder>
<asp:Repeater id="rpRsltRow" runat="server" OnItemCommand="GotoPopup_Repeater"><ItemTemplate>
<asp:Label id="lblTrStart" runat="server" /><td><asp:Label id="lblRsltFacility" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "RESULT_FACILITY_NAME") %>' /><%# DataBinder.Eval(Container.DataItem, "RESULT_AREA_NAME") %></td>
<td><asp:LinkButton id="lkbRsltPlanName" runat="server" CommandName="Popup" Text='<%# DataBinder.Eval(Container.DataItem, "RESULT_PLAN_NAME") %>' /></td>
<td><%# DataBinder.Eval(Container.DataItem, "RESULT_LODGING_NUM") %></td><td><s><%# DataBinder.Eval(Container.DataItem, "RESULT_PLAN_NORMAL_PRICE") %>円</s> <%# DataBinder.Eval(Container.DataItem, "RESULT_STOCK_DISP_PRICE") %>円 <%# DataBinder.Eval(Container.DataItem, "RESULT_PERCENT") %></td><td><%# DataBinder.Eval(Container.DataItem, "RESULT_LIQUIDATION") %> <%# DataBinder.Eval(Container.DataItem, "RESULT_TIME") %>まで
<span style="display:none"><asp:Label id="lblRsltFacilityId" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "RESULT_FACILITY_ID") %>' /><asp:Label id="lblRsltPlanId" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "RESULT_PLAN_ID") %>' /><asp:Label id="lblRsltLodgingMin" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "RESULT_LODGING_MIN") %>' /><asp:Label id="lblRsltLodgingMax" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "RESULT_LODGING_MAX") %>' /><asp:Label id="lblRsltBasePrice" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "RESULT_BASE_PRICE") %>' /><asp:Label id="lblRsltDispPrice" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "RESULT_STOCK_DISP_PRICE") %>' /><asp:Label id="lblRsltNormalPrice" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "RESULT_PLAN_NORMAL_PRICE") %>' /><asp:Label id="lblRsltCheckIn" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "RESULT_CHECK_IN") %>' /><asp:Label id="lblRsltAreaId" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "RESULT_AREA_ID") %>' /></span></td><asp:Label id="lblTrEnd" runat="server" />
</ItemTemplate></asp:Repeater>
<asp:PlaceHolder runat="server" Visible='<%# DataBinder.Eval(Container.DataItem, "RESULT_VISIBLE_EXIST") %>'></tr></asp:PlaceHolder>
</ItemTemplate></asp:Repeater>
</table>
<asp:ImageButton id="imgBackScond" runat="server" ImageUrl="/Hotel/images/button.gif" AlternateText="検索条件へ戻る" />
<p><asp:HyperLink id="hlCom" runat="server" /></p>
</form>
</body>
</html>
