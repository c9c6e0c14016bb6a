Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System
Imports Microsoft.VisualBasic
Imports System.Web.HttpServerUtility
Imports DAL_INTACCTS

Imports System.Web.UI.HtmlControls
Imports System.Web.UI.DataVisualization.Charting

Imports TTDataAccess
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Math
Imports OM_INTACCTS
Imports THEMEPROCBSFRW
Imports TTtext

Imports System.Web.Services


Partial Class UL_LoanAppMaster_View
    Inherits System.Web.UI.Page

#Region "Button Trigger Procedures"

#Region "Function for Routing Toolbar actions"

    ''' <summary>
    ''' Routes one toolbar letter to its action. Every case except View and Print follows one
    ''' pattern: write an audit record, then open the entry page if the tag is "V", or otherwise run
    ''' the action procedure on this page. Print always runs in place. Setting blnFrmShowMsg to True
    ''' suppresses only the audit insert. No path assigns the return value, so callers always
    ''' receive Nothing. A letter that matches no case only refreshes storage below.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False) As Object

        Try

            If Not blnFrmShowMsg And Right(FnRtnColValue("evOprtnTag"), 1) = Action Then
            End If
            ' Saves the last character of the current operation tag before any case below
            ' overwrites it. Print and Execute write this saved letter back after their action
            ' procedure returns. This line must stay ahead of the Select; if it ran after, they
            ' would restore the new action letter instead.
            Me.ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)

            Dim StrHdnUniqueID As String
            Dim StrHdnChildPageStr As String
            Dim StrHdnChildScrType As String
            Dim StrHdnAcr As String
            Dim StrChild As String

            ' Parts 1 to 4 of HdnPageQryStrVal are read once here and reused in every redirect
            ' below.
            StrHdnUniqueID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            StrHdnChildPageStr = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            StrHdnChildScrType = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            StrHdnAcr = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            StrChild = Action

            Select Case StrChild
                'If the Action is Draft
                Case "F"

                    If (Not blnFrmShowMsg) Then

                        ' Skipped when blnFrmShowMsg is True. The date comes from Now.Date, so
                        ' only the day is recorded, formatted with Global_asax.DateFormat. The
                        ' fourth argument is part 1 of the hidden field, the same value sent as
                        ' MID.
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Draft")

                    End If

                    ' A "V" tag means the record is only being viewed, so Draft opens the entry
                    ' page instead of acting here. The session key, the new tag and the stored
                    ' values are all written before the redirect, so they exist when
                    ' StrAddPageName is requested.
                    If FnRtnColValue("evOprtnTag") = "V" Then

                        ' The key is the child page string plus "CALLED", and it holds the action
                        ' letter. Add overwrites any value left under the same key by an earlier
                        ' action.
                        Session.Add(StrHdnChildPageStr & "CALLED", "F")

                        FnChangeColValues("evOprtnTag", Action, False)

                        AsgnEntColintoStorage()

                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            ' The query string carries parts 4, 1, 2 and 3 of the hidden field as
                            ' ACR, MID, SCR and MPT, plus this page's screen type. CHILD=YES is
                            ' added only when this page is itself a child page.
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHdnAcr & "&MID=" & StrHdnUniqueID & "&SCR=" & StrHdnChildPageStr & "&MPT=" & StrHdnChildScrType & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHdnAcr & "&MID=" & StrHdnUniqueID & "&SCR=" & StrHdnChildPageStr & "&MPT=" & StrHdnChildScrType & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else
                        ' Draft and Confirm are the only places here that pass True as the third
                        ' argument of FnChangeColValues. Every other tag change passes False.
                        FnChangeColValues("evOprtnTag", Action, True)

                        ProcDraftAction()
                    End If

                    '-------------------------------------

                    'If the Action is View
                Case "V"


                    If (Not blnFrmShowMsg) Then

                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "View")

                    End If

                    FnChangeColValues("evOprtnTag", Action, False)

                    ' View never redirects and never writes the "CALLED" session key. It sets the
                    ' tag to "V" and hands over to ProcMainPgOpenAction.
                    ProcMainPgOpenAction()
                    '-------------------------------------

                    'If the Action is Delete 
                Case "D"

                    If (Not blnFrmShowMsg) Then

                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Delete")

                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        'If the value of evoprtntag == "v" then the child page is opened for user input
                        Session.Add(StrHdnChildPageStr & "CALLED", "D")

                        'change the operation tag value to the current operation tag conf/rej/done & save the button pressed values to site storage (this strore is referred when the usercontrol action is triggers)
                        FnChangeColValues("evOprtnTag", Action, False)

                        AsgnEntColintoStorage()

                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHdnAcr & "&MID=" & StrHdnUniqueID & "&SCR=" & StrHdnChildPageStr & "&MPT=" & StrHdnChildScrType & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHdnAcr & "&MID=" & StrHdnUniqueID & "&SCR=" & StrHdnChildPageStr & "&MPT=" & StrHdnChildScrType & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        'If the value of evOprtnTag is not == "v" the usercontrols action procedure is triggered
                        FnChangeColValues("evOprtnTag", Action, False)

                        ProcDeleteAction()
                    End If

                    '-------------------------------------

                    'If the Action is New 
                Case "N"

                    If (Not blnFrmShowMsg) Then

                        ' Action "N" is logged under the label "Add", not "New".
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Add")

                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        'If the value of evoprtntag == "v" then the child page is opened for user input
                        Session.Add(StrHdnChildPageStr & "CALLED", "N")

                        'change the operation tag value to the current operation tag conf/rej/done & save the button pressed values to site storage (this strore is referred when the usercontrol action is triggers)
                        FnChangeColValues("evOprtnTag", Action, False)

                        AsgnEntColintoStorage()

                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHdnAcr & "&MID=" & StrHdnUniqueID & "&SCR=" & StrHdnChildPageStr & "&MPT=" & StrHdnChildScrType & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHdnAcr & "&MID=" & StrHdnUniqueID & "&SCR=" & StrHdnChildPageStr & "&MPT=" & StrHdnChildScrType & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        'If the value of evOprtnTag is not == "v" the usercontrols action procedure is triggered
                        FnChangeColValues("evOprtnTag", Action, False)

                        ProcAddAction()
                    End If

                    '-------------------------------------

                    'If the Action is Modify i.e. Unauthorized non added record 
                Case "M"


                    If (Not blnFrmShowMsg) Then

                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Modify")

                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        'If the value of evoprtntag == "v" then the child page is opened for user input
                        Session.Add(StrHdnChildPageStr & "CALLED", "M")

                        'change the operation tag value to the current operation tag conf/rej/done & save the button pressed values to site storage (this strore is referred when the usercontrol action is triggers)
                        FnChangeColValues("evOprtnTag", Action, False)

                        AsgnEntColintoStorage()

                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHdnAcr & "&MID=" & StrHdnUniqueID & "&SCR=" & StrHdnChildPageStr & "&MPT=" & StrHdnChildScrType & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHdnAcr & "&MID=" & StrHdnUniqueID & "&SCR=" & StrHdnChildPageStr & "&MPT=" & StrHdnChildScrType & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        'If the value of evOprtnTag is not == "v" the usercontrols action procedure is triggered
                        FnChangeColValues("evOprtnTag", Action, False)

                        ProcEditAction()
                    End If

                    '-------------------------------------

                    'If the Action is Cancel 
                Case "Z"


                    If (Not blnFrmShowMsg) Then

                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Cancel")

                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrHdnChildPageStr & "CALLED", "Z")

                        FnChangeColValues("evOprtnTag", Action, False)

                        AsgnEntColintoStorage()

                        AsgnDsfldsintoSession()

                        ' On a non-child page, Cancel with a "V" tag redirects and leaves at once,
                        ' so the storage calls after the Select are skipped. On a child page no
                        ' redirect happens here, and control falls through to ProcBtnUp below.
                        If Not IsChildPage Then

                            Response.Redirect(StrAddPageName & "?ACR=" & StrHdnAcr & "&MID=" & StrHdnUniqueID & "&SCR=" & StrHdnChildPageStr & "&MPT=" & StrHdnChildScrType & "&SCRTYP=" & StrScrType, False)
                            Exit Function

                        End If
                    End If

                    'IF the page is CHILD (it was a pop action and not a proc action) the btn up proc is triggered and the value is stored in site storage (this is referred when the user control action is triggered)
                    If IsChildPage Then

                        ' On a child page, Cancel always ends here whatever the operation tag was.
                        ' ProcCancelAction therefore runs only on a non-child page whose tag is
                        ' not "V". The Session flag is set after ProcBtnUp returns, and Exit
                        ' Function again skips the trailing storage calls.
                        ProcBtnUp()
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function

                    Else

                        'If the value of evOprtnTag is not == "v" the usercontrols action procedure is triggered
                        FnChangeColValues("evOprtnTag", Action, False)

                        ProcCancelAction()
                    End If

                    '-------------------------------------

                    'If the Action is Confirmed 
                Case "C"


                    If (Not blnFrmShowMsg) Then

                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Confirm")

                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        'If the value of evoprtntag == "v" then the child page is opened for user input
                        Session.Add(StrHdnChildPageStr & "CALLED", "C")

                        'change the operation tag value to the current operation tag conf/rej/done & save the button pressed values to site storage (this strore is referred when the usercontrol action is triggers)
                        FnChangeColValues("evOprtnTag", Action, False)

                        AsgnEntColintoStorage()

                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHdnAcr & "&MID=" & StrHdnUniqueID & "&SCR=" & StrHdnChildPageStr & "&MPT=" & StrHdnChildScrType & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHdnAcr & "&MID=" & StrHdnUniqueID & "&SCR=" & StrHdnChildPageStr & "&MPT=" & StrHdnChildScrType & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        'If the value of evOprtnTag is not == "v" the usercontrols action procedure is triggered
                        FnChangeColValues("evOprtnTag", Action, True)

                        ProcConfirmAction()
                    End If

                    '-------------------------------------

                    'If the Action is Approved  
                Case "A"


                    If (Not blnFrmShowMsg) Then

                        ' Action "A" is logged under the label "Approval".
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Approval")

                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        'If the value of evoprtntag == "v" then the child page is opened for user input
                        Session.Add(StrHdnChildPageStr & "CALLED", "A")

                        'change the operation tag value to the current operation tag conf/rej/done & save the button pressed values to site storage (this strore is referred when the usercontrol action is triggers)
                        FnChangeColValues("evOprtnTag", Action, False)

                        AsgnEntColintoStorage()

                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHdnAcr & "&MID=" & StrHdnUniqueID & "&SCR=" & StrHdnChildPageStr & "&MPT=" & StrHdnChildScrType & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHdnAcr & "&MID=" & StrHdnUniqueID & "&SCR=" & StrHdnChildPageStr & "&MPT=" & StrHdnChildScrType & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        'If the value of evOprtnTag is not == "v" the usercontrols action procedure is triggered
                        FnChangeColValues("evOprtnTag", Action, False)

                        ProcApprovalAction()
                    End If

                    '-------------------------------------

                    'If the Action is Rejected  
                Case "R"


                    If (Not blnFrmShowMsg) Then

                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Reject")

                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        'If the value of evoprtntag == "v" then the child page is opened for user input
                        Session.Add(StrHdnChildPageStr & "CALLED", "R")

                        'change the operation tag value to the current operation tag conf/rej/done & save the button pressed values to site storage (this strore is referred when the usercontrol action is triggers)
                        FnChangeColValues("evOprtnTag", Action, False)

                        AsgnEntColintoStorage()

                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHdnAcr & "&MID=" & StrHdnUniqueID & "&SCR=" & StrHdnChildPageStr & "&MPT=" & StrHdnChildScrType & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHdnAcr & "&MID=" & StrHdnUniqueID & "&SCR=" & StrHdnChildPageStr & "&MPT=" & StrHdnChildScrType & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else
                        'If the value of evOprtnTag is not == "v" the usercontrols action procedure is triggered
                        FnChangeColValues("evOprtnTag", Action, False)

                        ProcRejectAction()
                    End If

                    '-------------------------------------


                    'If the Action is Clear 
                Case "L"


                    If (Not blnFrmShowMsg) Then

                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Clear")

                    End If

                    ' Unlike the other non-"V" branches, Clear calls ProcClearAction without first
                    ' changing the tag, so the tag keeps its earlier value while that procedure
                    ' runs.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        'If the value of evoprtntag == "v" then the child page is opened for user input
                        Session.Add(StrHdnChildPageStr & "CALLED", "L")

                        'change the operation tag value to the current operation tag conf/rej/done & save the button pressed values to site storage (this strore is referred when the usercontrol action is triggers)
                        FnChangeColValues("evOprtnTag", Action, False)

                        AsgnEntColintoStorage()

                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHdnAcr & "&MID=" & StrHdnUniqueID & "&SCR=" & StrHdnChildPageStr & "&MPT=" & StrHdnChildScrType & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHdnAcr & "&MID=" & StrHdnUniqueID & "&SCR=" & StrHdnChildPageStr & "&MPT=" & StrHdnChildScrType & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        'If the value of evOprtnTag is not == "v" the usercontrols action procedure is triggered
                        ProcClearAction()
                    End If
                    '-------------------------------------


                    'If the Action is Print  
                Case "P"

                    If (Not blnFrmShowMsg) Then

                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Print")

                    End If

                    'If the action is Print only then the evOprtn tag is turn to printaction and later the original saved value is written back from view state 
                    FnChangeColValues("evOprtnTag", Action, False)

                    ProcPrintAction()

                    ' Puts back the letter saved before the Select. For example, with the tag at
                    ' "V", it reads "P" only while ProcPrintAction runs and returns to "V"
                    ' afterwards. Print never redirects, whatever the tag holds.
                    FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)

                    '-------------------------------------

                    'If the Action is Get history  
                Case "H"

                    If (Not blnFrmShowMsg) Then

                        ' Action "H" is logged under the label "History".
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")

                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        'If the value of evoprtntag == "v" then the child page is opened for user input
                        Session.Add(StrHdnChildPageStr & "CALLED", "H")

                        'change the operation tag value to the current operation tag conf/rej/done & save the button pressed values to site storage (this strore is referred when the usercontrol action is triggers)
                        FnChangeColValues("evOprtnTag", Action, False)

                        AsgnEntColintoStorage()

                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHdnAcr & "&MID=" & StrHdnUniqueID & "&SCR=" & StrHdnChildPageStr & "&MPT=" & StrHdnChildScrType & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHdnAcr & "&MID=" & StrHdnUniqueID & "&SCR=" & StrHdnChildPageStr & "&MPT=" & StrHdnChildScrType & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else
                        'If the value of evOprtnTag is not == "v" the usercontrols action procedure is triggered
                        FnChangeColValues("evOprtnTag", Action, False)

                        ProcGetHistoryAction()
                    End If

                    '-------------------------------------


                    'If the Action is Get draft  
                Case "G"

                    If (Not blnFrmShowMsg) Then

                        ' Action "G" is logged under the label "GetDraft".
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")

                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        'If the value of evoprtntag == "v" then the child page is opened for user input
                        Session.Add(StrHdnChildPageStr & "CALLED", "G")

                        'change the operation tag value to the current operation tag conf/rej/done & save the button pressed values to site storage (this strore is referred when the usercontrol action is triggers)
                        FnChangeColValues("evOprtnTag", Action, False)

                        AsgnEntColintoStorage()

                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHdnAcr & "&MID=" & StrHdnUniqueID & "&SCR=" & StrHdnChildPageStr & "&MPT=" & StrHdnChildScrType & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHdnAcr & "&MID=" & StrHdnUniqueID & "&SCR=" & StrHdnChildPageStr & "&MPT=" & StrHdnChildScrType & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else
                        'If the value of evOprtnTag is not == "v" the usercontrols action procedure is triggered
                        FnChangeColValues("evOprtnTag", Action, False)

                        ProcGetDraftAction()
                    End If

                    '-------------------------------------

                Case "U"


                    If (Not blnFrmShowMsg) Then

                        ' Action "U" is logged under the label "GetUnauthorised".
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")

                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        'If the value of evoprtntag == "v" then the child page is opened for user input
                        Session.Add(StrHdnChildPageStr & "CALLED", "U")

                        'change the operation tag value to the current operation tag conf/rej/done & save the button pressed values to site storage (this strore is referred when the usercontrol action is triggers)
                        FnChangeColValues("evOprtnTag", Action, False)

                        AsgnEntColintoStorage()

                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHdnAcr & "&MID=" & StrHdnUniqueID & "&SCR=" & StrHdnChildPageStr & "&MPT=" & StrHdnChildScrType & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHdnAcr & "&MID=" & StrHdnUniqueID & "&SCR=" & StrHdnChildPageStr & "&MPT=" & StrHdnChildScrType & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else
                        'If the value of evOprtnTag is not == "v" the usercontrols action procedure is triggered
                        FnChangeColValues("evOprtnTag", Action, False)

                        ProcGetUnauthorised()
                    End If

                    '-------------------------------------

                Case "E"


                    If (Not blnFrmShowMsg) Then

                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Execute")

                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        'If the value of evoprtntag == "v" then the child page is opened for user input
                        Session.Add(StrHdnChildPageStr & "CALLED", "E")

                        'change the operation tag value to the current operation tag conf/rej/done & save the button pressed values to site storage (this strore is referred when the usercontrol action is triggers)
                        FnChangeColValues("evOprtnTag", Action, False)

                        AsgnEntColintoStorage()

                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHdnAcr & "&MID=" & StrHdnUniqueID & "&SCR=" & StrHdnChildPageStr & "&MPT=" & StrHdnChildScrType & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrHdnAcr & "&MID=" & StrHdnUniqueID & "&SCR=" & StrHdnChildPageStr & "&MPT=" & StrHdnChildScrType & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else
                        'If the value of evOprtnTag is not == "v" the usercontrols action procedure is triggered
                        FnChangeColValues("evOprtnTag", Action, False)

                        ProcExecuteAction()

                        ' Only this non-"V" branch restores the previous letter. When the tag was
                        ' "V", it is left as "E" when the entry page is opened.
                        FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                    End If

                    '-------------------------------------
            End Select

            'Getting Entity controls values into storage
            AsgnEntColintoStorage()

            AsgnDsfldsintoSession()

        Catch
            ' Rethrows the original exception with its stack trace intact. Nothing is handled
            ' here.
            Throw
        End Try

    End Function

#End Region

#End Region

End Class
