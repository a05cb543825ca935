<%@ Page language="c#" Codebehind="EachPlanAreaSrchRslt.aspx.cs" AutoEventWireup="false" Inherits="Starts.Mitetor.User.Common.Search.EachPlanAreaSrchRslt" %>
<%@ Register TagPrefix="uc1" TagName="IncHeaderInfo" Src="../include/IncHeaderInfo.ascx" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title><%= Title %></title>
<uc1:IncHeaderInfo id="ucHeadInf" runat="server" /></head>
<body>
<form id="Form1" method="post" runat="server">
<h1><asp:Label id="lblAreaName" runat="server" /></h1>
<p class="error"><asp:Label id="lblErrorMsg" runat="server" /></p>
<table id="tblSearch" runat="server"><tr><td>
全<asp:Label id="lblCount" runat="server" />件中 <asp:Label id="lblNumber" runat="server" />
<p><asp:HyperLink id="LinkPrevU" runat="server">＜前へ</asp:HyperLink>
<asp:DataList id="dlPageNum" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow"><ItemTemplate><asp:HyperLink id="LinkPageNum" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "PageNum") %>' /></ItemTemplate></asp:DataList>
<asp:HyperLink id="LinkNextU" runat="server">次へ＞</asp:HyperLink></p>
<asp:DataList id="dlFacility" runat="server">
<ItemTemplate>
<div class="facility">
<asp:Label id="lblFacilityID" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "N_FACILITY_ID") %>' />
<asp:HyperLink id="hylHotel" runat="server"><asp:Image id="imghotel" runat="server" ImageUrl="ffff/images/search_area_ffff.jpg" /></asp:HyperLink>
<asp:HyperLink id="hylAreaName" runat="server" Text='<%# "[" + DataBinder.Eval(Container.DataItem, "S_AREA_NAME") + "]" + DataBinder.Eval(Container.DataItem, "S_FACILITY_NAME") %>' />
<asp:Label id="lblHotelIntroduction" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "S_FACILITY_NOTE") %>' />
<asp:ImageButton id="imgbtReserve" runat="server" AlternateText="予約" OnClick="Reserve_Click" />
</div>
</ItemTemplate>
</asp:DataList>
<p><asp:HyperLink id="LinkPrevD" runat="server">＜前へ</asp:HyperLink> <asp:HyperLink id="LinkNextD" runat="server">次へ＞</asp:HyperLink></p>
</td></tr></table>
</form>
</body>
</html>
