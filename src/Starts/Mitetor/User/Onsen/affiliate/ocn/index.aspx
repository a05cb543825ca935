<%@ Page Language="c#" AutoEventWireup="false" Codebehind="index.aspx.cs" Inherits="Starts.Mitetor.User.Onsen.affiliate.ocn.index" %>
<html><head><title>温泉宿予約</title></head>
<body><p>温泉宿予約へようこそ。</p><p><a href="/Onsen/index.aspx">温泉TOPへ</a></p></body></html>
