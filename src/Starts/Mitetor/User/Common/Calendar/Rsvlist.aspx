<%@ Page language="c#" Codebehind="Rsvlist.aspx.cs" AutoEventWireup="false" Inherits="Starts.Mitetor.User.Common.Calendar.Rsvlist" %>
<%@ Register TagPrefix="uc" TagName="OZPlanCal" Src="../include/IncOZPlanCalendar.ascx" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>空室カレンダー</title></head>
<body>
<form id="Form1" method="post" runat="server">
<table>
<tr><td id="tdFacilityName1" runat="server"><asp:HyperLink id="hylHotelName" runat="server" /></td>
<td id="tdFacilityName2" runat="server"><asp:Label id="lblFacilityName" runat="server" />の空室カレンダー</td></tr>
</table>
<asp:Label id="lblFacilityId" runat="server" Visible="false" />
<asp:Label id="lblPerson" runat="server" Visible="false" />
<asp:Label id="lblRsrvDate" runat="server" Visible="false" />
<asp:Label id="lblPlanCategory" runat="server" Visible="false" />
<p>プラン種別：<asp:DropDownList id="drpdlFormType" runat="server" />
<asp:Button id="btSelectPlanCarendar" runat="server" Text="表示" OnClick="btSelectPlan_Click" /></p>
<table><tr>
<td id="tdNumber1" runat="server"><asp:LinkButton id="lnkbtNumber1" runat="server">1名</asp:LinkButton></td>
<td id="tdNumber2" runat="server"><asp:LinkButton id="lnkbtNumber2" runat="server">2名</asp:LinkButton></td>
<td id="tdNumber3" runat="server"><asp:LinkButton id="lnkbtNumber3" runat="server">3名</asp:LinkButton></td>
<td id="tdNumber4" runat="server"><asp:LinkButton id="lnkbtNumber4" runat="server">4名</asp:LinkButton></td>
</tr></table>
<p><asp:LinkButton id="lnkbtPrev" runat="server">＜前の週</asp:LinkButton> | <asp:LinkButton id="lnkbtNow" runat="server">今週</asp:LinkButton> | <asp:LinkButton id="lnkbtNext" runat="server">次の週＞</asp:LinkButton></p>
<table border="1">
<tr id="trDayTitle" runat="server"><td>プラン</td><td id="tdDay0" runat="server"><asp:Label id="lblDay0" runat="server" /></td><td id="tdDay1" runat="server"><asp:Label id="lblDay1" runat="server" /></td><td id="tdDay2" runat="server"><asp:Label id="lblDay2" runat="server" /></td><td id="tdDay3" runat="server"><asp:Label id="lblDay3" runat="server" /></td><td id="tdDay4" runat="server"><asp:Label id="lblDay4" runat="server" /></td><td id="tdDay5" runat="server"><asp:Label id="lblDay5" runat="server" /></td><td id="tdDay6" runat="server"><asp:Label id="lblDay6" runat="server" /></td></tr>
<asp:Repeater id="rpWeek" runat="server">
<ItemTemplate>
<tr><td><asp:HyperLink id="hylPlanName" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "PLAN_NAME") %>' />
<asp:Label id="lblPlanId" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "PLAN_ID") %>' />
<asp:Label id="lblPlanNM" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "PLAN_NAME") %>' />
<asp:Label id="lblPlanType" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "PLAN_TYPE") %>' />
<br><asp:Label id="lblRoomName" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "ROOM_NAME") %>' />
<asp:Label id="lblLodgingMin" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "LODGING_MIN") %>' />～<asp:Label id="lblLodgingMax" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "LODGING_MAX") %>' />名</td>
<td style="<%# CellBackColor[0] %>"><asp:Label id="lblState0" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "STATE0") %>' /><br><asp:LinkButton id="lbtStock0" runat="server" OnClick="Click_StockLink" Visible='<%# Convert.ToString(DataBinder.Eval(Container.DataItem, "STATE0")) == "○" || Convert.ToString(DataBinder.Eval(Container.DataItem, "STATE0")) == "△" %>' Text='<%# DataBinder.Eval(Container.DataItem, "DISP_PRICE0") + "円" %>' /><asp:Label id="lblPlanBasePrice0" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "BASE_PRICE0") %>' /><asp:Label id="lblPlanDispPrice0" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "DISP_PRICE0") %>' /></td>
<td style="<%# CellBackColor[1] %>"><asp:Label id="lblState1" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "STATE1") %>' /><br><asp:LinkButton id="lbtStock1" runat="server" OnClick="Click_StockLink" Visible='<%# Convert.ToString(DataBinder.Eval(Container.DataItem, "STATE1")) == "○" || Convert.ToString(DataBinder.Eval(Container.DataItem, "STATE1")) == "△" %>' Text='<%# DataBinder.Eval(Container.DataItem, "DISP_PRICE1") + "円" %>' /><asp:Label id="lblPlanBasePrice1" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "BASE_PRICE1") %>' /><asp:Label id="lblPlanDispPrice1" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "DISP_PRICE1") %>' /></td>
<td style="<%# CellBackColor[2] %>"><asp:Label id="lblState2" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "STATE2") %>' /><br><asp:LinkButton id="lbtStock2" runat="server" OnClick="Click_StockLink" Visible='<%# Convert.ToString(DataBinder.Eval(Container.DataItem, "STATE2")) == "○" || Convert.ToString(DataBinder.Eval(Container.DataItem, "STATE2")) == "△" %>' Text='<%# DataBinder.Eval(Container.DataItem, "DISP_PRICE2") + "円" %>' /><asp:Label id="lblPlanBasePrice2" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "BASE_PRICE2") %>' /><asp:Label id="lblPlanDispPrice2" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "DISP_PRICE2") %>' /></td>
<td style="<%# CellBackColor[3] %>"><asp:Label id="lblState3" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "STATE3") %>' /><br><asp:LinkButton id="lbtStock3" runat="server" OnClick="Click_StockLink" Visible='<%# Convert.ToString(DataBinder.Eval(Container.DataItem, "STATE3")) == "○" || Convert.ToString(DataBinder.Eval(Container.DataItem, "STATE3")) == "△" %>' Text='<%# DataBinder.Eval(Container.DataItem, "DISP_PRICE3") + "円" %>' /><asp:Label id="lblPlanBasePrice3" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "BASE_PRICE3") %>' /><asp:Label id="lblPlanDispPrice3" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "DISP_PRICE3") %>' /></td>
<td style="<%# CellBackColor[4] %>"><asp:Label id="lblState4" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "STATE4") %>' /><br><asp:LinkButton id="lbtStock4" runat="server" OnClick="Click_StockLink" Visible='<%# Convert.ToString(DataBinder.Eval(Container.DataItem, "STATE4")) == "○" || Convert.ToString(DataBinder.Eval(Container.DataItem, "STATE4")) == "△" %>' Text='<%# DataBinder.Eval(Container.DataItem, "DISP_PRICE4") + "円" %>' /><asp:Label id="lblPlanBasePrice4" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "BASE_PRICE4") %>' /><asp:Label id="lblPlanDispPrice4" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "DISP_PRICE4") %>' /></td>
<td style="<%# CellBackColor[5] %>"><asp:Label id="lblState5" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "STATE5") %>' /><br><asp:LinkButton id="lbtStock5" runat="server" OnClick="Click_StockLink" Visible='<%# Convert.ToString(DataBinder.Eval(Container.DataItem, "STATE5")) == "○" || Convert.ToString(DataBinder.Eval(Container.DataItem, "STATE5")) == "△" %>' Text='<%# DataBinder.Eval(Container.DataItem, "DISP_PRICE5") + "円" %>' /><asp:Label id="lblPlanBasePrice5" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "BASE_PRICE5") %>' /><asp:Label id="lblPlanDispPrice5" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "DISP_PRICE5") %>' /></td>
<td style="<%# CellBackColor[6] %>"><asp:Label id="lblState6" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "STATE6") %>' /><br><asp:LinkButton id="lbtStock6" runat="server" OnClick="Click_StockLink" Visible='<%# Convert.ToString(DataBinder.Eval(Container.DataItem, "STATE6")) == "○" || Convert.ToString(DataBinder.Eval(Container.DataItem, "STATE6")) == "△" %>' Text='<%# DataBinder.Eval(Container.DataItem, "DISP_PRICE6") + "円" %>' /><asp:Label id="lblPlanBasePrice6" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "BASE_PRICE6") %>' /><asp:Label id="lblPlanDispPrice6" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "DISP_PRICE6") %>' /></td>
</tr>
</ItemTemplate>
</asp:Repeater>
</table>
<uc:OZPlanCal id="ucOZPlanCal" runat="server" />
<p><asp:Image id="imgAttention" runat="server" AlternateText="注意事項" /><asp:Label id="lblAttention" runat="server" /></p>
<p><asp:Image id="imgCancel" runat="server" AlternateText="キャンセル規定" /><asp:Label id="lblCancel_Attention" runat="server" /></p>
</form>
</body>
</html>
