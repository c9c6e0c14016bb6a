' Partial page class for the page captioned "Staff Loan Application Master", with two helpers. One
' returns a fixed XML document that pairs page control names with their display captions. The
' other picks a server-side task by its name. The caption XML is built only from string literals,
' so it reads no database or page state. The two methods share no fields and need no order of
' calls.
#Region "Imports"
Imports System
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.Mail
Imports System.Web.Services
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.Page
Imports Infragistics.Web.UI.GridControls
Imports Microsoft.VisualBasic.DateAndTime
Imports TTDateWeb
Imports DBGsqlconfig
Imports Infragistics.WebUI.UltraWebGrid
Imports TTsqlEngine

Imports TTtext
Imports OM_INTACCTS.Procedures
Imports DAL_INTACCTS.Procedures
Imports DBGrid
Imports TTDataAccess
Imports TTsecurity
Imports System.Net.Dns
Imports TTenums
#End Region

#Region " Class UL_STALAPPMAS_Add "

Partial Class UL_STALAPPMAS_Add
    Inherits System.Web.UI.Page

#Region " Public Function used in JavaScript for XML data "
    ''' <summary>
    ''' This function returns the xml string that contains
    ''' buttons and headings name of a page 
    ''' this actually allows CAPTION change of a page from
    ''' Global Vocabulary table , just an idea 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function FnXMLforCaption() As String
#Region "Used to store buttons and dropdown captions for Page "
        ' The Catch only rethrows, so any exception reaches the caller as if there were no Try
        ' block.
        Try
            ' The root DETAIL element holds one Table element per control, 18 in all, sorted by
            ' control name. Each pairs a PageCtlName with the PageCtlCaption shown for it; for
            ' example, Employee_No is shown as "Employee No". To caption a new control, add a
            ' Table block whose PageCtlName matches the control's name exactly. The text is raw
            ' XML, so a caption containing & or < must be written as an XML entity or the document
            ' will not parse.
            Return "<DETAIL>" & _
          "  <Table>" & _
          "    <PageCtlName>Amount_Recommended</PageCtlName>" & _
          "    <PageCtlCaption>Amount Recommended</PageCtlCaption>" & _
          "  </Table>" & _
          "  <Table>" & _
          "    <PageCtlName>Amount_Sanctioned</PageCtlName>" & _
          "    <PageCtlCaption>Amount Sanctioned</PageCtlCaption>" & _
          "  </Table>" & _
          "  <Table>" & _
          "    <PageCtlName>Branch</PageCtlName>" & _
          "    <PageCtlCaption>Branch</PageCtlCaption>" & _
          "  </Table>" & _
          "  <Table>" & _
          "    <PageCtlName>BranchWhereWorking</PageCtlName>" & _
          "    <PageCtlCaption>BranchWhereWorking</PageCtlCaption>" & _
          "  </Table>" & _
          "  <Table>" & _
          "    <PageCtlName>Date_Of_Receipt</PageCtlName>" & _
          "    <PageCtlCaption>Date Of Receipt</PageCtlCaption>" & _
          "  </Table>" & _
          "  <Table>" & _
          "    <PageCtlName>Date_Of_Sanction</PageCtlName>" & _
          "    <PageCtlCaption>Date Of Sanction</PageCtlCaption>" & _
          "  </Table>" & _
          "  <Table>" & _
          "    <PageCtlName>Designation</PageCtlName>" & _
          "    <PageCtlCaption>Designation</PageCtlCaption>" & _
          "  </Table>" & _
          "  <Table>" & _
          "    <PageCtlName>Employee_Name</PageCtlName>" & _
          "    <PageCtlCaption>Employee Name</PageCtlCaption>" & _
          "  </Table>" & _
          "  <Table>" & _
          "    <PageCtlName>Employee_No</PageCtlName>" & _
          "    <PageCtlCaption>Employee No</PageCtlCaption>" & _
          "  </Table>" & _
          "  <Table>" & _
          "    <PageCtlName>HiddBrid</PageCtlName>" & _
          "    <PageCtlCaption>HiddenBrid</PageCtlCaption>" & _
          "  </Table>" & _
          "  <Table>" & _
          "    <PageCtlName>HiddDate</PageCtlName>" & _
          "    <PageCtlCaption>HiddenDate</PageCtlCaption>" & _
          "  </Table>" & _
          "  <Table>" & _
          "    <PageCtlName>Loan_Amount_Requested</PageCtlName>" & _
          "    <PageCtlCaption>Loan Amount Requested</PageCtlCaption>" & _
          "  </Table>" & _
          "  <Table>" & _
          "    <PageCtlName>Loan_Application_No</PageCtlName>" & _
          "    <PageCtlCaption>Loan Application No</PageCtlCaption>" & _
          "  </Table>" & _
          "  <Table>" & _
          "    <PageCtlName>PGCaption</PageCtlName>" & _
          "    <PageCtlCaption>Staff Loan Application Master</PageCtlCaption>" & _
          "  </Table>" & _
          "  <Table>" & _
          "    <PageCtlName>Purpose</PageCtlName>" & _
          "    <PageCtlCaption>Purpose</PageCtlCaption>" & _
          "  </Table>" & _
          "  <Table>" & _
          "    <PageCtlName>Remarks</PageCtlName>" & _
          "    <PageCtlCaption>Remarks</PageCtlCaption>" & _
          "  </Table>" & _
          "  <Table>" & _
          "    <PageCtlName>SI_No</PageCtlName>" & _
          "    <PageCtlCaption>Serial No</PageCtlCaption>" & _
          "  </Table>" & _
          "  <Table>" & _
          "    <PageCtlName>Type_Of_Loan</PageCtlName>" & _
          "    <PageCtlCaption>Type Of Loan</PageCtlCaption>" & _
          "  </Table>" & _
          "</DETAIL>"

        Catch
            ' Throw with no operand rethrows the caught exception and keeps its original stack
            ' trace.
            Throw
        End Try

#End Region


    End Function
#End Region

#Region " Server Tasks Exe will be performed Here on Server Side "
    ''' <summary>
    ''' Execute Task on Server Side
    ''' </summary>
    ''' <param name="TaskName"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Use any publis varaiable to retuen a value here
    ''' On Error i have performed in the ClientTaskServer Function
    ''' </remarks>
    Private Function FnExeCuteServerTasks(ByVal TaskName As String)
        Dim retvalue
        ' TaskName is matched against the Case labels, and the matching uses the project's Option
        ' Compare setting. With no Case labels, every TaskName falls through. The function then
        ' returns Nothing, because it has no As clause and no Return statement. Each new task
        ' needs its own Case with the exact task name string.
        Select Case TaskName

        End Select

    End Function
#End Region


End Class
#End Region
