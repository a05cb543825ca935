<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncHeaderComInfo.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncHeaderComInfo" %>
<div class="header"><a href="/Hotel/index.aspx">ホテル</a> | <a href="/Onsen/index.aspx">温泉</a> | <a href="/Resort/index.aspx">リゾート</a> - 会員ページ</div>
