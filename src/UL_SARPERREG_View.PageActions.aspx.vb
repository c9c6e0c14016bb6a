' Builds the page's nested child-menu XML from a dataset and binds it to Xml2, opens a report in a
' popup through a startup script, and fills the caption labels. The menu code comes from the MID
' query string value, or else from field 1 of the hidden page value, which also supplies the
' caption resource prefix. Each method rethrows any exception unchanged to its caller.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.SessionState
Imports System.Math
Imports System.Xml
Imports System.IO
Imports System.Data.OleDb
Imports System.Data.Sql
Imports TTDateWeb
Imports WELNONOFRW
Imports WELNONOFRW.FRW
Imports OM_INTACCTS
Imports DAL_INTACCTS
Imports System.EventArgs
Partial Class UL_SARPERREG_View
Inherits System.Web.UI.Page

    ''' <summary>
    ''' Turns the dataset of menu tables into one nested XML tree for Xml2, or hides Xml2 when the
    ''' data signals no menu.
    ''' </summary>
    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
		Try
			Dim objMnuDs As DataSet = New DataSet
			Dim NoOfTblCnt, TblCntStartVal As Integer
			Dim XmlReslt As String
			Dim objXmlDocument As New XmlDocument, StrMenuCode As String
			' An absent or empty MID query value falls back to field 1 of the hidden page value.
			If Request.QueryString("MID") <> "" Then
				StrMenuCode = Request.QueryString("MID")
			Else
				StrMenuCode = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
			End If
			' The first argument joins the user id, field 2 of the hidden value, today's date, two
			' spaces and the current time of day.
			objMnuDs = ObjOmMgr.FnGetChildMnuDetl(CStr(Session("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString), StrToolTxt, CStr(Session("evUsrId")), StrMenuCode, CStr(Session("evJobRole")))
			objMnuDs.DataSetName = "menubars"
			If objMnuDs.Tables.Count > 0 Then
				objMnuDs.Tables(0).TableName = "menus"
				' A first table whose first column is named "Exit" hides the menu and stops before
				' any XML is built.
				If objMnuDs.Tables(0).Columns(0).ColumnName = "Exit" Then
					Xml2.Visible = False
					Exit Sub
				End If
			End If
			If objMnuDs.Tables.Count > 1 Then
				' A second table with no rows also hides the menu.
				If objMnuDs.Tables(1).Rows.Count = 0 Then
					Xml2.Visible = False
					Exit Sub
				End If
				objMnuDs.Tables(1).TableName = "items"
				' Links column 0 of table 0 to column 0 of table 1 with constraints; Nested makes
				' GetXml write each item inside its parent menu element.
				Dim objDr As DataRelation = New DataRelation("items", objMnuDs.Tables(0).Columns(0), objMnuDs.Tables(1).Columns(0), True)
				objMnuDs.Relations.Add(objDr)
				objDr.Nested = True
			End If
			NoOfTblCnt = objMnuDs.Tables.Count - 1
			' Renames tables 1 to n as items1 to itemsN. For example, with four tables, items1 is
			' linked to items2 and items2 to items3, while items3 gets no child because no table
			' follows it.
			For TblCntStartVal = 1 To NoOfTblCnt Step 1
				objMnuDs.Tables(TblCntStartVal).TableName = "items" & TblCntStartVal
				If (TblCntStartVal + 1) <= objMnuDs.Tables.Count - 1 Then
					' Deeper levels join on column 1 of the parent table to column 0 of the child,
					' not on column 0 as at the top level.
					Dim objDr As DataRelation = New DataRelation("items" & TblCntStartVal, objMnuDs.Tables(TblCntStartVal).Columns(1), objMnuDs.Tables(TblCntStartVal + 1).Columns(0), True)
					objMnuDs.Relations.Add(objDr)
					objDr.Nested = True
				End If
			Next
			XmlReslt = objMnuDs.GetXml
			If objMnuDs.Tables.Count > 1 Then
				NoOfTblCnt = objMnuDs.Tables.Count - 1
				For TblCntStartVal = 1 To NoOfTblCnt Step 1
					' Rewrites the numbered tags back to plain items tags, so every nesting level
					' uses the same element name.
					XmlReslt = Replace(XmlReslt, "<items" & TblCntStartVal & ">", "<items>", 1, -1, CompareMethod.Binary)
					XmlReslt = Replace(XmlReslt, "</items" & TblCntStartVal & ">", "</items>", 1, -1, CompareMethod.Binary)
				Next
			End If
			' With no tables at all, no XML is loaded and Xml2 keeps its earlier state.
			If objMnuDs.Tables.Count > 0 Then
				objXmlDocument.LoadXml(XmlReslt)
				Xml2.Document = objXmlDocument
				Xml2.Visible = True
			End If
		Catch
			' The bare Throw keeps the original stack trace.
			Throw
		End Try
	End Sub
	Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
		Try
			' Doubles backslashes so the path survives as a JavaScript string literal.
			StrReportPath = StrReportPath.Replace("\", "\\")
			Dim StrScript As String
			StrScript = "<script language='javascript'>" + "window.open(" + "'" + StrReportPath + "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')" + "</script>"
			' The fixed key OpenReport means only one such script is registered per page request.
			RegisterStartupScript("OpenReport", StrScript)
		Catch
			Throw
		End Try
	End Sub
	Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)
		Try
			Dim VstrCapCde As String
			' The caption code from field 1 is joined with "_" and each label's suffix to form the
			' resource key.
			VstrCapCde = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
			' Each label gets its text from FnAsgnCaptn, given the English default, the label's
			' node name in xmlDoc, and the resource value for the current language.
			LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "SARFAESI Permission Register", "PGCaption", objTdll.FNReadResource(VstrCapCde & "_" & "PGCaption", strlang, "CAPTION"))
			LTXTSI_No.Text = FnAsgnCaptn(xmlDoc, "Serial No", "SI_No", objTdll.FNReadResource(VstrCapCde & "_" & "SI_No", strlang, "CAPTION"))
			LTXTBDPSanRef.Text = FnAsgnCaptn(xmlDoc, "BDP Sanction Reference", "BDPSanRef", objTdll.FNReadResource(VstrCapCde & "_" & "BDPSanRef", strlang, "CAPTION"))
			LTXTBranch_ID.Text = FnAsgnCaptn(xmlDoc, "Branch ID", "Branch_ID", objTdll.FNReadResource(VstrCapCde & "_" & "Branch_ID", strlang, "CAPTION"))
			LTXTNam_Of_Product.Text = FnAsgnCaptn(xmlDoc, "Name Of Product", "Nam_Of_Product", objTdll.FNReadResource(VstrCapCde & "_" & "Nam_Of_Product", strlang, "CAPTION"))
			LTXTAccNo.Text = FnAsgnCaptn(xmlDoc, "Account No", "AccNo", objTdll.FNReadResource(VstrCapCde & "_" & "AccNo", strlang, "CAPTION"))
			LTXTNam_Of_Borrower.Text = FnAsgnCaptn(xmlDoc, "Name Of Borrower", "Nam_Of_Borrower", objTdll.FNReadResource(VstrCapCde & "_" & "Nam_Of_Borrower", strlang, "CAPTION"))
			LTXTDat_Of_Handle_LAD.Text = FnAsgnCaptn(xmlDoc, "Date Of Handle LAD", "Dat_Of_Handle_LAD", objTdll.FNReadResource(VstrCapCde & "_" & "Dat_Of_Handle_LAD", strlang, "CAPTION"))
			LTXTOriginalFile.Text = FnAsgnCaptn(xmlDoc, "Original File", "OriginalFile", objTdll.FNReadResource(VstrCapCde & "_" & "OriginalFile", strlang, "CAPTION"))
			LTXTRemarks.Text = FnAsgnCaptn(xmlDoc, "Remarks", "Remarks", objTdll.FNReadResource(VstrCapCde & "_" & "Remarks", strlang, "CAPTION"))
			LTXTLoan_Amt_Sanctioned.Text = FnAsgnCaptn(xmlDoc, "Loan Amount Sanctioned", "Loan_Amt_Sanctioned", objTdll.FNReadResource(VstrCapCde & "_" & "Loan_Amt_Sanctioned", strlang, "CAPTION"))
			LTXTAs_On_Date.Text = FnAsgnCaptn(xmlDoc, "As On Date", "As_On_Date", objTdll.FNReadResource(VstrCapCde & "_" & "As_On_Date", strlang, "CAPTION"))
			LTXTPre_Dues.Text = FnAsgnCaptn(xmlDoc, "Pre Dues", "Pre_Dues", objTdll.FNReadResource(VstrCapCde & "_" & "Pre_Dues", strlang, "CAPTION"))
			LTXTInt_Pen_Total.Text = FnAsgnCaptn(xmlDoc, "Interest Penalty Total", "Int_Pen_Total", objTdll.FNReadResource(VstrCapCde & "_" & "Int_Pen_Total", strlang, "CAPTION"))
			LTXTDat_Of_ForClosure.Text = FnAsgnCaptn(xmlDoc, "Date Of ForClosure", "Dat_Of_ForClosure", objTdll.FNReadResource(VstrCapCde & "_" & "Dat_Of_ForClosure", strlang, "CAPTION"))
			LTXTDat_Of_Ho_Per.Text = FnAsgnCaptn(xmlDoc, "Date Of Ho Permission", "Dat_Of_Ho_Per", objTdll.FNReadResource(VstrCapCde & "_" & "Dat_Of_Ho_Per", strlang, "CAPTION"))
		Catch
			Throw
		End Try
	End Sub
End Class
