<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncAffiliateHtlLink.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncAffiliateHtlLink" %>
