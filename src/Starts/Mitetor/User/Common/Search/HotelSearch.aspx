<%@ Page language="c#" Codebehind="HotelSearch.aspx.cs" AutoEventWireup="false" Inherits="Starts.Mitetor.User.Common.Search.HotelSearch" %>
<%@ Register TagPrefix="uc1" TagName="IncSrchlCal" Src="../include/IncSrchlCal.ascx" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>ホテル詳細検索</title></head>
<body>
<form id="Form1" method="post" runat="server">
<h1>ホテル詳細検索</h1>
<asp:Panel id="Panel1" runat="server">
<table><tr>
<td><uc1:IncSrchlCal id="CalFirst" runat="server" /></td>
<td><uc1:IncSrchlCal id="CalScond" runat="server" /></td>
<td><uc1:IncSrchlCal id="CalThird" runat="server" /></td>
<td><uc1:IncSrchlCal id="CalFourth" runat="server" /></td>
</tr></table>
</asp:Panel>
<p class="error"><asp:Label id="lblErrSelectErrDateMsg" runat="server" /></p>
<table id="tblSearch" runat="server">
<tr><th>宿泊日</th><td>
<asp:DropDownList id="drpdlYear" runat="server" />年
<asp:DropDownList id="drpdlMonth" runat="server" />月
<asp:DropDownList id="drpdlDay" runat="server" />日
<asp:DropDownList id="drpdlStayDay" runat="server" />泊
<asp:DropDownList id="drpdlLodgingNum" runat="server" />名
<asp:DropDownList id="drpdlRoomCnt" runat="server" Visible="false" />
</td></tr>
<tr><th>エリア</th><td>
<asp:CheckBox id="chkAllAreaID" runat="server" Text="指定なし" />
<asp:DataList id="dlPrefecture" runat="server">
<ItemTemplate>
<asp:Label id="lblPrefectureID" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "PREFECTURE_ID") %>' />
<b><%# DataBinder.Eval(Container.DataItem, "PREFECTURE_NAME") %></b>
<asp:Repeater id="rptAreaList" runat="server">
<ItemTemplate><div>
<input type="checkbox" id="chkbx0" runat="server" visible="false" /><asp:Label id="lbl0" runat="server" />
<input type="checkbox" id="chkbx1" runat="server" visible="false" /><asp:Label id="lbl1" runat="server" />
<input type="checkbox" id="chkbx2" runat="server" visible="false" /><asp:Label id="lbl2" runat="server" />
<input type="checkbox" id="chkbx3" runat="server" visible="false" /><asp:Label id="lbl3" runat="server" />
</div></ItemTemplate>
</asp:Repeater>
</ItemTemplate>
</asp:DataList>
</td></tr>
<tr><th>料金</th><td>
<select id="selctMinPrice" runat="server">
<option value="0" selected>下限なし</option><option value="5000">5,000円</option><option value="10000">10,000円</option><option value="15000">15,000円</option><option value="20000">20,000円</option><option value="30000">30,000円</option>
</select>～
<select id="selctMaxPrice" runat="server">
<option value="-1" selected>上限なし</option><option value="10000">10,000円</option><option value="15000">15,000円</option><option value="20000">20,000円</option><option value="30000">30,000円</option><option value="50000">50,000円</option>
</select>
</td></tr>
<tr><th>部屋クラス</th><td><asp:CheckBoxList id="chkRoomClass" runat="server" RepeatDirection="Horizontal" /></td></tr>
<tr><th>プランタイプ</th><td><asp:RadioButtonList id="rdbPlan_Type" runat="server" RepeatDirection="Horizontal" /></td></tr>
<tr><th>部屋タイプ</th><td><asp:CheckBoxList id="chkRoomType" runat="server" RepeatDirection="Horizontal" /></td></tr>
</table>
<asp:ImageButton id="btSearch_1" runat="server" AlternateText="検索" />
<asp:ImageButton id="btSearch_2" runat="server" AlternateText="検索" />
</form>
</body>
</html>
