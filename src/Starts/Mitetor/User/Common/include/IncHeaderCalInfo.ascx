<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncHeaderCalInfo.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncHeaderCalInfo" %>
<div class="header"><a href="/Hotel/index.aspx">ホテル</a> | <a href="/Onsen/index.aspx">温泉</a> | <a href="/Resort/index.aspx">リゾート</a> - 空室カレンダー</div>
