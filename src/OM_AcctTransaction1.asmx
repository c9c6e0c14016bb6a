<%@ WebService Language="VB" CodeBehind="OM_AcctTransaction1.asmx.vb" Class="WELNONO.OM_AcctTransaction1" %>
