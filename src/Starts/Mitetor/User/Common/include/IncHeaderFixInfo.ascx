<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncHeaderFixInfo.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncHeaderFixInfo" %>
<div class="header"><a href="/Hotel/index.aspx">ホテル</a> | <a href="/Onsen/index.aspx">温泉</a> | <a href="/Resort/index.aspx">リゾート</a> - 会員ページ</div>
