<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncHeaderResvOsnTitle.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncHeaderResvOsnTitle" %>
<div class="title">温泉のご予約</div>
