' Forwards page initialization and UI events to objOMan as XML, loads the XML reply back into the
' page's state, and then runs any tasks the reply names. FnPageInitFuncs and FnUIEventRtnFuncs
' follow one sequence: stamp evDateTime, serialize ColnEntVar and dsFlds with objXmlMsg, call
' objOMan, deserialize element 1 of the reply, return element 0, then call FnExecuteTask.
' FnExecuteTask reads the pipe-separated evTaskName value. It emits a browser script that calls
' FnExecuteTasks once per name, then hands each name to FnExeCuteServerTasks through
' FnSplitTaskGrp. FnXMLforCaption supplies a fixed table that maps control names to captions.
#Region "Namespace Imports"

Imports System
Imports Microsoft.VisualBasic
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Xml
Imports System.Data
Imports System.Data.OleDb
Imports THEMEPROCBS.OM_INTACCTS
Imports THEMEPROCBS.DAL_INTACCTS
Imports THEMEPROCBSFRW.FRW
Imports System.Web.Caching
Imports System.Exception
Imports System.IO.StringReader
Imports System.Xml.XPath
Imports System.Web.Services
#End Region

'*************************************************** Class Header Info *****************************************
'Module/Class Name          : UL_Arbitration_Add(ASPX)
'Parent Module/Class(if any): NIL
'Purpose of Module/Class    : UI event rtn func definition
'Function/Method Name       : FnUIEvent
'Calling Function/Method    : gets called on events raised by the UI page
'Date of creation           : 8 OCT 07
'Date of last modification  : NIL
'Modification History       : NIL
'
'***************************************************************************************************************
Partial Class UL_Arbitration_Add
    Inherits System.Web.UI.Page

#Region "Variable Declarations"


#End Region


#Region "Function : FnUIEventRtnFuncs"

#Region "Function Header Info"
    '*************************************************************************************************
    'Function Name      : FnUIEventRtnFuncs
    'Purpose            : UI event rtn func. contains all method to be fired on raised events. 
    '                     method is called from view state to be persisted for event call 
    '                     implemented in this function. calls from the same event 
    '                     type share the same function
    'Date of Creation   : 8 OCT 07
    'Date of Last Change:  
    '**************************************************************************************************

#End Region

    ''' <summary>
    ''' Handles a raised control event. CtlName and EventName are passed unchanged to
    ''' objOMan.FnCallFrmUIEvent, and the function returns element 0 of that call's reply. Its
    ''' meaning is decided by objOMan, not here. Any exception from the serialization, the call or
    ''' the task step reaches the caller.
    ''' </summary>
    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String

        Try


            ' FnAssignToDataset runs before anything is serialized, so the outgoing XML carries
            ' whatever it assigns. The page-init path does not make this call.
            FnAssignToDataset()

            ' The stamp is written before serialization, so objOMan receives the time of this
            ' request. The value is the date in Global_asax.DateFormat, two spaces, then
            ' TimeOfDay.ToString, for example a formatted date followed by "  14:05:09.1234567".
            ' The third argument is passed as False.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim StrFmBlRtn() As String
            ' Wrapping ColnEntVar and StrErrMsg in parentheses makes them expressions, so even a
            ' ByRef parameter of FuncSetXMLString cannot reassign these page variables. dsFlds is
            ' passed bare. The reply must have at least two elements, because index 1 is read next
            ' and index 0 is returned.
            StrFmBlRtn = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString((ColnEntVar), dsFlds, (StrErrMsg)), CtlName, EventName, blnAllowOverride)

            ' Loads the reply XML from element 1 back into ColnEntVar and dsFlds and fills
            ' StrRtnErrMsg and StrDetXmlSchema. This runs before FnExecuteTask, so the task names
            ' that method looks up are read after the reply has been loaded.
            objXmlMsg.FuncGetXMLString(StrFmBlRtn(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            ' Assigning to the function name sets the return value but does not leave the
            ' function. FnExecuteTask still runs, and if it throws, the caller gets the exception
            ' instead of this value.
            FnUIEventRtnFuncs = StrFmBlRtn(0)

            ' Registers the browser script and runs the server tasks named in evTaskName. Its
            ' return value is not used.
            FnExecuteTask()

        Catch

            ' A bare Throw rethrows the original exception with its stack trace intact, so this
            ' Try block adds no handling of its own.
            Throw

        End Try


    End Function

#End Region

#Region "Function : FnPageInitFuncs"

#Region "Function Header Info"
    '*************************************************************************************************
    'Function Name      : FnPageInitFuncs
    'Purpose            : UI event rtn func. contains all method to be fired on raised events. 
    '                     method is called from view state to be persisted for event call 
    '                     implemented in this function. calls from the same event 
    '                     type share the same function
    'Date of Creation   : 8 OCT 07
    'Date of Last Change:  
    '**************************************************************************************************

#End Region

    ''' <summary>
    ''' Runs the same round trip as FnUIEventRtnFuncs for page initialization, with three
    ''' differences. No control or event name is sent, objOMan.FnInitPage is called instead, and
    ''' FnAssignToDataset is not run first, so dsFlds goes out as it currently stands.
    ''' </summary>
    Public Function FnPageInitFuncs() As String

        Try

            ' Same evDateTime stamp as on the event path: date in Global_asax.DateFormat, two
            ' spaces, time of day. It is set before serialization so the init call carries it.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim StrFmBlRtn() As String
            ' The reply has the same shape as on the event path: element 0 is the string returned
            ' to the caller and element 1 is the XML to load back.
            StrFmBlRtn = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString((ColnEntVar), dsFlds, (StrErrMsg)), blnAllowOverride)

            ' Loading the reply before FnExecuteTask lets any evTaskName set during initialization
            ' trigger tasks on the first render.
            objXmlMsg.FuncGetXMLString(StrFmBlRtn(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            ' Sets the return value only; execution continues into FnExecuteTask.
            FnPageInitFuncs = StrFmBlRtn(0)

            ' Any task chain named after initialization produces a startup script and server task
            ' calls here.
            FnExecuteTask()

        Catch
            ' Rethrows unchanged, keeping the original stack trace.
            Throw
        End Try

    End Function

#End Region

#Region "Function Header Info"
    '*************************************************************************************************
    'Function Name      : FnSplitTaskGrp
    'Purpose            : Function splits multiple task from task name chain
    'Date of Creation   : 12 Sep 2006
    'Date of Last Change:  
    '**************************************************************************************************

#End Region

    ''' <summary>
    ''' Splits Value on "|" and works in one of two modes, chosen by FnName. With a non-empty FnName
    ''' it returns one JavaScript call per piece: Value "A|B" with FnName "FnExecuteTasks" gives
    ''' "FnExecuteTasks('A');FnExecuteTasks('B');". With an empty FnName it builds no string and
    ''' instead passes each piece, in order, to FnExeCuteServerTasks.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String

        Try
            ' Split keeps empty pieces. "A||B" yields "A", "" and "B", and the empty middle piece
            ' is still turned into a call or passed on.
            Dim ArrayValues() As String = Split(Value, "|")
            ' The upper bound is one less than the number of pieces, so the loop visits every
            ' piece exactly once.
            Dim TaskCount As Integer = ArrayValues.Length - 1

            For i As Integer = 0 To TaskCount
                If FnName <> "" Then
                    ' Using &= on the function name accumulates into the return value. That value
                    ' starts as Nothing, which the & operator treats as an empty string, so the
                    ' first piece starts a fresh string.
                    FnSplitTaskGrp &= FnName & "('" & ArrayValues(i) & "');"
                Else
                    ' In this mode the return value is never assigned and stays Nothing. The
                    ' caller in FnExecuteTask ignores it.
                    FnExeCuteServerTasks(ArrayValues(i))
                End If
            Next

        Catch

            ' Rethrows unchanged, including any exception raised by FnExeCuteServerTasks.
            Throw

        End Try


    End Function

#Region "Function Header Info"
    '*************************************************************************************************
    'Function Name      : FnExecuteTask
    'Purpose            : 
    'Date of Creation   : 12 Sep 2006
    'Date of Last Change: 
    ' 1. StrGenScript - used for RegisterStartupScript    
    '**************************************************************************************************

#End Region

    ''' <summary>
    ''' Drives both task passes from the evTaskName value. IsFromPB affects only which
    ''' startup-script key is used. The function's own return value is never assigned.
    ''' </summary>
    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String


        '   1. StrGenScript - used for RegisterStartupScript
        Try
            ' Keeps the task chain in the page's ViewState, so it is saved with the page state as
            ' well as used in this request.
            Me.ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            ' The ViewState item is an Object and is compared here as a string. A Nothing value
            ' compares equal to "", so a missing value skips both the script and the server tasks.
            If Me.ViewState("ScrTaskName") <> "" Then
                ' For evTaskName "A|B" the block becomes <SCRIPT
                ' language='javascript'>FnExecuteTasks('A');FnExecuteTasks('B');</SCRIPT>, so the
                ' browser calls FnExecuteTasks once per task name.
                Dim StrGenScript As String = "<SCRIPT language='javascript'>" & _
                                FnSplitTaskGrp(Me.ViewState("ScrTaskName"), "FnExecuteTasks") & _
                                 "</SCRIPT>"
                ' RegisterStartupScript ignores a second registration under a key already used in
                ' the same request. The two keys let a default run (IsFromPB True) and a normal
                ' run each emit a block in one request. A repeat call with the same flag adds
                ' nothing.
                If IsFromPB = False Then
                    RegisterStartupScript("ExecuteTask", StrGenScript)
                Else
                    RegisterStartupScript("DefaultExecuteTask", StrGenScript)
                End If
                ' The second pass over the same names uses an empty FnName, so each name goes to
                ' FnExeCuteServerTasks on the server. The script registered above only runs later,
                ' in the browser, after the response is sent.
                FnSplitTaskGrp(Me.ViewState("ScrTaskName"), "")
                ' AsgnEntColintoStorage is reached only when at least one task name was present.
                ' It runs after the server tasks, so it sees any changes they made.
                AsgnEntColintoStorage()
            End If
        Catch

            ' Rethrows unchanged, so failures in task handling reach FnUIEventRtnFuncs or
            ' FnPageInitFuncs and then their callers.
            Throw

        End Try


    End Function

#Region "Function Header Info"
    '*************************************************************************************************
    'Function Name      : FnXMLforCaption
    'Purpose            : Function to write XML for page controls makred for user lable caption 
    '                     change. 
    'Date of Creation   : 27 NOV 07
    'Date of Last Change: 12 JAN 2008
    '                       All controls are taken into account
    '***************************************************************************************************

#End Region

    ''' <summary>
    ''' Returns a fixed XML string in which each &lt;Table&gt; element pairs a PageCtlName with a
    ''' PageCtlCaption. This is the layout a DataSet reads as rows of a table named Table. Several
    ''' names differ only in letter case, such as coborrowername and COBorrowerName. They are
    ''' separate entries because XML text is case-sensitive, and how they are matched depends on the
    ''' consumer. The PGCaption entry carries the caption Arbitration.
    ''' </summary>
    Public Function FnXMLforCaption() As String


        Try
            ' Entries are listed in alphabetical order, ignoring letter case. To give another
            ' control a caption, add a Table element with its PageCtlName and PageCtlCaption,
            ' keeping the element names exactly as they appear here.
            FnXMLforCaption = "<DETAIL>" & _
"  <Table>" & _
"    <PageCtlName>abjamount</PageCtlName>" & _
"    <PageCtlCaption>ABJ Amount</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>abjdate</PageCtlName>" & _
"    <PageCtlCaption>ABJ Date</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>abjdetails</PageCtlName>" & _
"    <PageCtlCaption>ABJ Details</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>abjno</PageCtlName>" & _
"    <PageCtlCaption>ABJ No</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>abjorderdate</PageCtlName>" & _
"    <PageCtlCaption>ABJ Order Date</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>ackdetails11</PageCtlName>" & _
"    <PageCtlCaption>Ack Details</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>ackdetails12</PageCtlName>" & _
"    <PageCtlCaption>Ack details</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>ackdetails13</PageCtlName>" & _
"    <PageCtlCaption>Ack Details</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>address</PageCtlName>" & _
"    <PageCtlCaption>Address</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>amount</PageCtlName>" & _
"    <PageCtlCaption>Amount</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>amount1</PageCtlName>" & _
"    <PageCtlCaption>Amount</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>amount12</PageCtlName>" & _
"    <PageCtlCaption>Amount</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>area</PageCtlName>" & _
"    <PageCtlCaption>Area</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>asondate</PageCtlName>" & _
"    <PageCtlCaption>As On Date</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>awardamount</PageCtlName>" & _
"    <PageCtlCaption>Award Amount</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>awarddate</PageCtlName>" & _
"    <PageCtlCaption>Award Date</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>borrowername</PageCtlName>" & _
"    <PageCtlCaption>Borrower Name</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>boundaries</PageCtlName>" & _
"    <PageCtlCaption>Boundaries</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>branch</PageCtlName>" & _
"    <PageCtlCaption>Branch</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>businessaddress</PageCtlName>" & _
"    <PageCtlCaption>Business Address</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>businessaddress2</PageCtlName>" & _
"    <PageCtlCaption>Business Address</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>businessaddress3</PageCtlName>" & _
"    <PageCtlCaption>Business Address</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>businessaddress4</PageCtlName>" & _
"    <PageCtlCaption>Business Address</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>closureofloanac</PageCtlName>" & _
"    <PageCtlCaption>Closure Of Loan AC</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>coborrowername</PageCtlName>" & _
"    <PageCtlCaption>CO Borrower Name</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>COBorrowerName</PageCtlName>" & _
"    <PageCtlCaption>COBorrowerName</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>d9propertydetails</PageCtlName>" & _
"    <PageCtlCaption>D9 Property details</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>date</PageCtlName>" & _
"    <PageCtlCaption>Date</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>dateofd10notice</PageCtlName>" & _
"    <PageCtlCaption>Date Of D10 Notice</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>dateofd2notice</PageCtlName>" & _
"    <PageCtlCaption>Date Of D2 Notice</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>dateofd6notice</PageCtlName>" & _
"    <PageCtlCaption>Date Of D6 Notice</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>dateofd7notice</PageCtlName>" & _
"    <PageCtlCaption>Date Of D7 Notice</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>dateofd8notice</PageCtlName>" & _
"    <PageCtlCaption>Date Of D8 Notice</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>dateofd9notice</PageCtlName>" & _
"    <PageCtlCaption>Date Of D9 Notice</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>dateofdoc</PageCtlName>" & _
"    <PageCtlCaption>Date</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>dateofpermission</PageCtlName>" & _
"    <PageCtlCaption>Date Of Permission From CD</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>dateofrelease1</PageCtlName>" & _
"    <PageCtlCaption>Date Of Release</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>dateofwrittenoff</PageCtlName>" & _
"    <PageCtlCaption>Date Of Written OFF</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>demandnotice11</PageCtlName>" & _
"    <PageCtlCaption>Demand Notice</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>designation</PageCtlName>" & _
"    <PageCtlCaption>Designation</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>disbursementdetails</PageCtlName>" & _
"    <PageCtlCaption>Disbursement Details</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>DisbursementDetails</PageCtlName>" & _
"    <PageCtlCaption>DisbursementDetails</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>document</PageCtlName>" & _
"    <PageCtlCaption>Document</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>documentslist</PageCtlName>" & _
"    <PageCtlCaption>Documents List</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>DocumentsList</PageCtlName>" & _
"    <PageCtlCaption>DocumentsList</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>epamount</PageCtlName>" & _
"    <PageCtlCaption>EP Amount</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>epdate</PageCtlName>" & _
"    <PageCtlCaption>EP Date</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>epno</PageCtlName>" & _
"    <PageCtlCaption>EP No</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>extent</PageCtlName>" & _
"    <PageCtlCaption>Extent</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>feedbackreport</PageCtlName>" & _
"    <PageCtlCaption>Feedback Report</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>fillingdate</PageCtlName>" & _
"    <PageCtlCaption>Filling Date</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>foreclosure</PageCtlName>" & _
"    <PageCtlCaption>ForeClosure/Expiry</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>foreclosure13</PageCtlName>" & _
"    <PageCtlCaption>ForeClosure/ExpiryNotice</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>gurantorname</PageCtlName>" & _
"    <PageCtlCaption>Gurantor Name</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>GurantorName</PageCtlName>" & _
"    <PageCtlCaption>GurantorName</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>hdnbusineeread1</PageCtlName>" & _
"    <PageCtlCaption>hdnbusineeread1</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>hdnbusiness1</PageCtlName>" & _
"    <PageCtlCaption>hdnbusiness1</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>hdnbusinessaddress2</PageCtlName>" & _
"    <PageCtlCaption>hdnbusinessaddress2</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>hdnbusinessaddress3</PageCtlName>" & _
"    <PageCtlCaption>hdnbusinessaddress3</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>hdnbusinessaddress4</PageCtlName>" & _
"    <PageCtlCaption>hdnbusinessaddress4</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>hdnbusinessaddressread2</PageCtlName>" & _
"    <PageCtlCaption>hdnbusinessaddressread2</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>hdnbusinessaddressread3</PageCtlName>" & _
"    <PageCtlCaption>hdnbusinessaddressread3</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>hdnbusinessaddressread4</PageCtlName>" & _
"    <PageCtlCaption>hdnbusinessaddressread4</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>hdnresidence1</PageCtlName>" & _
"    <PageCtlCaption>hdnresidence1</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>hdnresidenceaddress2</PageCtlName>" & _
"    <PageCtlCaption>hdnresidenceaddress2</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>hdnresidenceaddress3</PageCtlName>" & _
"    <PageCtlCaption>hdnresidenceaddress3</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>hdnresidenceaddress4</PageCtlName>" & _
"    <PageCtlCaption>hdnresidenceaddress4</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>hdnresidenceaddressread2</PageCtlName>" & _
"    <PageCtlCaption>hdnresidenceaddressread2</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>hdnresidenceaddressread3</PageCtlName>" & _
"    <PageCtlCaption>hdnresidenceaddressread3</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>hdnresidenceaddressread4</PageCtlName>" & _
"    <PageCtlCaption>hdnresidenceaddressread4</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>hdnresidenceread1</PageCtlName>" & _
"    <PageCtlCaption>hdnresidenceread1</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>hearingdate</PageCtlName>" & _
"    <PageCtlCaption>Hearing Date</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>highestbid</PageCtlName>" & _
"    <PageCtlCaption>HighestBID/Purchase Amount</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>immovable</PageCtlName>" & _
"    <PageCtlCaption>Immovable</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>legalcasespending</PageCtlName>" & _
"    <PageCtlCaption>Legal Cases Pending If Any</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>loanno</PageCtlName>" & _
"    <PageCtlCaption>Loan No</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>lsono</PageCtlName>" & _
"    <PageCtlCaption>LSO No</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>measur</PageCtlName>" & _
"    <PageCtlCaption>Measur</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>mno1</PageCtlName>" & _
"    <PageCtlCaption>MNO1</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>mno2</PageCtlName>" & _
"    <PageCtlCaption>Mno</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>mno3</PageCtlName>" & _
"    <PageCtlCaption>MNo</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>mno4</PageCtlName>" & _
"    <PageCtlCaption>MNo</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>mortgagedate</PageCtlName>" & _
"    <PageCtlCaption>Mortgage Date</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>mortgagedetails</PageCtlName>" & _
"    <PageCtlCaption>Mortgage Details</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>MortgageDetails</PageCtlName>" & _
"    <PageCtlCaption>MortgageDetails</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>mortgagetype</PageCtlName>" & _
"    <PageCtlCaption>Mortgage Type</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>mortgagorname</PageCtlName>" & _
"    <PageCtlCaption>Mortgagor Name</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>MortgagorName</PageCtlName>" & _
"    <PageCtlCaption>MortgagorName</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>movable</PageCtlName>" & _
"    <PageCtlCaption>Movable</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>mpdate</PageCtlName>" & _
"    <PageCtlCaption>MP Date</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>mpdetails</PageCtlName>" & _
"    <PageCtlCaption>MP Details</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>mpno</PageCtlName>" & _
"    <PageCtlCaption>MP No</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>opno</PageCtlName>" & _
"    <PageCtlCaption>OP NO</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>OprBrID</PageCtlName>" & _
"    <PageCtlCaption>OprBrID</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>orderdate</PageCtlName>" & _
"    <PageCtlCaption>Order date</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>OtherDetails</PageCtlName>" & _
"    <PageCtlCaption>OtherDetails</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>paydrawingoffice</PageCtlName>" & _
"    <PageCtlCaption>Pay Drawing Office</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>PayDrawingOffice</PageCtlName>" & _
"    <PageCtlCaption>PayDrawingOffice</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>PGCaption</PageCtlName>" & _
"    <PageCtlCaption>Arbitration</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>productname</PageCtlName>" & _
"    <PageCtlCaption>Product Name</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>propertydetails</PageCtlName>" & _
"    <PageCtlCaption>Property Details</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>PropertyDetails</PageCtlName>" & _
"    <PageCtlCaption>PropertyDetails</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>publicationdate</PageCtlName>" & _
"    <PageCtlCaption>Publication Date</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>publicationparticulars</PageCtlName>" & _
"    <PageCtlCaption>Publication Particulars</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>registerednotice12</PageCtlName>" & _
"    <PageCtlCaption>Registered Notice</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>residenceaddress1</PageCtlName>" & _
"    <PageCtlCaption>Residence Address</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>residenceaddress2</PageCtlName>" & _
"    <PageCtlCaption>Residence Address</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>residenceaddress3</PageCtlName>" & _
"    <PageCtlCaption>Residence Address</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>residenceaddress4</PageCtlName>" & _
"    <PageCtlCaption>Residence Address</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>road</PageCtlName>" & _
"    <PageCtlCaption>Road</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>roi</PageCtlName>" & _
"    <PageCtlCaption>ROI</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>roi1</PageCtlName>" & _
"    <PageCtlCaption>ROI</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>roi2</PageCtlName>" & _
"    <PageCtlCaption>ROI</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>salecertificatedate</PageCtlName>" & _
"    <PageCtlCaption>Sale Certificate Date</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>saleconfirmation</PageCtlName>" & _
"    <PageCtlCaption>Sale Confirmation</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>saledate</PageCtlName>" & _
"    <PageCtlCaption>Sale Date</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>sarfaesi</PageCtlName>" & _
"    <PageCtlCaption>Whether Pending Under SARFAESI</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>sdwo1</PageCtlName>" & _
"    <PageCtlCaption>S/D/W/O </PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>sdwo2</PageCtlName>" & _
"    <PageCtlCaption>S/D/W/O</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>sdwo3</PageCtlName>" & _
"    <PageCtlCaption>S/D/W/O</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>sdwo4</PageCtlName>" & _
"    <PageCtlCaption>S/D/W/O</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>snodno</PageCtlName>" & _
"    <PageCtlCaption>SNo/DNo</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>sro</PageCtlName>" & _
"    <PageCtlCaption>SRO</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>statement</PageCtlName>" & _
"    <PageCtlCaption>Statement Of Accounts</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>status</PageCtlName>" & _
"    <PageCtlCaption>Status</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>street</PageCtlName>" & _
"    <PageCtlCaption>Street</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>taluk</PageCtlName>" & _
"    <PageCtlCaption>Taluk</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>withdrawl</PageCtlName>" & _
"    <PageCtlCaption>WithDrawl</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>writtenoff</PageCtlName>" & _
"    <PageCtlCaption>Written OFF</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>writtenoffamount</PageCtlName>" & _
"    <PageCtlCaption>Written Off Amount</PageCtlCaption>" & _
"  </Table>" & _
"</DETAIL>"


        Catch
            ' The string is a constant, so this Catch can only rethrow what the runtime raises.
            Throw
        End Try
    End Function

#Region "Function Header Info"
    '*************************************************************************************************
    'Function Name      : FnExeCuteServerTasks
    'Purpose            : Function add server tasks here, if required. Add new cases as and when
    '                     required
    'Date of Creation   : 12 Sep 2006
    'Date of Last Change:  
    '***************************************************************************************************

#End Region

    ''' <summary>
    ''' Receives each task name from FnSplitTaskGrp when that method is called with an empty FnName,
    ''' in the order the names appear in evTaskName. It is declared without a return type, so it
    ''' returns Object, and FnSplitTaskGrp discards the result.
    ''' </summary>
    Private Function FnExeCuteServerTasks(ByVal TaskName As String)
    End Function

End Class
