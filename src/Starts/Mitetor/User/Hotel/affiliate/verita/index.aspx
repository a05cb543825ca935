<%@ Page Language="c#" AutoEventWireup="false" Codebehind="index.aspx.cs" Inherits="Starts.Mitetor.User.Hotel.affiliate.verita.index" %>
<html><head><title>ホテルステイ予約</title></head>
<body><p>ホテルステイ予約へようこそ。</p><p><a href="/Hotel/index.aspx">ホテルTOPへ</a></p></body></html>
