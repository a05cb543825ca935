<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncHeaderTopHtlInfo.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncHeaderTopHtlInfo" %>
<div class="header"><a href="/Hotel/index.aspx">ホテルステイ予約</a> | <a href="/Hotel/index.aspx">ホテル</a> | <a href="/Onsen/index.aspx">温泉</a> | <a href="/Resort/index.aspx">リゾート</a></div>
