<%@ Page Language="c#" AutoEventWireup="false" LinePragmas="false" Codebehind="index.cs" Inherits="Starts.Mitetor.User.Hotel._0000.index" %>
<%@ Register TagPrefix="uc" TagName="HeadInf" Src="/Common/include/IncHeaderInfo.ascx" %>
<%@ Register TagPrefix="uc" TagName="MenuBar" Src="/Common/include/IncHeaderMenuBar01.ascx" %>
<%@ Register TagPrefix="uc" TagName="PlanCal" Src="/Common/include/IncHtlSrchCalInfo.ascx" %>
<%@ Register TagPrefix="uc" TagName="Ptool" Src="/Common/include/IncHeaderPtoolInfo.ascx" %>
<html>
<head><uc:HeadInf id="ucHeadInf" runat="server" Title='<%# Title %>' KeyWord='<%# KeyWord %>' Description='<%# Description %>' /></head>
<body>
<form id="frmIndex" runat="server">
<uc:MenuBar id="ucMenuBar" runat="server" />
<uc:Ptool id="ucPtool" runat="server" />
<h1><asp:HyperLink id="hylFacilityName" runat="server" NavigateUrl="index.aspx" /></h1>
<asp:Image id="imgHotelNabication" runat="server" ImageUrl="ffff/images/ffff_name.gif" />
<asp:Image id="imgHotel1" runat="server" ImageUrl="ffff/images/ffff_main1.jpg" />
<h2><asp:Label id="lblFacilityTitle" runat="server" /></h2>
<p><asp:Label id="lblFacilityInfo" runat="server" /></p>
<asp:Image id="imgHotel2" runat="server" ImageUrl="ffff/images/ffff_main2.jpg" />
<div class="conditions">
<div>人数: <a href="index.aspx">指定なし</a> <asp:DataList id="dtlLodgNumList" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow"><ItemTemplate><asp:HyperLink id="hlkLodgNum" runat="server" NavigateUrl='<%# DataBinder.Eval(Container.DataItem, "VALUE") %>' Text='<%# DataBinder.Eval(Container.DataItem, "TEXT") %>' /> </ItemTemplate></asp:DataList></div>
<div>部屋クラス: <asp:DataList id="dtlRoomClassList" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow"><ItemTemplate><asp:HyperLink id="hylRooClass" runat="server" NavigateUrl='<%# DataBinder.Eval(Container.DataItem, "ROOM_CLASS_ID") %>' Text='<%# DataBinder.Eval(Container.DataItem, "ROOM_CLASS_NAME") %>' /> </ItemTemplate></asp:DataList></div>
<div>プランタイプ: <asp:DataList id="dtlPlanTypeList" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow"><ItemTemplate><asp:HyperLink id="hylPlanType" runat="server" NavigateUrl='<%# DataBinder.Eval(Container.DataItem, "PLAN_TYPE_ID") %>' Text='<%# DataBinder.Eval(Container.DataItem, "PLAN_TYPE_NAME") %>' /> </ItemTemplate></asp:DataList></div>
<div>部屋タイプ: <asp:DataList id="dtlRoomTypeList" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow"><ItemTemplate><asp:HyperLink id="hylRoomType" runat="server" NavigateUrl='<%# DataBinder.Eval(Container.DataItem, "ROOM_TYPE_ID") %>' Text='<%# DataBinder.Eval(Container.DataItem, "ROOM_TYPE_NAME") %>' /> </ItemTemplate></asp:DataList></div>
</div>
<table id="htmlTbl1" runat="server"><tr><td>
<h3>1名様のプラン</h3>
<asp:Panel id="pnlPremium1" runat="server" Visible="false" CssClass="premium">
<asp:Image id="imgStayplan1" runat="server" ImageUrl="ffff/images/stayplan1.gif" />
<asp:Image id="imgPersonSub1" runat="server" AlternateText="1名" />
<asp:HyperLink id="hylPlanName1" runat="server">シングルプラン</asp:HyperLink>
<asp:Label id="lblPlanDetail1" runat="server" />
<asp:ImageButton id="imgReservation1" runat="server" ImageUrl="images/reservation2.gif" AlternateText="予約" OnClick="Reservation_Click1" />
</asp:Panel>
<asp:Panel id="pnlLine1" runat="server"><hr></asp:Panel>
<asp:DataList id="dtlLodgSingle" runat="server"><ItemTemplate>
<asp:HyperLink id="hylPlanNameSingle" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "S_PLAN_NAME") %>' />
<asp:Label id="lblLodgNum_Min1" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "N_LODGING_MIN_NUMBER") %>' />名
<asp:Label id="lblLodgNum_Max1" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "N_LODGING_MAX_NUMBER") %>' />
<span class="price"><%# DataBinder.Eval(Container.DataItem, "N_DISP_PRICE", "{0:#,0}円") %></span>
<asp:Label id="lblPlanId1" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "N_PLAN_ID") %>' />
<asp:ImageButton id="imgReserveOne" runat="server" ImageUrl="images/button.gif" AlternateText="予約" OnClick="Reserve_Click1" />
<asp:Panel id="pnlSingle" runat="server"><hr></asp:Panel>
</ItemTemplate></asp:DataList>
</td></tr></table>
<table id="htmlTbl2" runat="server"><tr><td>
<h3>2名様のプラン</h3>
<asp:Panel id="pnlPremium2" runat="server" Visible="false" CssClass="premium">
<asp:Image id="imgStayplan2" runat="server" ImageUrl="ffff/images/stayplan2.gif" />
<asp:Image id="imgPersonSub2" runat="server" AlternateText="2名" />
<asp:HyperLink id="hylPlanName2" runat="server">8800円プラン</asp:HyperLink>
<asp:Label id="lblPlanDetail2" runat="server" />
<asp:ImageButton id="imgReservation2" runat="server" ImageUrl="images/reservation2.gif" AlternateText="予約" OnClick="Reservation_Click2" />
</asp:Panel>
<asp:Panel id="pnlLine2" runat="server"><hr></asp:Panel>
<asp:DataList id="dtlLodgScond" runat="server"><ItemTemplate>
<asp:HyperLink id="hylPlanNameScond" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "S_PLAN_NAME") %>' />
<asp:Label id="lblLodgNum_Min2" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "N_LODGING_MIN_NUMBER") %>' />名
<asp:Label id="lblLodgNum_Max2" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "N_LODGING_MAX_NUMBER") %>' />
<span class="price"><%# DataBinder.Eval(Container.DataItem, "N_DISP_PRICE", "{0:#,0}円") %></span>
<asp:Label id="lblPlanId2" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "N_PLAN_ID") %>' />
<asp:ImageButton id="imgReserveScond" runat="server" ImageUrl="images/button.gif" AlternateText="予約" OnClick="Reserve_Click2" />
<asp:Panel id="pnlScond" runat="server"><hr></asp:Panel>
</ItemTemplate></asp:DataList>
</td></tr></table>
<table id="htmlTbl3" runat="server"><tr><td>
<h3>3名様のプラン</h3>
<asp:Panel id="pnlPremium3" runat="server" Visible="false" CssClass="premium">
<asp:Image id="imgStayplan3" runat="server" ImageUrl="ffff/images/stayplan3.gif" />
<asp:Image id="imgPersonSub3" runat="server" AlternateText="3名" />
<asp:HyperLink id="hylPlanName3" runat="server">ガールズプラン</asp:HyperLink>
<asp:Label id="lblPlanDetail3" runat="server" />
<asp:ImageButton id="imgReservation3" runat="server" ImageUrl="images/reservation2.gif" AlternateText="予約" OnClick="Reservation_Click3" />
</asp:Panel>
<asp:Panel id="pnlLine3" runat="server"><hr></asp:Panel>
<asp:DataList id="dtlLodgThird" runat="server"><ItemTemplate>
<asp:HyperLink id="hylPlanNameThird" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "S_PLAN_NAME") %>' />
<asp:Label id="lblLodgNum_Min3" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "N_LODGING_MIN_NUMBER") %>' />名
<asp:Label id="lblLodgNum_Max3" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "N_LODGING_MAX_NUMBER") %>' />
<span class="price"><%# DataBinder.Eval(Container.DataItem, "N_DISP_PRICE", "{0:#,0}円") %></span>
<asp:Label id="lblPlanId3" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "N_PLAN_ID") %>' />
<asp:ImageButton id="imgReserveThird" runat="server" ImageUrl="images/button.gif" AlternateText="予約" OnClick="Reserve_Click3" />
<asp:Panel id="pnlThird" runat="server"><hr></asp:Panel>
</ItemTemplate></asp:DataList>
</td></tr></table>
<table id="htmlTbl4" runat="server"><tr><td>
<h3>4名様のプラン</h3>
<asp:DataList id="dtlLodgFourth" runat="server"><ItemTemplate>
<asp:HyperLink id="hylPlanNameFourth" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "S_PLAN_NAME") %>' />
<asp:Label id="lblLodgNum_Min4" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "N_LODGING_MIN_NUMBER") %>' />名
<asp:Label id="lblLodgNum_Max4" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "N_LODGING_MAX_NUMBER") %>' />
<span class="price"><%# DataBinder.Eval(Container.DataItem, "N_DISP_PRICE", "{0:#,0}円") %></span>
<asp:Label id="lblPlanId4" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "N_PLAN_ID") %>' />
<asp:ImageButton id="imgReserveFourth" runat="server" ImageUrl="images/button.gif" AlternateText="予約" OnClick="Reserve_Click4" />
<asp:Panel id="pnlFourth" runat="server"><hr></asp:Panel>
</ItemTemplate></asp:DataList>
</td></tr></table>
<h2>空室カレンダー</h2>
<uc:PlanCal id="ucPlanCal" runat="server" />
</form>
</body>
</html>
