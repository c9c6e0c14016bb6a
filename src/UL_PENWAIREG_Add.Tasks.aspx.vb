' Serves an ASP.NET page whose control captions are built in code as a fixed XML text that pairs
' each control name with the words shown for it. No state is kept between members, so the caption
' text is rebuilt on each call.
Partial Class UL_PENWAIREG_Add

    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Returns one Table element per page control under a single DETAIL root, each with a
    ''' PageCtlName and a PageCtlCaption. Entries are sorted by control name, ignoring case, so a
    ''' new caption goes in as one more block in its place.
    ''' </summary>
    Function FnXMLforCaption() As String

        Try
            ' A caption may differ from its name, as when Int_Penalty_Charge shows as Interest
            ' Penalty Charge, or match it, as AccNo does. The PGCaption entry carries the heading
            ' Penalty Waiver Register. Leading spaces inside the literals end up as whitespace
            ' between the elements.
            FnXMLforCaption = "<DETAIL>" &
    "  <Table>" &
      "    <PageCtlName>AccNo</PageCtlName>" &
      "    <PageCtlCaption>AccNo</PageCtlCaption>" &
    "  </Table>" &
    "  <Table>" &
      "    <PageCtlName>Branch_Id</PageCtlName>" &
      "    <PageCtlCaption>Branch Id</PageCtlCaption>" &
    "  </Table>" &
    "  <Table>" &
      "    <PageCtlName>Dat_Of_Collection</PageCtlName>" &
      "    <PageCtlCaption>Date Of Collection</PageCtlCaption>" &
    "  </Table>" &
    "  <Table>" &
      "    <PageCtlName>Dat_Of_Sanction</PageCtlName>" &
      "    <PageCtlCaption>Date Of Sanction</PageCtlCaption>" &
    "  </Table>" &
    "  <Table>" &
      "    <PageCtlName>Date_Of_Receipt</PageCtlName>" &
      "    <PageCtlCaption>Date Of Receipt</PageCtlCaption>" &
    "  </Table>" &
    "  <Table>" &
      "    <PageCtlName>Int_Penalty_Charge</PageCtlName>" &
      "    <PageCtlCaption>Interest Penalty Charge</PageCtlCaption>" &
    "  </Table>" &
    "  <Table>" &
      "    <PageCtlName>LANo</PageCtlName>" &
      "    <PageCtlCaption>LANo</PageCtlCaption>" &
    "  </Table>" &
    "  <Table>" &
      "    <PageCtlName>Loan_Amount</PageCtlName>" &
      "    <PageCtlCaption>Loan Amount</PageCtlCaption>" &
    "  </Table>" &
    "  <Table>" &
      "    <PageCtlName>Name_Of_Gurantor</PageCtlName>" &
      "    <PageCtlCaption>Name Of Gurantor</PageCtlCaption>" &
    "  </Table>" &
    "  <Table>" &
      "    <PageCtlName>Name_Of_The_Party</PageCtlName>" &
      "    <PageCtlCaption>Name Of The Party</PageCtlCaption>" &
    "  </Table>" &
    "  <Table>" &
      "    <PageCtlName>OprBrID</PageCtlName>" &
      "    <PageCtlCaption>OprBrID</PageCtlCaption>" &
    "  </Table>" &
    "  <Table>" &
      "    <PageCtlName>Penalty_Waived</PageCtlName>" &
      "    <PageCtlCaption>Penalty Waived</PageCtlCaption>" &
    "  </Table>" &
    "  <Table>" &
      "    <PageCtlName>PGCaption</PageCtlName>" &
      "    <PageCtlCaption>Penalty Waiver Register</PageCtlCaption>" &
    "  </Table>" &
    "  <Table>" &
      "    <PageCtlName>Product_Name</PageCtlName>" &
      "    <PageCtlCaption>Product Name</PageCtlCaption>" &
    "  </Table>" &
    "  <Table>" &
      "    <PageCtlName>Remarks</PageCtlName>" &
      "    <PageCtlCaption>Remarks</PageCtlCaption>" &
    "  </Table>" &
    "  <Table>" &
      "    <PageCtlName>SI_No</PageCtlName>" &
      "    <PageCtlCaption>Serial No</PageCtlCaption>" &
    "  </Table>" &
    "  <Table>" &
      "    <PageCtlName>Tot_Amt_Collected</PageCtlName>" &
      "    <PageCtlCaption>Total Amount Collected</PageCtlCaption>" &
    "  </Table>" &
    "  <Table>" &
      "    <PageCtlName>Total_Dues</PageCtlName>" &
      "    <PageCtlCaption>Total Dues</PageCtlCaption>" &
    "  </Table>" &
"</DETAIL>"

        Catch
            ' Bare Throw passes the same exception on with its stack trace kept, so the Try block
            ' adds no handling of its own.
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Private, so only this page's own code can call it.
    ''' </summary>
    Private Function FnExeCuteServerTasks(ByVal TaskName As String)

    End Function


End Class
