<%@ Page language="c#" Codebehind="DailySrchRslt.aspx.cs" AutoEventWireup="false" Inherits="Starts.Mitetor.User.Common.Search.DailySrchRslt" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>日付検索結果</title></head>
<body>
<form id="Form1" method="post" runat="server">
<h1><asp:Label id="lblCheckIn" runat="server" /></h1>
<asp:Label id="lblLodgingDate" runat="server" Visible="false" />
<p class="error"><asp:Label id="lblErrorMsg" runat="server" /></p>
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
<p><asp:HyperLink id="LinkPrev" runat="server">＜前の20件</asp:HyperLink> <asp:HyperLink id="LinkNext" runat="server" /></p>
<p><asp:Label id="lblCheckIn2" runat="server" /></p>
</form>
</body>
</html>
