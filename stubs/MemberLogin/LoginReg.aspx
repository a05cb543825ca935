<%@ Page language="c#" LinePragmas="false" Inherits="Starts.Mitetor.User.Common.Login.LoginReg" AutoEventWireup="false" %>
<%-- Stand-in for the member sign-in service (URL_LOGIN), not the real service: see LoginReg.aspx.cs. --%>
<html><head><title>ログイン (stand-in)</title></head>
<body>
<h1>会員ログイン (stand-in)</h1>
<form method="post" action="LoginReg.aspx?<%= Server.HtmlEncode(Request.QueryString.ToString()) %>">
会員ID <input type="text" name="MemberId"><br>
姓 <input type="text" name="LastName"> 名 <input type="text" name="FirstName"><br>
生年月日 (yyyy/MM/dd) <input type="text" name="Birthday" value="1980/01/01"><br>
<input type="submit" value="ログイン">
</form>
</body></html>
