<%@ Page language="c#" Codebehind="BirthdayInfo.aspx.cs" AutoEventWireup="false" Inherits="Starts.Mitetor.User.Hotel.Birthday.BirthdayInfo" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>バースデイプレゼント</title></head>
<body>
<form id="Form1" method="post" runat="server">
<h1><asp:Label id="lblNowDate" runat="server" />のバースデイプレゼント</h1>
<p><asp:LinkButton id="lkbThreeWeeks1" runat="server" Text="お誕生日が3週間以内の会員の方はこちら" /></p>
<asp:Panel id="plnNoData" runat="server"><asp:Label id="lblNoData" runat="server" /></asp:Panel>
<asp:DataList id="dlBirthdayPresent" runat="server" RepeatColumns="4" RepeatDirection="Horizontal">
<ItemTemplate>
<div class="present"><%# DataBinder.Eval(Container.DataItem, "areaname") %><a href='<%# DataBinder.Eval(Container.DataItem, "hotelurl") %>'><%# DataBinder.Eval(Container.DataItem, "facilityname") %></a><br>
<img src='<%# DataBinder.Eval(Container.DataItem, "presenturl") %>' alt=""><br>
<b><%# DataBinder.Eval(Container.DataItem, "presentname") %></b><br><%# DataBinder.Eval(Container.DataItem, "presentnote") %></div>
</ItemTemplate>
</asp:DataList>
<p><asp:LinkButton id="lkbThreeWeeks2" runat="server" Text="お誕生日が3週間以内の会員の方はこちら" /></p>
<p><asp:HyperLink id="hlCom" runat="server" /></p>
</form>
</body>
</html>
