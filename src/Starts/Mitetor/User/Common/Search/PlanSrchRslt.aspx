<%@ Page language="c#" Codebehind="PlanSrchRslt.cs" AutoEventWireup="false" Inherits="Starts.Mitetor.User.Common.Search.PlanSrchRslt" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>プラン検索結果</title></head>
<body>
<form id="Form1" method="post" runat="server">
<h1><asp:Label id="lblTitle" runat="server" /></h1>
<p class="error"><asp:Label id="lblErrorMsg" runat="server" /></p>
<p>並べ替え：<asp:HyperLink id="LinkAreaSort" runat="server">地域順</asp:HyperLink> | <asp:HyperLink id="LinkFacilitySort" runat="server">施設順</asp:HyperLink> | <asp:HyperLink id="LinkPriceSort" runat="server">料金順</asp:HyperLink></p>
<asp:DataList id="dlResultList" runat="server">
<ItemTemplate>
<div class="plan">
<asp:HyperLink id="linkImage" runat="server"><asp:Image id="ImgArea" runat="server" /></asp:HyperLink>
<asp:HyperLink id="linkSubTitle1" runat="server" /><br>
<asp:HyperLink id="linkSubTitle2" runat="server" /><br>
<asp:Label id="lblPlanDetail" runat="server" />
<asp:HyperLink id="linkPlan" runat="server">プランの詳細</asp:HyperLink>
</div>
</ItemTemplate>
</asp:DataList>
<p><asp:HyperLink id="LinkPrev" runat="server" /> <asp:HyperLink id="LinkNext" runat="server" /></p>
<p><asp:Label id="lblTitle2" runat="server" /></p>
</form>
</body>
</html>
