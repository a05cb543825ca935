<%@ Page language="c#" Codebehind="BirthdayHappyInfo.aspx.cs" AutoEventWireup="false" Inherits="Starts.Mitetor.User.Hotel.Birthday.BirthdayHappyInfo" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>ハッピーバースデイプレゼント</title></head>
<body>
<form id="Form1" method="post" runat="server">
<h1><asp:Label id="lblBDDateFirst" runat="server" />のハッピーバースデイ限定プレゼント</h1>
<p><asp:Label id="lblMemberId" runat="server" /> 様、お誕生日（<asp:Label id="lblFullBDDate" runat="server" />）おめでとうございます。<asp:Label id="lblBDDateScond" runat="server" />にご宿泊の方へのプレゼントです。</p>
<p><asp:LinkButton id="lbkBirthdayPreInfo" runat="server" /></p>
<asp:Panel id="plnNoData" runat="server"><asp:Label id="lblNoData" runat="server" /></asp:Panel>
<asp:DataList id="dlBirthdayPresent" runat="server" RepeatColumns="4" RepeatDirection="Horizontal">
<ItemTemplate>
<div class="present"><%# DataBinder.Eval(Container.DataItem, "areaname") %><asp:Label id="lblFacilityName" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "facilityname") %>' /><br>
<img src='<%# DataBinder.Eval(Container.DataItem, "presenturl") %>' alt=""><br>
<b><%# DataBinder.Eval(Container.DataItem, "presentname") %></b><br><%# DataBinder.Eval(Container.DataItem, "presentnote") %><br>
<input type="hidden" id="hdFacilityID" runat="server" value='<%# DataBinder.Eval(Container.DataItem, "facilityid") %>' />
<asp:Button id="btReserve" runat="server" Text="空室を見る" CommandName="Reserve" /></div>
</ItemTemplate>
</asp:DataList>
<p><asp:HyperLink id="hlCom" runat="server" /></p>
</form>
</body>
</html>
