<%@ Page language="c#" Codebehind="LimitSrch.aspx.cs" AutoEventWireup="false" Inherits="Starts.Mitetor.User.Hotel.GiriGiri.LimitSrch" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>直前割プラン検索</title></head>
<body>
<form id="Form1" method="post" runat="server">
<h1>ギリギリ直前割</h1>
<h2>おすすめプラン</h2>
<asp:Repeater id="rpLeadPlan" runat="server"><ItemTemplate>
<div class="lead"><img src='<%# DataBinder.Eval(Container.DataItem, "LEAD_IMAGE_URL") %>' alt=""> <asp:LinkButton id="lbtLeadAreFacility" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "LEAD_AREA_FACILITY") %>' />
<asp:Label id="lblGFacilityId" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "FACILITY_ID") %>' />
<%# DataBinder.Eval(Container.DataItem, "LEAD_INTRODUCTION") %> 通常<s><%# DataBinder.Eval(Container.DataItem, "PLAN_NORMAL_PRICE") %>円</s> → 特別価格 <%# DataBinder.Eval(Container.DataItem, "PLAN_DISP_PRICE") %>円（<%# DataBinder.Eval(Container.DataItem, "LEAD_PERCENT") %>%OFF）</div>
</ItemTemplate></asp:Repeater>
<h2>空室カレンダー</h2>
<table border="1">
<tr><th>日付</th><th>1名</th><th>2名</th><th>3名</th><th>4名以上</th></tr>
<asp:Repeater id="rpGiriCal" runat="server"><ItemTemplate>
<tr id="trGiriCalRow" runat="server"><td><%# DataBinder.Eval(Container.DataItem, "CHECK_IN_DATE") %><%# DataBinder.Eval(Container.DataItem, "DAY_OF_WEEK") %><asp:Label id="lblCheckInFrom" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "CHECK_IN_FROM") %>' /></td><td><asp:LinkButton id="lbtStock0" runat="server" Text="1名○" Visible='<%# DataBinder.Eval(Container.DataItem, "VISIBLE_LINK_STOCK_0") %>' /><asp:Label id="lblStock0" runat="server" Text="終了" Visible='<%# DataBinder.Eval(Container.DataItem, "VISIBLE_TEXT_STOCK_0") %>' /><asp:PlaceHolder runat="server" Visible='<%# DataBinder.Eval(Container.DataItem, "VISIBLE_NON_STOCK_0") %>'>×</asp:PlaceHolder></td><td><asp:LinkButton id="lbtStock1" runat="server" Text="2名○" Visible='<%# DataBinder.Eval(Container.DataItem, "VISIBLE_LINK_STOCK_1") %>' /><asp:Label id="lblStock1" runat="server" Text="終了" Visible='<%# DataBinder.Eval(Container.DataItem, "VISIBLE_TEXT_STOCK_1") %>' /><asp:PlaceHolder runat="server" Visible='<%# DataBinder.Eval(Container.DataItem, "VISIBLE_NON_STOCK_1") %>'>×</asp:PlaceHolder></td><td><asp:LinkButton id="lbtStock2" runat="server" Text="3名○" Visible='<%# DataBinder.Eval(Container.DataItem, "VISIBLE_LINK_STOCK_2") %>' /><asp:Label id="lblStock2" runat="server" Text="終了" Visible='<%# DataBinder.Eval(Container.DataItem, "VISIBLE_TEXT_STOCK_2") %>' /><asp:PlaceHolder runat="server" Visible='<%# DataBinder.Eval(Container.DataItem, "VISIBLE_NON_STOCK_2") %>'>×</asp:PlaceHolder></td><td><asp:LinkButton id="lbtStock3" runat="server" Text="4名○" Visible='<%# DataBinder.Eval(Container.DataItem, "VISIBLE_LINK_STOCK_3") %>' /><asp:Label id="lblStock3" runat="server" Text="終了" Visible='<%# DataBinder.Eval(Container.DataItem, "VISIBLE_TEXT_STOCK_3") %>' /><asp:PlaceHolder runat="server" Visible='<%# DataBinder.Eval(Container.DataItem, "VISIBLE_NON_STOCK_3") %>'>×</asp:PlaceHolder></td></tr>
</ItemTemplate></asp:Repeater>
</table>
<h2>条件で探す</h2>
<p>宿泊日 <asp:DropDownList id="ddCheckInDate" runat="server" DataTextField="CHECK_IN_TEXT" DataValueField="CHECK_IN_VALUE" />
人数 <asp:DropDownList id="ddLodgingNum" runat="server" DataTextField="PERSON_TEXT" DataValueField="PERSON_VALUE" />
料金 <asp:DropDownList id="ddPrice" runat="server" DataTextField="PLAN_BASE_PRICE_TEXT" DataValueField="PLAN_BASE_PRICE_VALUE" /></p>
<p>エリア・施設 <asp:CheckBox id="cbFacilityAll" runat="server" Text="全て" AutoPostBack="true" OnCheckedChanged="Check_AreaFacilityAll" /></p>
<asp:DataList id="dlSrchHotel" runat="server" RepeatColumns="3" RepeatDirection="Horizontal"><ItemTemplate>
<asp:CheckBox id="cbAreaFacilityName" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "AREA_FACILITY_NAME") %>' /><asp:Label id="lblFacilityId" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "FACILITY_ID") %>' />
</ItemTemplate></asp:DataList>
<p>部屋タイプ <asp:CheckBox id="cbAllRoomType" runat="server" Text="全て" AutoPostBack="true" OnCheckedChanged="Click_RoomTypeAll" /></p>
<asp:DataList id="dlRoomType" runat="server" RepeatColumns="4" RepeatDirection="Horizontal"><ItemTemplate>
<asp:CheckBox id="cbRoomType" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "ROOM_TYPE_TEXT") %>' /><asp:Label id="lblRoomType" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "ROOM_TYPE_VALUE") %>' />
</ItemTemplate></asp:DataList>
<asp:ImageButton id="imgSearch" runat="server" ImageUrl="/Hotel/images/button.gif" AlternateText="検索" />
<p><asp:HyperLink id="hlCom" runat="server" /></p>
</form>
</body>
</html>
