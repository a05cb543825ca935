<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncHeaderTopRrtInfo.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncHeaderTopRrtInfo" %>
<div class="header"><a href="/Resort/index.aspx">リゾート予約</a> | <a href="/Hotel/index.aspx">ホテル</a> | <a href="/Onsen/index.aspx">温泉</a> | <a href="/Resort/index.aspx">リゾート</a></div>
