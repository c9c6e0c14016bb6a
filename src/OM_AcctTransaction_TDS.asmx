<%@ WebService Language="VB" CodeBehind="OM_AcctTransaction_TDS.asmx.vb" Class="WELNONO.OM_AcctTransaction_TDS" %>
