<%@ Page AutoEventWireup="false" Inherits="WELNONO.UL_FileReviewAbove15lakhs_Add" EnableViewState="true" EnableSessionState="True" EnableEventValidation="false" ValidateRequest="false" %>
<%@ Register TagPrefix="tt" Namespace="TTtext.FRW" Assembly="WELNONO" %>
<%@ Register TagPrefix="td" Namespace="TTDateWeb.TTControl" Assembly="WELNONO" %>
<%@ Register TagPrefix="grd" Namespace="THEMEPROCBS" Assembly="WELNONO" %>
<%@ Register TagPrefix="ml" Namespace="WELNONO" Assembly="WELNONO" %>
<!-- #include file="UL_FileReviewAbove15lakhs.inc" -->
