Imports System.IO
Imports TTDataAccess.FRW.TTDataAccess
Imports WELNONOFRW.FRW.TTDeveloper
Imports WELNONOFRW.FRW.TTXMLMessage

Namespace OM_INTACCTS

    ''' <summary>
    ''' The business layer of a register: the maker-checker life cycle of the records of one table,
    ''' driven by the operation tag (evOprtnTag) of the message a page sends. Every row of the table
    ''' is one version of a record: RecStatus D draft, U unauthorised (OprtnTag N new, M modify, D
    ''' delete), A authorised, H history (an earlier authorised version) and R rejected. Each call
    ''' returns {status, reply message}: "-1" for success, "0" with an ERRMSG otherwise.
    ''' </summary>
    Public Class OM_Base

        ''' <summary>
        ''' Passed to the message parser in ProcLoad with every incoming message.
        ''' </summary>
        Public Property ScrXmlSchema As String
        Public Property ScrXmlCaption As String
        Public Property ParentXML As String
        Public Property ParentScrId As String
        Public Property ParentMnuId As String

        Private StrTable As String
        ''' <summary>
        ''' The columns that together identify a record. FnKeyWhere numbers its placeholders in this
        ''' order and FnKeyArgs appends the values in the same order, so the two always line up.
        ''' </summary>
        Private StrKeyCols() As String
        ''' <summary>The page's DataSet table that holds the record; the register table's name unless a register sets another.</summary>
        Protected StrDsTable As String
        Private objXmlMsg As New clsXMLMessage
        Private objTdll As New StrManip
        ''' <summary>
        ''' The entity variables of the current message (evUsrId, evOprtnTag, evScrId and so on).
        ''' Each is a Collection holding NAME and INNERTEXT, and ProcLoad refills them on every
        ''' call.
        ''' </summary>
        Protected ColnEntVar() As Collection
        ''' <summary>
        ''' The page's DataSet from the current message. FnRow reads row 0 of StrDsTable, and
        ''' ProcSetCtl writes row 0 of TBLCONTROLDEF.
        ''' </summary>
        Protected dsFlds As DataSet
        ''' <summary>
        ''' The message block of the reply. ProcLoad empties it and FnMsg appends to it.
        ''' </summary>
        Private StrErrMsg As String

        ''' <summary>
        ''' StrDsTable starts as the register table's name; a register whose page keeps the record
        ''' elsewhere assigns StrDsTable after calling this constructor. The key columns may be one
        ''' or several, and their order is used throughout.
        ''' </summary>
        Public Sub New(ByVal Table As String, ByVal ParamArray KeyCols() As String)
            StrTable = Table
            StrDsTable = Table
            StrKeyCols = KeyCols
        End Sub

#Region "Calls from the pages"

        ''' <summary>
        ''' A View page hands an action over to the Add page as Session(screen &amp; "CALLED") = letter, with its
        ''' record still in Session(screen &amp; "Dsflds"): the Add page then opens on that record.
        ''' </summary>
        Public Function FnInitPage(ByVal StrXML As String, ByVal blnAllowOverride As Boolean) As String()
            Try
                ' ProcLoad must run first, because FnEnt and FnRow read the collections and
                ' DataSet it fills.
                ProcLoad(StrXML)
                Dim dsView As DataSet = HttpContext.Current.Session(FnEnt("evScrId") & "Dsflds")
                ' Appending "" turns a missing session entry into an empty string of length 0, so
                ' the Add page opens blank unless CALLED holds exactly one character and the View
                ' page's DataSet has the same table.
                If Len(HttpContext.Current.Session(FnEnt("evScrId") & "CALLED") & "") = 1 AndAlso Not dsView Is Nothing AndAlso dsView.Tables.Contains(StrDsTable) Then
                    For Each StrCol As String In StrKeyCols
                        ' Copies each key value from the View page's first row into this page's
                        ' row, so FnFind can search by it.
                        FnRow()(StrCol) = dsView.Tables(StrDsTable).Rows(0)(StrCol)
                    Next
                    ' If(a, b) picks the pending version when there is one, otherwise the
                    ' authorised one. When neither exists, the form goes back as sent.
                    Dim drRec As DataRow = If(FnFind("U"), FnFind("A"))
                    If Not drRec Is Nothing Then ProcShow(drRec)
                End If
                Return FnReply("-1")
            Catch
                ' Rethrows the error unchanged, so a failure reaches the page as an exception
                ' rather than as a "0" reply.
                Throw
            End Try
        End Function

        ''' <summary>
        ''' The base version only echoes the form back. Registers override it to fill fields when a
        ''' control changes.
        ''' </summary>
        Public Overridable Function FnCallFrmUIEvent(ByVal StrXML As String, ByVal CtlName As String, ByVal EventName As String, ByVal blnAllowOverride As Boolean) As String()
            Try
                ProcLoad(StrXML)
                Return FnReply("-1")
            Catch
                Throw
            End Try
        End Function

        ''' <summary>N checks the key is free; M, V, G, H and U load the record's version of that kind.</summary>
        Public Function FnFetchFrmDB(ByVal StrXML As String, ByVal blnAllowOverride As Boolean) As String()
            Try
                ProcLoad(StrXML)
                Dim drRec As DataRow
                ' Only the tag's last character selects the case.
                Select Case Right(FnEnt("evOprtnTag"), 1)
                    Case "N"
                        ' Only an authorised version marks the key as taken. A pending change or a
                        ' draft does not block a new entry, and an incomplete key skips the check.
                        If FnKey() <> "" AndAlso Not FnFind("A") Is Nothing Then Return FnMsg("0", "OM007", "Validations")
                        Return FnReply("-1")
                    Case "M", "V"
                        drRec = FnFind("A")
                        Dim drPend As DataRow = FnFind("U")
                        If drRec Is Nothing And drPend Is Nothing Then Return FnMsg("0", "OM008", "Validations")
                        ' A pending change wins over the authorised version. The page is told the
                        ' record is modified and that all its controls are disabled.
                        If Not drPend Is Nothing Then
                            ProcSetEnt("evRecModifiedStatus", "Y")
                            ProcSetCtl("DisableAll", "Y")
                            drRec = drPend
                        End If
                    Case "G"
                        ' G looks only for the current user's own draft, so one maker never loads
                        ' another's draft.
                        drRec = FnFind("D", FnEnt("evUsrId"))
                    Case "H"
                        drRec = FnFind("H")
                    Case "U"
                        drRec = FnFind("U")
                    Case Else
                        Return FnReply("-1")
                End Select
                ' M and V always reach here with a row. G, H and U may find none.
                If drRec Is Nothing Then Return FnMsg("0", "OM008", "Validations")
                ProcShow(drRec)
                Return FnReply("-1")
            Catch
                Throw
            End Try
        End Function

        ''' <summary>…F stores a draft, …C a pending change, A and R authorise or reject it, P prints; E has no process.</summary>
        Public Function FnSetToDB(ByVal StrXML As String, ByVal blnAllowOverride As Boolean) As String()
            Try
                ProcLoad(StrXML)
                Dim StrTag As String = FnEnt("evOprtnTag")
                ' A tag starting with M is a modification and anything else is new. For example,
                ' "MC" gives mode M with action C, and "NF" gives mode N with action F.
                Dim StrMode As String = If(Left(StrTag, 1) = "M", "M", "N")
                ' The OM006 text receives the key column names, for example "BrID, PrdID, AcctID",
                ' in place of the record key.
                If InStr("FCARP", Right(StrTag, 1)) > 0 AndAlso FnKey() = "" Then Return FnMsg("0", "OM006", "Validations", String.Join(", ", StrKeyCols))
                Select Case Right(StrTag, 1)
                    Case "F"
                        ' Deleting first means saving a draft again replaces this maker's earlier
                        ' draft for the key.
                        ProcDropDraft()
                        ' Showing the returned row sends the new HDU_PK_ID and the draft status
                        ' back to the page.
                        ProcShow(FnInsert("D", StrMode))
                        Return FnMsg("-1", "OM002", "Process")
                    Case "C"
                        ' Only one pending change per key may wait for a checker.
                        If Not FnFind("U") Is Nothing Then Return FnMsg("0", "OM009", "Validations")
                        If StrMode = "N" And Not FnFind("A") Is Nothing Then Return FnMsg("0", "OM007", "Validations")
                        If StrMode = "M" And FnFind("A") Is Nothing Then Return FnMsg("0", "OM008", "Validations")
                        ' Submitting consumes the maker's draft for this key.
                        ProcDropDraft()
                        ProcShow(FnInsert("U", StrMode))
                        Return FnMsg("-1", "OM001", "Process")
                    Case "A", "R"
                        Dim drPend As DataRow = FnFind("U")
                        If drPend Is Nothing Then Return FnMsg("0", "OM008", "Validations")
                        ' The maker of a change cannot also check it.
                        If drPend("MakerId") & "" = FnEnt("evUsrId") Then Return FnMsg("0", "OM010", "Validations")
                        If Right(StrTag, 1) = "R" Then
                            ' Rejecting marks only the pending row R, and the authorised version
                            ' stays current.
                            ProcSetStatus(drPend("HDU_PK_ID"), "R")
                            Return FnMsg("-1", "OM004", "Process")
                        End If
                        ' The current authorised version moves to history before the pending one
                        ' is promoted. FnKeyWhere(0) starts at @p0 because FnKeyArgs is given no
                        ' leading values.
                        DAComCon.FnExecute("UPDATE " & StrTable & " SET RecStatus = 'H' WHERE RecStatus = 'A' AND " & FnKeyWhere(0), FnKeyArgs())
                        ' An approved delete (OprtnTag D) goes straight to H, so the record is
                        ' left with no authorised version and FnFind("A") no longer finds it. N
                        ' and M become A.
                        ProcSetStatus(drPend("HDU_PK_ID"), If(drPend("OprtnTag") & "" = "D", "H", "A"))
                        Return FnMsg("-1", "OM003", "Process")
                    Case "P"
                        Dim drRec As DataRow = FnFind("A")
                        If drRec Is Nothing Then Return FnMsg("0", "OM008", "Validations")
                        ' The report of the authorised version is written, and its URL goes back
                        ' in TBLCONTROLDEF's URL column.
                        ProcSetCtl("URL", FnReport(drRec))
                        Return FnReply("-1")
                    Case Else
                        ' Any other letter, E among them, returns the form unchanged.
                        Return FnReply("-1")
                End Select
            Catch
                Throw
            End Try
        End Function

        ''' <summary>D marks the authorised record for deletion; the checker's approval removes it.</summary>
        Public Function FnDeleteFrmDB(ByVal StrXML As String, ByVal blnAllowOverride As Boolean) As String()
            Try
                ProcLoad(StrXML)
                If FnKey() = "" Then Return FnMsg("0", "OM006", "Validations", String.Join(", ", StrKeyCols))
                If Not FnFind("U") Is Nothing Then Return FnMsg("0", "OM009", "Validations")
                Dim drRec As DataRow = FnFind("A")
                If drRec Is Nothing Then Return FnMsg("0", "OM008", "Validations")
                ' The authorised row is shown first, so FnInsert copies the stored values rather
                ' than any edits in the form into the pending delete request.
                ProcShow(drRec)
                ProcShow(FnInsert("U", "D"))
                Return FnMsg("-1", "OM005", "Process")
            Catch
                Throw
            End Try
        End Function

        ''' <summary>The list items of a purpose: text and value from FRW_tListItem.</summary>
        Public Function FnRtnListItem(ByVal strPurpose As String, ByVal StrXML As String) As String
            Try
                Dim dsList As New DataSet("LIST")
                ' The purpose is bound as @p0. The DataSet is named LIST, and its XML is returned
                ' as a string, not as the usual status pair.
                dsList.Tables.Add(DAComCon.FnGetTable("SELECT ItemText AS ""Text"", ItemValue AS ""Value"" FROM FRW_tListItem WHERE Purpose = @p0 ORDER BY SortNo", strPurpose))
                Return dsList.GetXml
            Catch
                Throw
            End Try
        End Function
#End Region

#Region "Message"

        Protected Sub ProcLoad(ByVal StrXML As String)
            objXmlMsg.FuncGetXMLString(StrXML, ColnEntVar, dsFlds, StrErrMsg, ScrXmlSchema)
            ' The parser's message text is replaced by an empty ERRMSG block, so each reply
            ' carries only the messages added during this call.
            StrErrMsg = "<ERRMSG></ERRMSG>"
        End Sub

        Protected Function FnReply(ByVal StrStatus As String) As String()
            ' The reply XML is rebuilt from the current entity variables and DataSet, so whatever
            ' ProcShow, ProcSetEnt and ProcSetCtl changed travels back to the page.
            Return New String() {StrStatus, objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)}
        End Function

        ''' <summary>Adds message Code (its text from the resource table, {0} = the argument or the key) and replies.</summary>
        Private Function FnMsg(ByVal StrStatus As String, ByVal StrCode As String, ByVal StrType As String, Optional ByVal StrArg As String = Nothing) As String()
            ' The text is read in the user's browser language. {0} becomes StrArg, or the record
            ' key when StrArg is omitted, for example "01/LN/1234".
            Dim StrText As String = String.Format(objTdll.FNReadResource(StrCode, FnEnt("evUsrBrwLang"), "MSG"), If(StrArg, FnKey()))
            StrErrMsg = objXmlMsg.FuncAppendMessage(StrErrMsg, StrCode, StrType, StrText)
            Return FnReply(StrStatus)
        End Function

        Protected Function FnEnt(ByVal StrName As String) As String
            If Not ColnEntVar Is Nothing Then
                For Each ColItem As Collection In ColnEntVar
                    ' The first entry with that name wins. A name not in the message, or a message
                    ' not yet loaded, yields "".
                    If ColItem("NAME") = StrName Then Return ColItem("INNERTEXT") & ""
                Next
            End If
            Return ""
        End Function

        Private Sub ProcSetEnt(ByVal StrName As String, ByVal StrValue As String)
            For Each ColItem As Collection In ColnEntVar
                If ColItem("NAME") = StrName Then
                    ' A Collection item cannot be assigned, so INNERTEXT is removed and added
                    ' again. A name absent from the message is not added.
                    ColItem.Remove("INNERTEXT")
                    ColItem.Add(StrValue, "INNERTEXT")
                End If
            Next
        End Sub

        Private Sub ProcSetCtl(ByVal StrCol As String, ByVal StrValue As String)
            ' This does nothing when the page has no TBLCONTROLDEF table.
            If dsFlds.Tables.Contains("TBLCONTROLDEF") Then dsFlds.Tables("TBLCONTROLDEF").Rows(0)(StrCol) = StrValue
        End Sub
#End Region

#Region "Records"

        Protected Function FnRow() As DataRow
            ' The record is always row 0 of the page's table.
            Return dsFlds.Tables(StrDsTable).Rows(0)
        End Function

        Private Function FnKey() As String
            Dim StrVals As New List(Of String)
            For Each StrCol As String In StrKeyCols
                If Trim(FnRow()(StrCol) & "") <> "" Then StrVals.Add(Trim(FnRow()(StrCol)))
            Next
            ' Every key column must be non-blank after trimming. For example, BrID "01", PrdID ""
            ' and AcctID "9" give 2 values for 3 columns, so the result is "".
            Return If(StrVals.Count = StrKeyCols.Length, String.Join("/", StrVals), "")
        End Function

        Private Function FnKeyWhere(ByVal IntFirst As Integer) As String
            Dim StrConds As New List(Of String)
            For IntIdx As Integer = 0 To StrKeyCols.Length - 1
                ' Numbering starts at IntFirst to leave room for leading parameters. For example,
                ' keys BrID and PrdID with IntFirst 2 give "BrID = @p2 AND PrdID = @p3".
                StrConds.Add(StrKeyCols(IntIdx) & " = @p" & (IntFirst + IntIdx))
            Next
            Return String.Join(" AND ", StrConds)
        End Function

        Private Function FnKeyArgs(ByVal ParamArray Lead() As Object) As Object()
            ' The leading values come first, then the trimmed key values, matching FnKeyWhere when
            ' IntFirst equals the number of leading values.
            Dim ObjArgs As New List(Of Object)(Lead)
            For Each StrCol As String In StrKeyCols
                ObjArgs.Add(Trim(FnRow()(StrCol) & ""))
            Next
            Return ObjArgs.ToArray
        End Function

        ''' <summary>The newest version of the record with this status (and maker), or Nothing.</summary>
        Private Function FnFind(ByVal StrStatus As String, Optional ByVal StrMaker As String = Nothing) As DataRow
            ' Casting @p1 to text and testing it for NULL lets a Nothing maker match any maker.
            ' The highest HDU_PK_ID counts as the newest version.
            Dim dtRec As DataTable = DAComCon.FnGetTable("SELECT * FROM " & StrTable & " WHERE RecStatus = @p0 AND (@p1::text IS NULL OR MakerId = @p1) AND " & FnKeyWhere(2) & " ORDER BY HDU_PK_ID DESC LIMIT 1", FnKeyArgs(StrStatus, StrMaker))
            Return If(dtRec.Rows.Count = 0, Nothing, dtRec.Rows(0))
        End Function

        ''' <summary>Stores the page's record as a new version and returns it.</summary>
        Protected Overridable Function FnInsert(ByVal StrStatus As String, ByVal StrOprtn As String) As DataRow
            Dim StrCols As New List(Of String)({"RecStatus", "OprtnTag", "MakerId", "MakerDate"})
            Dim ObjArgs As New List(Of Object)({StrStatus, StrOprtn, FnEnt("evUsrId"), FnEnt("evDateTime")})
            For Each dtCol As DataColumn In dsFlds.Tables(StrDsTable).Columns
                StrCols.Add(dtCol.ColumnName)
                ' Key values are stored trimmed, so they match the trimmed arguments every lookup
                ' binds.
                ObjArgs.Add(If(Array.IndexOf(StrKeyCols, dtCol.ColumnName) >= 0, Trim(FnRow()(dtCol) & ""), FnRow()(dtCol)))
            Next
            Dim StrParams As New List(Of String)
            For IntIdx As Integer = 0 To StrCols.Count - 1
                ' One positional placeholder is made per column. For example, a page table of 3
                ' columns plus the 4 bookkeeping columns gives @p0 to @p6.
                StrParams.Add("@p" & IntIdx)
            Next
            ' RETURNING * hands back the stored row, including the HDU_PK_ID the database
            ' assigned.
            Return DAComCon.FnGetTable("INSERT INTO " & StrTable & " (" & String.Join(", ", StrCols) & ") VALUES (" & String.Join(", ", StrParams) & ") RETURNING *", ObjArgs.ToArray).Rows(0)
        End Function

        ''' <summary>Removes the maker's draft of the record.</summary>
        Private Sub ProcDropDraft()
            ' @p0 is the user and the key values follow from @p1.
            DAComCon.FnExecute("DELETE FROM " & StrTable & " WHERE RecStatus = 'D' AND MakerId = @p0 AND " & FnKeyWhere(1), FnKeyArgs(FnEnt("evUsrId")))
        End Sub

        Private Sub ProcSetStatus(ByVal ObjId As Object, ByVal StrStatus As String)
            ' The checker and the time are recorded on the version itself.
            DAComCon.FnExecute("UPDATE " & StrTable & " SET RecStatus = @p0, CheckerId = @p1, CheckerDate = @p2 WHERE HDU_PK_ID = @p3", StrStatus, FnEnt("evUsrId"), FnEnt("evDateTime"), ObjId)
            ' The page's status text is refreshed from resource "RS_" plus the new status, for
            ' example RS_A.
            ProcSetEnt("evRecStatus", objTdll.FNReadResource("RS_" & StrStatus, FnEnt("evUsrBrwLang"), "MSG"))
        End Sub

        ''' <summary>Puts a stored version into the page's record, its status and who changed it last.</summary>
        Protected Overridable Sub ProcShow(ByVal drRec As DataRow)
            For Each dtCol As DataColumn In dsFlds.Tables(StrDsTable).Columns
                ' Only columns present in both tables are copied. Other fields keep the values the
                ' page sent.
                If drRec.Table.Columns.Contains(dtCol.ColumnName) Then FnRow()(dtCol) = drRec(dtCol.ColumnName)
            Next
            ' The version's id goes to TBLCONTROLDEF, so the page knows which stored row it shows.
            ProcSetCtl("HDU_PK_ID", drRec("HDU_PK_ID") & "")
            ProcSetEnt("evRecStatus", objTdll.FNReadResource("RS_" & drRec("RecStatus"), FnEnt("evUsrBrwLang"), "MSG"))
            ProcSetEnt("evModifiedBy", drRec("MakerId") & "")
            ProcSetEnt("evModifiedDate", drRec("MakerDate") & "")
        End Sub

        ''' <summary>Writes the record as an HTML report under /Reports and returns its URL.</summary>
        Private Function FnReport(ByVal drRec As DataRow) As String
            ' There is one file per version, for example CRT_tPenWaiReg_42.html, and printing the
            ' same version again overwrites it.
            Dim StrName As String = StrTable & "_" & drRec("HDU_PK_ID") & ".html"
            Dim SbHtml As New StringBuilder("<html><body><h3>" & StrTable & " " & HttpUtility.HtmlEncode(FnKey()) & "</h3><table border=""1"">")
            For Each dtCol As DataColumn In dsFlds.Tables(StrDsTable).Columns
                SbHtml.Append("<tr><th>" & dtCol.ColumnName & "</th><td>" & HttpUtility.HtmlEncode(drRec(dtCol.ColumnName) & "") & "</td></tr>")
            Next
            ' CreateDirectory does nothing when the folder already exists.
            Directory.CreateDirectory(HttpContext.Current.Server.MapPath("/Reports"))
            File.WriteAllText(HttpContext.Current.Server.MapPath("/Reports/" & StrName), SbHtml.Append("</table></body></html>").ToString)
            ' The URL is site-relative, matching the MapPath root used above.
            Return "/Reports/" & StrName
        End Function
#End Region
    End Class
End Namespace
