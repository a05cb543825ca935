<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncHeaderOsnTitle.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncHeaderOsnTitle" %>
<div class="title">温泉</div>
