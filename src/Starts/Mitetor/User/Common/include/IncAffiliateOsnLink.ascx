<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncAffiliateOsnLink.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncAffiliateOsnLink" %>
