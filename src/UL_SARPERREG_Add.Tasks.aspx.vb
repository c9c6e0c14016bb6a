' Supplies this page class with a fixed XML document that pairs each page control name with the
' caption text shown for it.
Partial Public Class UL_SARPERREG_Add
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Returns one DETAIL root holding 18 Table elements, each with a PageCtlName and its
    ''' PageCtlCaption; for example AccNo maps to "Account No". The PGCaption entry carries the page
    ''' title, "SARFAESI permission register", rather than a field label. Entries run in
    ''' alphabetical order of control name, ignoring case.
    ''' </summary>
    Public Function FnXMLforCaption() As String
        Try
            ' Assigning to the function name sets the return value. The pieces are joined with &
            ' across line continuations into a single string, built only from literals, so every
            ' call returns identical text.
            FnXMLforCaption = "<DETAIL>  " & _
                   "<Table>    <PageCtlName>AccNo</PageCtlName>    <PageCtlCaption>Account No</PageCtlCaption>  </Table>  " & _
                   "<Table>    <PageCtlName>As_On_Date</PageCtlName>    <PageCtlCaption>As On Date</PageCtlCaption>  </Table>  " & _
                   "<Table>    <PageCtlName>BDPSanRef</PageCtlName>    <PageCtlCaption>BDP Sanction Reference</PageCtlCaption>  </Table>  " & _
                   "<Table>    <PageCtlName>Branch_ID</PageCtlName>    <PageCtlCaption>Branch ID</PageCtlCaption>  </Table>  " & _
                   "<Table>    <PageCtlName>Brdid</PageCtlName>    <PageCtlCaption>Brdid</PageCtlCaption>  </Table>  " & _
                   "<Table>    <PageCtlName>BusnsDate</PageCtlName>    <PageCtlCaption>BusnsDate</PageCtlCaption>  </Table>  " & _
                   "<Table>    <PageCtlName>Dat_Of_ForClosure</PageCtlName>    <PageCtlCaption>Date Of ForClosure</PageCtlCaption>  </Table>  " & _
                   "<Table>    <PageCtlName>Dat_Of_Handle_LAD</PageCtlName>    <PageCtlCaption>Date Of Handling Over To LAD</PageCtlCaption>  </Table>  " & _
                   "<Table>    <PageCtlName>Dat_Of_Ho_Per</PageCtlName>    <PageCtlCaption>Date Of Head Office Permission</PageCtlCaption>  </Table>  " & _
                   "<Table>    <PageCtlName>Int_Pen_Total</PageCtlName>    <PageCtlCaption>Interest Penalty Total</PageCtlCaption>  </Table>  " & _
                   "<Table>    <PageCtlName>Loan_Amt_Sanctioned</PageCtlName>    <PageCtlCaption>Loan Amount Sanctioned</PageCtlCaption>  </Table>  " & _
                   "<Table>    <PageCtlName>Nam_Of_Borrower</PageCtlName>    <PageCtlCaption>Name Of Borrower</PageCtlCaption>  </Table>  " & _
                   "<Table>    <PageCtlName>Nam_Of_Product</PageCtlName>    <PageCtlCaption>Name Of Product</PageCtlCaption>  </Table>  " & _
                   "<Table>    <PageCtlName>OriginalFile</PageCtlName>    <PageCtlCaption>Original File</PageCtlCaption>  </Table>  " & _
                   "<Table>    <PageCtlName>PGCaption</PageCtlName>    <PageCtlCaption>SARFAESI permission register</PageCtlCaption>  </Table>  " & _
                   "<Table>    <PageCtlName>Pre_Dues</PageCtlName>    <PageCtlCaption>Present Dues</PageCtlCaption>  </Table>  " & _
                   "<Table>    <PageCtlName>Remarks</PageCtlName>    <PageCtlCaption>Remarks</PageCtlCaption>  </Table>  " & _
                   "<Table>    <PageCtlName>SI_No</PageCtlName>    <PageCtlCaption>Serial No</PageCtlCaption>  </Table></DETAIL>"



        Catch
            ' A bare Throw rethrows the caught exception with its original stack trace, so callers
            ' see the same failure as if no Try block were present.
            Throw
        End Try
    End Function
    Private Function FnExeCuteServerTasks(ByVal TaskName As String) As Object

    End Function
End Class
