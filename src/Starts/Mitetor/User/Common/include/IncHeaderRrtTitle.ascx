<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncHeaderRrtTitle.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncHeaderRrtTitle" %>
<div class="title">リゾート</div>
