Imports System.Xml
Imports System.Web.UI
Imports System.EventArgs
Imports System.Web.UI.WebControls
Imports TTConst
Imports TTData
Imports System.Web
Imports WELNONO.OM_INTACCTS
Imports TTDisplay
Imports OM_INTACCTS.WebFormCtrl

Partial Public Class UL_SARFAESI_Add
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Round trip for a UI event. The page's fields are serialized and sent to the business layer
    ''' with the control and event names. The reply is loaded back into the same field stores, and
    ''' then any tasks it names are run. Exceptions are not handled here; they go to the caller.
    ''' </summary>
    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        ' Every step sits inside this Try and the Catch rethrows, so the first failure ends the
        ' round trip. For example, if FnCallFrmUIEvent throws, dsFlds still holds the values
        ' written by FnAssignToDataset and the new evDateTime, but no reply is read and no task
        ' runs.
        Try
            ' This runs before the message is built from dsFlds below. FnPageInitFuncs has no such
            ' step.
            FnAssignToDataset()
            ' The timestamp is rewritten on every call. It is the formatted date, two spaces, then
            ' TimeSpan text, for example "<date>  14:05:09.1234567". The fraction is present
            ' whenever the time has non-zero ticks.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ' Arr(0) is this method's result and Arr(1) is the reply message. A reply with fewer
            ' than two elements raises IndexOutOfRangeException here.
            Dim Arr() As String = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)
            ' The reply is read into ColnEntVar and dsFlds before FnExecuteTask. That call takes
            ' its task list from evTaskName, so the order must stay.
            objXmlMsg.FuncGetXMLString(Arr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            ' The result is set before FnExecuteTask runs, but the caller receives it only if that
            ' call finishes. If a task step throws, the exception reaches the caller and this
            ' value is never returned.
            FnUIEventRtnFuncs = Arr(0)
            ' Tasks run only after the reply is loaded. Moving this above the read would act on
            ' the task list sent, not the one returned.
            FnExecuteTask()
        Catch
            ' A bare Throw rethrows with the original stack trace intact.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Round trip for page initialisation. It follows the same order as FnUIEventRtnFuncs but uses
    ''' FnInitPage and sends no control or event name.
    ''' </summary>
    Public Function FnPageInitFuncs() As String
        ' Failures here reach the caller in the same way as in FnUIEventRtnFuncs. Any step that
        ' throws stops the later ones, so a failed FnInitPage leaves the field stores unchanged
        ' apart from the new evDateTime.
        Try
            ' The timestamp is written before FuncSetXMLString builds the outgoing message, so the
            ' message carries the time of this call. The text has the same shape as on the event
            ' path, so the two round trips stamp evDateTime alike.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ' The same two-element contract holds: Arr(0) is returned and Arr(1) is the reply
            ' message.
            Dim Arr() As String = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            ' The reply is read into the same ColnEntVar and dsFlds stores, using the same error
            ' and schema fields as the event path. After either round trip, the page state
            ' therefore reflects the last reply that was read.
            objXmlMsg.FuncGetXMLString(Arr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            ' As on the event path, this value is returned only if FnExecuteTask below completes
            ' without an exception.
            FnPageInitFuncs = Arr(0)
            ' This must stay after the reply is read, since the task names come from the returned
            ' evTaskName.
            FnExecuteTask()
        Catch
            ' The rethrow also covers an index error from a reply array that is too short. That
            ' error stops the method before FuncGetXMLString reads anything.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' This has two modes. With a FnName it returns a script string with one call per task. With an
    ''' empty FnName it returns Nothing and instead runs each task on the server.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        ' In script mode the result grows by one call per entry, and the entries are never sorted
        ' or deduplicated. "A|A" gives "FnExecuteTasks('A');FnExecuteTasks('A');". In server mode
        ' nothing is appended, so the function returns Nothing. FnExecuteTask calls this only
        ' after checking that the task list is not empty.
        Try
            ' The array holds the task names exactly as Split cuts them from Value, one entry per
            ' pipe-separated piece.
            Dim ArrTaskVal() As String
            ' intelem holds the last valid index, not the count. The inclusive For bound below
            ' then visits each element once: three names give intelem 2 and indexes 0, 1 and 2.
            Dim intelem As Integer
            ' This is the loop counter. It also indexes ArrTaskVal directly, so script calls and
            ' server calls follow the list order.
            Dim intTask As Integer

            ' "A|B|C" yields three entries, at indexes 0 to 2. The pieces are not trimmed, so "A|
            ' B" passes " B" with its leading space to both modes. A task name cannot itself
            ' contain a pipe, because every pipe is treated as a separator.
            ArrTaskVal = Split(Value, "|") 'model {Concat Symbol (|) used seperate the tasks
            ' Split always returns at least one element, so the loop runs at least once. Adjacent
            ' or trailing pipes give empty task names, and these are processed like any other.
            intelem = ArrTaskVal.Length - 1

            ' Entries are handled strictly from first to last. The generated script calls the
            ' tasks in the same order as FnExeCuteServerTasks receives them in the server pass.
            For intTask = 0 To intelem
                ' FnName does not change inside the loop. Each call therefore works wholly in one
                ' mode: it either builds script text or runs server tasks, never both.
                ' FnExecuteTask calls it once for each mode.
                If FnName <> "" Then
                    ' Value "A|B" with FnName "FnExecuteTasks" gives
                    ' "FnExecuteTasks('A');FnExecuteTasks('B');". Each task name is placed between
                    ' single quotes exactly as received.
                    FnSplitTaskGrp &= FnName + "('" + ArrTaskVal(intTask) + "');"
                Else
                    ' Each task name is also offered to the server side, once per entry and in
                    ' list order.
                    FnExeCuteServerTasks(ArrTaskVal(intTask))
                End If
            Next
        Catch
            ' In script mode a failure discards the partly built string. In server mode, tasks
            ' that already ran have had their effect, and the later entries are never offered.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' This runs the tasks listed in evTaskName, client side through a registered startup script
    ''' and server side through FnExeCuteServerTasks. IsFromPB selects only the script key, so an
    ''' IsFromPB script and a default one can both be registered in the same request.
    ''' </summary>
    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        ' The task list is copied into ViewState under "ScrTaskName" before anything else happens.
        ' Both later uses read it from there, so the script and the server pass see the same list
        ' even if a server task changes evTaskName meanwhile. Both round-trip methods call this
        ' with IsFromPB left at False.
        Try
            'Executing the task after return from UIevednt routine or Pageintfuncs
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            ' A missing value compares equal to "" here. With no tasks, no script is registered,
            ' no server task runs and AsgnEntColintoStorage is skipped.
            If ViewState("ScrTaskName") <> "" Then
                ' For a task list "A|B" this builds "<SCRIPT
                ' language='javascript'>FnExecuteTasks('A');FnExecuteTasks('B');</SCRIPT>".
                Dim StrScr As String = "<SCRIPT language='javascript'>" + FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") + "</SCRIPT>"
                ' Only the registration key depends on IsFromPB. The script text and the
                ' server-side pass below are the same in both branches.
                If Not IsFromPB Then
                    ' Startup scripts are keyed. If this key is registered again in the same
                    ' request, for example by both round-trip methods, only the first script is
                    ' emitted.
                    Page.RegisterStartupScript("ExecuteTask", StrScr)
                Else
                    ' A separate key, so this script does not clash with one registered under
                    ' "ExecuteTask".
                    Page.RegisterStartupScript("DefaultExecuteTask", StrScr)
                End If

                ' The server-side pass uses the same task list. It runs during this request,
                ' before the browser executes the script registered above.
                FnSplitTaskGrp(ViewState("ScrTaskName"), "")
                ' This runs after the server tasks and only when a task list was present.
                AsgnEntColintoStorage()
            End If
        Catch
            ' If a server task throws, the startup script has already been registered, but
            ' AsgnEntColintoStorage does not run. The exception then passes through the round-trip
            ' method to its caller.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Caption table for the page's controls. The root is DETAIL, with one Table element per
    ''' control holding PageCtlName and PageCtlCaption. Entries are in case-insensitive alphabetical
    ''' order of PageCtlName. Several captions repeat, for example "Business Address" and "S/D/W/O",
    ''' so only PageCtlName identifies an entry.
    ''' </summary>
    Public Function FnXMLforCaption() As String
        ' The returned text is fixed. Every call yields the same XML, whatever the state of the
        ' page fields.
        Try
            ' Each entry maps one PageCtlName to the text shown for it, and names are unique
            ' across entries. For example, ROI, EPROI and RatInterest all map to "Rate of
            ' Interest", and Mortgagor maps to "Ack.Details", the same caption as AckDetails. No
            ' caption contains an ampersand or a less-than sign, so the literal stays well-formed
            ' XML without escaping. Any new caption that holds such characters must be escaped to
            ' keep it well-formed. Whitespace between tags comes only from the indentation
            ' literals, and a parser that keeps whitespace would see it as text.
            Return "<DETAIL>" & _
                      "  <Table>" & _
                        "    <PageCtlName>ABJAmount</PageCtlName>" & _
                        "    <PageCtlCaption>ABJ Amount</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>ABJDate</PageCtlName>" & _
                        "    <PageCtlCaption>ABJ Date</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>ABJDetl</PageCtlName>" & _
                        "    <PageCtlCaption>ABJ Details</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>ABJNo</PageCtlName>" & _
                        "    <PageCtlCaption>ABJ No</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>ABJOrderDt</PageCtlName>" & _
                        "    <PageCtlCaption>ABJ Order Date</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>AcctID</PageCtlName>" & _
                        "    <PageCtlCaption>Account ID</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>AckDetails</PageCtlName>" & _
                        "    <PageCtlCaption>Ack.Details</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>AckDetails2</PageCtlName>" & _
                        "    <PageCtlCaption>Ack.Details</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>AckDetails3</PageCtlName>" & _
                        "    <PageCtlCaption>Ack.Details</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>Address</PageCtlName>" & _
                        "    <PageCtlCaption>Address</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>Amount</PageCtlName>" & _
                        "    <PageCtlCaption>Amount</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>Area</PageCtlName>" & _
                        "    <PageCtlCaption>Area</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>Asondate</PageCtlName>" & _
                        "    <PageCtlCaption>As on Date</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>AwardDt</PageCtlName>" & _
                        "    <PageCtlCaption>Award Date</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>AwrdAmount</PageCtlName>" & _
                        "    <PageCtlCaption>Award Amount</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>BoBusAdd</PageCtlName>" & _
                        "    <PageCtlCaption>Business Address</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>BoResAdd</PageCtlName>" & _
                        "    <PageCtlCaption>Residence Address</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>Boundaries</PageCtlName>" & _
                        "    <PageCtlCaption>Boundaries</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>Branch</PageCtlName>" & _
                        "    <PageCtlCaption>Branch</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>BrID</PageCtlName>" & _
                        "    <PageCtlCaption>Branch ID</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>BroName</PageCtlName>" & _
                        "    <PageCtlCaption>Borrower Name</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>ClosureLoan</PageCtlName>" & _
                        "    <PageCtlCaption>Closure of Loan A/c</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>CoBorrowerName</PageCtlName>" & _
                        "    <PageCtlCaption>CoBorrowerName</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>CoBusAdd</PageCtlName>" & _
                        "    <PageCtlCaption>Business Address</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>CoName</PageCtlName>" & _
                        "    <PageCtlCaption>CoBorrower Name</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>CoResAdd</PageCtlName>" & _
                        "    <PageCtlCaption>Residence Address</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>CoSwdo</PageCtlName>" & _
                        "    <PageCtlCaption>S/D/W/O</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>D9details</PageCtlName>" & _
                        "    <PageCtlCaption>D9 -Property Details</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>Date</PageCtlName>" & _
                        "    <PageCtlCaption>Date</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>DemandNotice</PageCtlName>" & _
                        "    <PageCtlCaption>Demand Notice -1</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>Designation</PageCtlName>" & _
                        "    <PageCtlCaption>Designation</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>DisbursementDetl</PageCtlName>" & _
                        "    <PageCtlCaption>DisbursementDetl</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>DocDate</PageCtlName>" & _
                        "    <PageCtlCaption>Date</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>Document</PageCtlName>" & _
                        "    <PageCtlCaption>Document</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>DocumentDetl</PageCtlName>" & _
                        "    <PageCtlCaption>DocumentDetl</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>DOD10Notice</PageCtlName>" & _
                        "    <PageCtlCaption>Date of D10 Notice</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>DoD2Notice</PageCtlName>" & _
                        "    <PageCtlCaption>Date of D2 Notice</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>DOD6Notice</PageCtlName>" & _
                        "    <PageCtlCaption>Date of D6 Notice</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>DOD7Notice</PageCtlName>" & _
                        "    <PageCtlCaption>Date of D7 Notice</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>DOD8Notice</PageCtlName>" & _
                        "    <PageCtlCaption>Date of D8 Notice</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>DOD9Notice</PageCtlName>" & _
                        "    <PageCtlCaption>Date of D9 Notice</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>DoPermission</PageCtlName>" & _
                        "    <PageCtlCaption>Date of permission from CD</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>DoRelease</PageCtlName>" & _
                        "    <PageCtlCaption>Date of Release</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>DOWritten</PageCtlName>" & _
                        "    <PageCtlCaption>Date of Written OFF</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>EPAmount</PageCtlName>" & _
                        "    <PageCtlCaption>E.P.Amount</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>EPDate</PageCtlName>" & _
                        "    <PageCtlCaption>E.P.Date</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>EPROI</PageCtlName>" & _
                        "    <PageCtlCaption>Rate of Interest</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>Extent</PageCtlName>" & _
                        "    <PageCtlCaption>Extent</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>FDBackReport</PageCtlName>" & _
                        "    <PageCtlCaption>Status</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>FilingDt</PageCtlName>" & _
                        "    <PageCtlCaption>Filing Date</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>Foreclor</PageCtlName>" & _
                        "    <PageCtlCaption>Foreclore/Expiry Notice -3</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>ForeclosExp</PageCtlName>" & _
                        "    <PageCtlCaption>Foreclosure/Expiry</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>GoBusAdd</PageCtlName>" & _
                        "    <PageCtlCaption>Business Address</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>GoMno</PageCtlName>" & _
                        "    <PageCtlCaption>Mno</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>GoName</PageCtlName>" & _
                        "    <PageCtlCaption>Gurantor Name</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>GoResAdd</PageCtlName>" & _
                        "    <PageCtlCaption>Residence Address</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>GoSwdo</PageCtlName>" & _
                        "    <PageCtlCaption>S/D/W/O</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>GrdCoBorrower</PageCtlName>" & _
                        "    <PageCtlCaption>GrdCoBorrower</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>GrdDisburseDetl</PageCtlName>" & _
                        "    <PageCtlCaption>GrdDisburseDetl</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>GrdDocument</PageCtlName>" & _
                        "    <PageCtlCaption>GrdDocument</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>GrdMortDetl</PageCtlName>" & _
                        "    <PageCtlCaption>GrdMortDetl</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>GrdPropertyDetl</PageCtlName>" & _
                        "    <PageCtlCaption>GrdPropertyDetl</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>gurantor</PageCtlName>" & _
                        "    <PageCtlCaption>Gurantor's Name</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>GurantorName</PageCtlName>" & _
                        "    <PageCtlCaption>GurantorName</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>HdnBusAdd</PageCtlName>" & _
                        "    <PageCtlCaption>HdnBusAdd</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>HdnBusAddRead</PageCtlName>" & _
                        "    <PageCtlCaption>HdnBusAddRead</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>HdnResAdd</PageCtlName>" & _
                        "    <PageCtlCaption>HdnResAdd</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>HdnResAddRead</PageCtlName>" & _
                        "    <PageCtlCaption>HdnResAddRead</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>HearingDt</PageCtlName>" & _
                        "    <PageCtlCaption>Hearing Dates</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>HighBid</PageCtlName>" & _
                        "    <PageCtlCaption>HighestBID/Purchase Amt</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>Immovable</PageCtlName>" & _
                        "    <PageCtlCaption>Immovable</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>Legalcases</PageCtlName>" & _
                        "    <PageCtlCaption>Legalcases Pending if Any</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>LSONo</PageCtlName>" & _
                        "    <PageCtlCaption>LSO No</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>Measure</PageCtlName>" & _
                        "    <PageCtlCaption>Measure</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>mno4</PageCtlName>" & _
                        "    <PageCtlCaption>M.No</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>MoBusAdd</PageCtlName>" & _
                        "    <PageCtlCaption>Business Address</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>MoMno</PageCtlName>" & _
                        "    <PageCtlCaption>Mno</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>MoName</PageCtlName>" & _
                        "    <PageCtlCaption>MortgagorName</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>MorDate</PageCtlName>" & _
                        "    <PageCtlCaption>Mortgage Date</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>MoResAdd</PageCtlName>" & _
                        "    <PageCtlCaption>Residence Address</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>MortgageDetails</PageCtlName>" & _
                        "    <PageCtlCaption>MortgageDetails</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>Mortgagor</PageCtlName>" & _
                        "    <PageCtlCaption>Ack.Details</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>MortgagorName</PageCtlName>" & _
                        "    <PageCtlCaption>MortgagorName</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>MortType</PageCtlName>" & _
                        "    <PageCtlCaption>Mortgage Type</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>MoSwdo</PageCtlName>" & _
                        "    <PageCtlCaption>S/D/W/O</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>Movable</PageCtlName>" & _
                        "    <PageCtlCaption>Movable</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>MPDetl</PageCtlName>" & _
                        "    <PageCtlCaption>MP Details</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>MPDt</PageCtlName>" & _
                        "    <PageCtlCaption>M.P.Date</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>MPNo</PageCtlName>" & _
                        "    <PageCtlCaption>M.P.No</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>OpNo</PageCtlName>" & _
                        "    <PageCtlCaption>OP.NO</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>OrderDt</PageCtlName>" & _
                        "    <PageCtlCaption>Order Date</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>OthAmt</PageCtlName>" & _
                        "    <PageCtlCaption>Amount</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>OtherDetls</PageCtlName>" & _
                        "    <PageCtlCaption>OtherDetls</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>PayAmt</PageCtlName>" & _
                        "    <PageCtlCaption>Amount</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>PayDrawingDetl</PageCtlName>" & _
                        "    <PageCtlCaption>PayDrawingDetl</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>PayOffice</PageCtlName>" & _
                        "    <PageCtlCaption>Pay Drawing Office</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>PendingSarfaesi</PageCtlName>" & _
                        "    <PageCtlCaption>Whether Pending Under SARFAESI</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>PGCaption</PageCtlName>" & _
                        "    <PageCtlCaption>Arbitration</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>PrdID</PageCtlName>" & _
                        "    <PageCtlCaption>Product ID</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>PrdName</PageCtlName>" & _
                        "    <PageCtlCaption>Product Name</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>PropertyDetls</PageCtlName>" & _
                        "    <PageCtlCaption>PropertyDetls</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>PublicationDate</PageCtlName>" & _
                        "    <PageCtlCaption>Publication Date</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>Publicparticular</PageCtlName>" & _
                        "    <PageCtlCaption>Publication particulars</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>RatInterest</PageCtlName>" & _
                        "    <PageCtlCaption>Rate of Interest</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>RegNotice</PageCtlName>" & _
                        "    <PageCtlCaption>Registered Notice - 2</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>Road</PageCtlName>" & _
                        "    <PageCtlCaption>Road</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>ROI</PageCtlName>" & _
                        "    <PageCtlCaption>Rate of Interest</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>SaleCertificateDt</PageCtlName>" & _
                        "    <PageCtlCaption>Sale Certificate Date</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>SaleConfirm</PageCtlName>" & _
                        "    <PageCtlCaption>Sale Confirmation</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>SaleDate</PageCtlName>" & _
                        "    <PageCtlCaption>Sale Date</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>sdwo</PageCtlName>" & _
                        "    <PageCtlCaption>S/D/W/O</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>SNo</PageCtlName>" & _
                        "    <PageCtlCaption>S.NO / D.No</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>SRO</PageCtlName>" & _
                        "    <PageCtlCaption>SRO</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>StateMentDt</PageCtlName>" & _
                        "    <PageCtlCaption>Statement of Accounts as on date</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>Status</PageCtlName>" & _
                        "    <PageCtlCaption>Status</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>Street</PageCtlName>" & _
                        "    <PageCtlCaption>Street</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>Taluk</PageCtlName>" & _
                        "    <PageCtlCaption>Taluk</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>Withdrawal</PageCtlName>" & _
                        "    <PageCtlCaption>Withdrawal</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>WrittenAmt</PageCtlName>" & _
                        "    <PageCtlCaption>Written off Amount</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>Writtenoff</PageCtlName>" & _
                        "    <PageCtlCaption>Written OFF</PageCtlCaption>" & _
                      "  </Table>" & _
                    "</DETAIL>"
        Catch
            ' The Catch rethrows unchanged, so the caller receives any exception exactly as
            ' raised.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' This is called once per task name by FnSplitTaskGrp, including any empty names produced by
    ''' adjacent pipes.
    ''' </summary>
    Private Function FnExeCuteServerTasks(ByVal TaskName As String)
        ' Task names arrive here exactly as split, in list order, during the server-side pass of
        ' FnExecuteTask. That pass runs before AsgnEntColintoStorage, so any change this method
        ' makes to the field stores is in place before that step runs.
        Try
            'Executing the serverside task written in the XML file 
            'and field the tasks on the return 
            Select Case TaskName

            End Select
        Catch
            ' An exception here ends the FnSplitTaskGrp loop, so the remaining task names are not
            ' offered. It also skips AsgnEntColintoStorage in FnExecuteTask, although the startup
            ' script for the same list is already registered.
            Throw
        End Try
    End Function

#Region "Undesined Event Procedures"
    
    Private Sub TXTClosureLoan_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

#End Region
End Class
