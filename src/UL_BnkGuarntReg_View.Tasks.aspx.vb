' Handles the server round trips for a page whose caption table titles it "Bank Guarantee
' Register". Each entry method stamps the evDateTime column with the current date and time and
' serializes ColnEntVar and dsFlds to XML. It sends that XML to objOMan and parses the reply back
' into the same shared fields. The first string of the reply goes back to the caller.
' FnExecuteTask then reads evTaskName from that refreshed state, emits a client startup script
' calling FnExecuteTasks for each pipe-separated task name, and passes each name to a server-side
' hook before AsgnEntColintoStorage runs.
Partial Public Class UL_BnkGuarntReg_View
    Inherits System.Web.UI.Page


    Public Function FnExecuteValues()
        Try
            ' Runs before the timestamp and serialization, so the XML sent below reflects whatever
            ' FnAssignToDataset sets; FnPageInitFuncs skips this step.
            FnAssignToDataset()

            ' The value is the date formatted with Global_asax.DateFormat, then two spaces, then
            ' TimeSpan.ToString of the time of day, for example "14:05:09.1234567".
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString, False)

            ' The returned array must hold at least two strings. Index 1 is XML that the next line
            ' parses back into ColnEntVar and dsFlds, and index 0 becomes the function result.
            Dim RtnDs() As String = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(RtnDs(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteValues = RtnDs(0)


            ' Runs only after the reply has been loaded, so evTaskName is read from the values the
            ' object manager sent back rather than the ones sent to it.
            FnExecuteTask()
        Catch
            ' Rethrows with the original stack trace; the Try block adds no handling of its own.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Repeats the steps of FnExecuteValues exactly, including the call to FnSetToDB; only the
    ''' function name differs.
    ''' </summary>
    Public Function FnPrintValues()
        Try
            FnAssignToDataset()

            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString, False)

            Dim RtnDs() As String = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(RtnDs(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPrintValues = RtnDs(0)


            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Same round trip, but through FnCallFrmUIEvent, which also receives the name of the control
    ''' and the name of the event that fired.
    ''' </summary>
    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Try
            FnAssignToDataset()

            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString, False)


            Dim RtnDs As String() = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)
            objXmlMsg.FuncGetXMLString(RtnDs(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnUIEventRtnFuncs = RtnDs(0)

            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function
    Public Function FnPageInitFuncs() As String
        Try
            ' Unlike the other entry points, this one does not call FnAssignToDataset first, so
            ' FnInitPage receives the existing ColnEntVar and dsFlds plus the new timestamp.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString, False)

            Dim RtnDs As String() = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(RtnDs(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPageInitFuncs = RtnDs(0)

            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Splits Value on "|". With a non-empty FnName it returns one JavaScript call per item, so
    ''' "A|B" with "FnExecuteTasks" gives "FnExecuteTasks('A');FnExecuteTasks('B');". With an empty
    ''' FnName it calls FnExeCuteServerTasks for each item instead and returns Nothing, because
    ''' Strmain is never assigned.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String

        Try

            Dim ArrStr() As String
            Dim i As Integer
            Dim Strmain As String

            ArrStr = Split(Value, "|")

            For i = 0 To ArrStr.Length - 1
                If FnName <> "" Then
                    ' Strmain starts as Nothing, which the & operator treats as an empty string on
                    ' the first pass.
                    Strmain = Strmain & FnName & "('" & ArrStr(i) & "');"
                Else
                    FnExeCuteServerTasks(ArrStr(i))
                End If
            Next


            Return Strmain
        Catch
            Throw
        End Try
    End Function

    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String

        Try
            ' Kept in ViewState so the task list read from evTaskName is stored with the page
            ' state; an empty value skips all the work below.
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            If ViewState("ScrTaskName") <> "" Then
                Dim strScript As String = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"
                ' The two keys keep the script for the IsFromPB case separate from the other one.
                ' RegisterStartupScript ignores a second script registered under a key already
                ' used in the same request.
                If IsFromPB = False Then
                    RegisterStartupScript("ExecuteTask", strScript)
                Else
                    RegisterStartupScript("DefaultExecuteTask", strScript)
                End If
                ' Makes a second pass over the same names with an empty function name, sending
                ' each one to FnExeCuteServerTasks before AsgnEntColintoStorage is called.
                FnSplitTaskGrp(ViewState("ScrTaskName"), "")
                AsgnEntColintoStorage()
            End If
        Catch
            Throw
        End Try
    End Function
    Public Function FnXMLforCaption() As String
        Try
            ' Returns a fixed DETAIL document with one Table element per page control, pairing its
            ' PageCtlName with its display caption; several captions simply repeat the control
            ' name. The spaces between elements are part of the returned string.
            FnXMLforCaption = "<DETAIL>  " & _
 "<Table>    " & _
 "<PageCtlName>AccountDetails</PageCtlName>    " & _
 "<PageCtlCaption>AccountDetails</PageCtlCaption>  " & _
 "</Table>  " & _
 "<Table>    " & _
 "<PageCtlName>AcctID</PageCtlName>    " & _
 "<PageCtlCaption>Account ID</PageCtlCaption>  " & _
 "</Table>  " & _
 "<Table>    " & _
 "<PageCtlName>AmtofGuarnt</PageCtlName>    " & _
 "<PageCtlCaption>Amount of Guarantee</PageCtlCaption>  " & _
 "</Table>  " & _
 "<Table>    " & _
 "<PageCtlName>AmtofGuarntFeePaid</PageCtlName>    " & _
 "<PageCtlCaption>Amount of Guarantee Fee Paid</PageCtlCaption>  " & _
 "</Table>  " & _
 "<Table>    " & _
 "<PageCtlName>BeneficiaryName</PageCtlName>    " & _
 "<PageCtlCaption>Beneficiary Name</PageCtlCaption>  " & _
 "</Table>  " & _
 "<Table>    " & _
 "<PageCtlName>BnkGuarntName</PageCtlName>    " & _
 "<PageCtlCaption>Bank Guarantee Name</PageCtlCaption>  " & _
 "</Table>  " & _
 "<Table>    " & _
 "<PageCtlName>BrID</PageCtlName>    " & _
 "<PageCtlCaption>Branch ID</PageCtlCaption>  " & _
 "</Table>  " & _
 "<Table>    " & _
 "<PageCtlName>BusnsDt</PageCtlName>    " & _
 "<PageCtlCaption>BusnsDt</PageCtlCaption>  " & _
 "</Table>  " & _
 "<Table>    " & _
 "<PageCtlName>CashMargin</PageCtlName>    " & _
 "<PageCtlCaption>Cash Margin</PageCtlCaption>  " & _
 "</Table>  " & _
 "<Table>    " & _
 "<PageCtlName>CollateralSecurity</PageCtlName>    " & _
 "<PageCtlCaption>Collateral Security</PageCtlCaption>  " & _
 "</Table>  " & _
 "<Table>    " & _
 "<PageCtlName>CollectingbackGuarntdeedDate</PageCtlName>    " & _
 "<PageCtlCaption>Collecting back Guarnt deed Date</PageCtlCaption>  " & _
 "</Table>  " & _
 "<Table>    " & _
 "<PageCtlName>CusID</PageCtlName>    " & _
 "<PageCtlCaption>Customer/Folio NO</PageCtlCaption>  " & _
 "</Table>  " & _
 "<Table>    " & _
 "<PageCtlName>Documents</PageCtlName>    " & _
 "<PageCtlCaption>Documents</PageCtlCaption>  " & _
 "</Table>  " & _
 "<Table>    " & _
 "<PageCtlName>DOIofGuarnt</PageCtlName>    " & _
 "<PageCtlCaption>DOI of Guarantee</PageCtlCaption>  " & _
 "</Table>  " & _
 "<Table>    " & _
 "<PageCtlName>DueDateOfGuarnt</PageCtlName>    " & _
 "<PageCtlCaption>Due Date Of Guarantee</PageCtlCaption>  " & _
 "</Table>  " & _
 "<Table>    " & _
 "<PageCtlName>GuaranteeDetails</PageCtlName>    " & _
 "<PageCtlCaption>GuaranteeDetails</PageCtlCaption>  " & _
 "</Table>  " & _
 "<Table>    " & _
 "<PageCtlName>HOOrder</PageCtlName>    " & _
 "<PageCtlCaption>HOOrder</PageCtlCaption>  " & _
 "</Table>  " & _
 "<Table>    " & _
 "<PageCtlName>issueofletterofGuarntReview</PageCtlName>    " & _
 "<PageCtlCaption>Issue of letter of Guarnt Review</PageCtlCaption>  " & _
 "</Table>  " & _
 "<Table>    " & _
 "<PageCtlName>OprBrID</PageCtlName>    " & _
 "<PageCtlCaption>OprBrID</PageCtlCaption>  " & _
 "</Table>  " & _
 "<Table>    " & _
 "<PageCtlName>OtherDetails</PageCtlName>    " & _
 "<PageCtlCaption>OtherDetails</PageCtlCaption>  " & _
 "</Table>  " & _
 "<Table>    " & _
 "<PageCtlName>PeriodofGuarnt</PageCtlName>    " & _
 "<PageCtlCaption>Period of Guarantee</PageCtlCaption>  " & _
 "</Table>  " & _
 "<Table>    " & _
 "<PageCtlName>PGCaption</PageCtlName>    " & _
 "<PageCtlCaption>Bank Guarantee Register</PageCtlCaption>  " & _
 "</Table>  " & _
 "<Table>    " & _
 "<PageCtlName>PrdID</PageCtlName>    " & _
 "<PageCtlCaption>Product ID</PageCtlCaption>  " & _
 "</Table>  " & _
 "<Table>    " & _
 "<PageCtlName>Remark</PageCtlName>    " & _
 "<PageCtlCaption>Remark</PageCtlCaption>  " & _
 "</Table>  " & _
 "<Table>    " & _
 "<PageCtlName>ReqReceivedfrmcustDate</PageCtlName>    " & _
 "<PageCtlCaption>Requisition Received From Customer Date</PageCtlCaption>  " & _
 "</Table>  " & _
 "<Table>    " & _
 "<PageCtlName>Status</PageCtlName>    " & _
 "<PageCtlCaption>Status</PageCtlCaption>  " & _
 "</Table>  " & _
 "<Table>    " & _
 "<PageCtlName>WhetherGovt</PageCtlName>    " & _
 "<PageCtlCaption>WhetherGovt</PageCtlCaption>  " & _
 "</Table></DETAIL>"
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Called once per task name by FnSplitTaskGrp; its body is empty, so each call returns Nothing
    ''' without doing anything.
    ''' </summary>
    Private Function FnExeCuteServerTasks(ByVal TaskName As String)


    End Function

End Class
