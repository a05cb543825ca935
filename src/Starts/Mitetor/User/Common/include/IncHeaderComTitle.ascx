<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncHeaderComTitle.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncHeaderComTitle" %>
<div class="title">ホテル</div>
