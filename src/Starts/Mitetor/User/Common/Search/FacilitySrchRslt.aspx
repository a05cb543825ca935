<%@ Page language="c#" Codebehind="FacilitySrchRslt.aspx.cs" AutoEventWireup="false" Inherits="Starts.Mitetor.User.Common.Search.FacilitySrchRslt" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>全掲載施設</title></head>
<body>
<form id="Form1" method="post" runat="server">
<p><asp:HyperLink id="lnkCategory" runat="server" /> &gt; 全掲載<asp:Label id="lblCategoryName" runat="server" /></p>
<h1>全掲載<asp:Label id="lblConditionCategory" runat="server" /><asp:Label id="lblAreaName" runat="server" /></h1>
<p class="error"><asp:Label id="lblErrorMsg" runat="server" /></p>
<p><%= areaNameList %></p>
<asp:DataList id="dlResultList" runat="server">
<ItemTemplate>
<div class="facility">
<a name='<%# DataBinder.Eval(Container.DataItem, "N_AREA_ID") %>'></a>
<asp:HyperLink id="linkImage" runat="server"><asp:Image id="ImgArea" runat="server" /></asp:HyperLink>
<asp:HyperLink id="linkAreaName" runat="server" />
<asp:Label id="lblFacilityId" runat="server" Visible="false" />
<asp:Label id="lblFacilityNote" runat="server" />
<asp:ImageButton id="ImgBtnReserve" runat="server" AlternateText="予約" OnClick="Reserve_Click" />
</div>
</ItemTemplate>
</asp:DataList>
<p><asp:HyperLink id="LinkPrev" runat="server">＜前の20件</asp:HyperLink> <asp:HyperLink id="LinkNext" runat="server" /></p>
<p><asp:HyperLink id="HyperLink1" runat="server" NavigateUrl="/Hotel/index.aspx">ホテルTOP</asp:HyperLink> <asp:HyperLink id="HyperLink2" runat="server" NavigateUrl="/Onsen/index.aspx">温泉TOP</asp:HyperLink></p>
</form>
</body>
</html>
