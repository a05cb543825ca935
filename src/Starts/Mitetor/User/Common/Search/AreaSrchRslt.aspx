<%@ Page language="c#" Codebehind="AreaSrchRslt.aspx.cs" AutoEventWireup="false" Inherits="Starts.Mitetor.User.Common.Search.AreaSrchRslt" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>エリア検索結果</title></head>
<body>
<form id="Form1" method="post" runat="server">
<h1><asp:Label id="lblAreaNameTitle" runat="server" /></h1>
<p><asp:Label id="lblAreaName" runat="server" />のホテル <%= areaNameList %></p>
<asp:DataList id="dlResultList" runat="server">
<ItemTemplate>
<div class="facility">
<asp:HyperLink id="linkImage" runat="server"><asp:Image id="ImgArea" runat="server" /></asp:HyperLink>
<asp:HyperLink id="linkAreaName" runat="server" />
<asp:Label id="lblFacilityId" runat="server" Visible="false" />
<asp:Label id="lblFacilityNote" runat="server" />
<asp:ImageButton id="ImgBtnReserve" runat="server" AlternateText="予約" OnClick="Reserve_Click" />
</div>
</ItemTemplate>
</asp:DataList>
<p><asp:HyperLink id="LinkPrev" runat="server" /> <asp:HyperLink id="LinkNext" runat="server" /></p>
<p><asp:HyperLink id="HyperLink1" runat="server" NavigateUrl="/Hotel/index.aspx">ホテルTOP</asp:HyperLink> <asp:HyperLink id="HyperLink2" runat="server" NavigateUrl="/Onsen/index.aspx">温泉TOP</asp:HyperLink></p>
</form>
</body>
</html>
