<%@ Page language="c#" Codebehind="Search_NewPlan.aspx.cs" AutoEventWireup="false" Inherits="Starts.Mitetor.User.Common.Search.Search_NewPlan" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>新着プラン</title></head>
<body>
<form id="Form1" method="post" runat="server">
<h1><asp:Label id="lblNowDate" runat="server" />までの2週間の新着プラン</h1>
<table>
<tr><th>人数</th><td><asp:HyperLink id="hylLodgNum0" runat="server">指定なし</asp:HyperLink>
<asp:DataList id="dtlLodgNumList" runat="server" RepeatDirection="Horizontal"><ItemTemplate><asp:HyperLink id="hlkLodgNum" runat="server" NavigateUrl='<%# DataBinder.Eval(Container.DataItem, "VALUE") %>' Text='<%# DataBinder.Eval(Container.DataItem, "TEXT") %>' /></ItemTemplate></asp:DataList>
<asp:Label id="lblLodg_Num" runat="server" /></td></tr>
<tr><th>部屋クラス</th><td><asp:HyperLink id="hylRooClass0" runat="server">指定なし</asp:HyperLink>
<asp:DataList id="dtlRoomClassList" runat="server" RepeatDirection="Horizontal"><ItemTemplate><asp:HyperLink id="hylRooClass" runat="server" NavigateUrl='<%# DataBinder.Eval(Container.DataItem, "ROOM_CLASS_ID") %>' Text='<%# DataBinder.Eval(Container.DataItem, "ROOM_TYPE") %>' /></ItemTemplate></asp:DataList>
<asp:Label id="lblRoomClass" runat="server" /></td></tr>
<tr><th>プランタイプ</th><td><asp:HyperLink id="hylPlanType0" runat="server">指定なし</asp:HyperLink>
<asp:DataList id="dtlPlanTypeList" runat="server" RepeatDirection="Horizontal"><ItemTemplate><asp:HyperLink id="hylPlanType" runat="server" NavigateUrl='<%# DataBinder.Eval(Container.DataItem, "PLAN_TYPE_ID") %>' Text='<%# DataBinder.Eval(Container.DataItem, "PLAN_TYPE_NAME") %>' /></ItemTemplate></asp:DataList>
<asp:Label id="lblPlanType" runat="server" /></td></tr>
<tr><th>部屋タイプ</th><td><asp:HyperLink id="hylRoomType0" runat="server">指定なし</asp:HyperLink>
<asp:DataList id="dtlRoomTypeList" runat="server" RepeatDirection="Horizontal"><ItemTemplate><asp:HyperLink id="hylRoomType" runat="server" NavigateUrl='<%# DataBinder.Eval(Container.DataItem, "ROOM_TYPE_ID") %>' Text='<%# DataBinder.Eval(Container.DataItem, "ROOM_TYPE_NAME") %>' /></ItemTemplate></asp:DataList>
<asp:Label id="lblRoomType" runat="server" /></td></tr>
</table>
<p class="error"><asp:Label id="lblErrorMsg" runat="server" /></p>
<table id="tblSearch" runat="server"><tr><td>
全<asp:Label id="lblCount" runat="server" />中 <asp:Label id="lblNumber" runat="server" />
<p><asp:HyperLink id="LinkPrevU" runat="server">＜前へ</asp:HyperLink>
<asp:DataList id="dlPageNum" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow"><ItemTemplate><asp:HyperLink id="LinkPageNum" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "PageNum") %>' /></ItemTemplate></asp:DataList>
<asp:HyperLink id="LinkNextU" runat="server">次へ＞</asp:HyperLink></p>
<asp:DataList id="dtlNewFacilityList" runat="server">
<ItemTemplate>
<div class="facility">
<asp:HyperLink id="hylHotel" runat="server"><asp:Image id="imgHotel" runat="server" ImageUrl="0000/images/search_area_0000.jpg" /></asp:HyperLink>
<asp:HyperLink id="hylHotelName" runat="server" NavigateUrl='<%# DataBinder.Eval(Container.DataItem, "N_FACILITY_ID") %>' Text='<%# "[" + DataBinder.Eval(Container.DataItem, "S_AREA_NAME") + "]" + DataBinder.Eval(Container.DataItem, "S_FACILITY_NAME") %>' />
<asp:Label id="lblHotelIntroduction" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "S_FACILITY_NOTE") %>' />
<asp:DataList id="dtlPlan" runat="server">
<ItemTemplate>
<asp:Panel id="pnlLine" runat="server" Visible="false"><hr></asp:Panel>
<asp:Label id="lblFacilityId" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "N_FACILITY_ID") %>' />
<asp:Label id="lblPlanId" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "N_PLAN_ID") %>' />
<asp:Label id="lblLodgNum" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "N_LODGING_MIN_NUMBER") %>' />
<asp:Label id="lblLodgNum_Max" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "N_LODGING_MAX_NUMBER") %>' />
<asp:Label id="lblPlanCategory" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "N_PLAN_CATEGORY_ID") %>' />
<asp:Image id="imgPlanCategoryIcon" runat="server" />
<asp:HyperLink id="hylPlan" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "S_PLAN_NAME") %>' />
<asp:Label id="lblLodgNum_Min" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "N_LODGING_MIN_NUMBER") %>' />名
<%# DataBinder.Eval(Container.DataItem, "N_DISP_PRICE") %>円～
<asp:ImageButton id="imgbtReserve" runat="server" AlternateText="予約" OnClick="imgbtReserve_Click" />
</ItemTemplate>
</asp:DataList>
<asp:HyperLink id="hylAllPlan" runat="server" />
</div>
</ItemTemplate>
</asp:DataList>
<p><asp:HyperLink id="LinkPrevD" runat="server">＜前へ</asp:HyperLink> <asp:HyperLink id="LinkNextD" runat="server">次へ＞</asp:HyperLink></p>
</td></tr></table>
</form>
</body>
</html>
