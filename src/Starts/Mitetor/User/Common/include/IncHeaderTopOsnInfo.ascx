<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncHeaderTopOsnInfo.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncHeaderTopOsnInfo" %>
<div class="header"><a href="/Onsen/index.aspx">温泉宿予約</a> | <a href="/Hotel/index.aspx">ホテル</a> | <a href="/Onsen/index.aspx">温泉</a> | <a href="/Resort/index.aspx">リゾート</a></div>
