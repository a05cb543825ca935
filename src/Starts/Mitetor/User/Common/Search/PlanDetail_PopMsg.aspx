<%@ Page language="c#" Codebehind="PlanDetail.aspx.cs" AutoEventWireup="false" Inherits="Starts.Mitetor.User.Common.Search.PlanDetail_PopMsg" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>オプション詳細</title></head>
<body>
<asp:Label id="Label1" runat="server" />
<p><a href="javascript:window.close();">閉じる</a></p>
</body>
</html>
