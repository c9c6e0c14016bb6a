<%@ Page AutoEventWireup="false" Inherits="WELNONO.UL_SARFAESI_Add" EnableViewState="true" EnableSessionState="True" EnableEventValidation="false" ValidateRequest="false" %>
<%@ Register TagPrefix="tt" Namespace="TTtext.FRW" Assembly="WELNONO" %>
<%@ Register TagPrefix="td" Namespace="TTDateWeb.TTControl" Assembly="WELNONO" %>
<%@ Register TagPrefix="grd" Namespace="THEMEPROCBS" Assembly="WELNONO" %>
<!-- #include file="UL_SARFAESI.inc" -->
