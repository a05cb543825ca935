<%@ Control Language="c#" AutoEventWireup="false" Codebehind="IncMenuHtlInfo_B.ascx.cs" Inherits="Starts.Mitetor.User.Common.include.IncMenuHtlInfo_B" %>

