<%@ Page Language="c#" AutoEventWireup="false" Codebehind="Error.aspx.cs" Inherits="Starts.Mitetor.User.Common.Error.Error" %>
<%@ Register TagPrefix="uc" TagName="Head" Src="/Common/include/IncHeadErrInfo.ascx" %>
<%@ Register TagPrefix="uc" TagName="Header" Src="/Common/include/IncHeaderErrInfo.ascx" %>
<html>
<head><uc:Head id="ucHead" runat="server" Title="エラー" KeyWord="" Description="" /></head>
<body>
<uc:Header id="ucHeader" runat="server" />
<h1>エラー</h1>
<p class="error"><asp:Label id="lblErrMsg" runat="server" /></p>
<p><a href="/Hotel/index.aspx">ホテルTOPへ</a></p>
</body>
</html>
