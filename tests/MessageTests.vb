Option Strict Off
Imports Xunit
Imports WELNONOFRW.FRW.TTXMLMessage

' The message every page and the business layer exchange (clsXMLMessage).
Public Class MessageTests

    <Fact>
    Public Sub Message_RoundTripsEntitiesTypedDatasetAndErrMsg()
        Dim ObjMsg As New clsXMLMessage
        ' Each Collection is one entity: its value under key INNERTEXT and its name under NAME.
        Dim ColnEntVar(1) As Collection
        ColnEntVar(0) = New Collection : ColnEntVar(0).Add("MAKER1", "INNERTEXT") : ColnEntVar(0).Add("evUsrId", "NAME")
        ColnEntVar(1) = New Collection : ColnEntVar(1).Add("NC", "INNERTEXT") : ColnEntVar(1).Add("evOprtnTag", "NAME")
        Dim dsFlds As New DataSet("DETAIL")
        dsFlds.Tables.Add("CRT_tBDPSanction").Columns.Add("Amount", GetType(Double))
        dsFlds.Tables(0).Columns.Add("Remarks", GetType(String))
        ' Nothing in Remarks is held as DBNull and must come back as DBNull.
        dsFlds.Tables(0).Rows.Add(12.5, Nothing)
        dsFlds.Tables.Add("TBLOMTASK").Columns.Add("CTLID", GetType(String))
        ' An all-empty row, which must still come back as one row.
        dsFlds.Tables(1).Rows.Add(dsFlds.Tables(1).NewRow)
        ' The expected text below shows the result: the message under MSGVALUE, and a MSG element
        ' with CODE V009 inside ERROR.
        Dim StrErr As String = ObjMsg.FuncAppendMessage("<ERRMSG></ERRMSG>", "V009", "ERROR", "Bad option")

        Dim BackEnt() As Collection = Nothing
        Dim BackDs As DataSet = Nothing
        Dim BackErr As String = Nothing
        ObjMsg.FuncGetXMLString(ObjMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErr), BackEnt, BackDs, BackErr)

        Assert.Equal({"evUsrId", "evOprtnTag"}, BackEnt.Select(Function(c) CStr(c("NAME"))).ToArray)
        Assert.Equal("NC", BackEnt(1)("INNERTEXT"))
        ' The column keeps its Double type through the XML, not just its text.
        Assert.Equal(GetType(Double), BackDs.Tables("CRT_tBDPSanction").Columns("Amount").DataType)
        Assert.Equal(12.5, BackDs.Tables("CRT_tBDPSanction").Rows(0)("Amount"))
        Assert.True(IsDBNull(BackDs.Tables("CRT_tBDPSanction").Rows(0)("Remarks")))
        Assert.Equal(1, BackDs.Tables("TBLOMTASK").Rows.Count)
        Assert.Equal("<ERRMSG><MSGVALUE>Bad option</MSGVALUE><ERROR><MSG CODE=""V009"">Bad option</MSG></ERROR></ERRMSG>", BackErr)
    End Sub
End Class
