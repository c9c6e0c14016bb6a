''' <summary>
''' The internal-account transaction screen as the account transaction services use it: they create
''' it outside the page pipeline, only for its dataset schema, its captions and its entities.
''' </summary>
Partial Public Class UL_AcctTransaction_Add
    Inherits System.Web.UI.Page

    Private dsFlds As DataSet
    Private ColnEntVar() As Collection

    ''' <summary>Builds the single-row tables the transaction travels in and returns their schema.</summary>
    Public Function FnInitDataset() As String
        Try
            Dim StrTables()() As String = {New String() {"INT_tInstLdgrHdr", "AcctID", "DAcctID", "BrID", "PrdID", "OprID", "TxnAmount"}, New String() {"TBLCONTROL", "BusnColumns", "BOGrdXML", "BOTotXML", "BOGrdCols", "BODynCtrlXML", "BODynXML"}}
            dsFlds = New DataSet
            dsFlds.DataSetName = "DETAIL"
            For Each StrTable() As String In StrTables
                Dim dtTbl As DataTable = dsFlds.Tables.Add(StrTable(0))
                For IntIdx As Integer = 1 To StrTable.Length - 1
                    dtTbl.Columns.Add(StrTable(IntIdx), If(StrTable(IntIdx) = "TxnAmount", Type.GetType("System.Double"), Type.GetType("System.String")))
                Next
                dtTbl.Rows.Add(dtTbl.NewRow)
            Next
            Return dsFlds.GetXmlSchema
        Catch
            Throw
        End Try
    End Function

    'Purpose:Funtion used to define captions of all the controls at the time of loading
    Public Function FnXMLforCaption() As String
        Try
            FnXMLforCaption = "<DETAIL>  <Table>    <PageCtlName>AcctID</PageCtlName>    <PageCtlCaption>Account ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BrID</PageCtlName>    <PageCtlCaption>Branch ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>OprID</PageCtlName>    <PageCtlCaption>Operation</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PGCaption</PageCtlName>    <PageCtlCaption>Internal Account Transaction</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PrdID</PageCtlName>    <PageCtlCaption>Product ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>TxnAmount</PageCtlName>    <PageCtlCaption>Transaction Amount</PageCtlCaption>  </Table></DETAIL>"
        Catch
            Throw
        End Try
    End Function

    ''' <summary>The screen's own entities, from the session, with operation tag Z.</summary>
    Public Sub procInitEntVar()
        Try
            Dim StrNames() As String = {"evUsrId", "evJobRole", "evMnuId", "evScrId", "evOprtnTag", "evRecStatus", "evTaskName", "evBrId", "evDateTime", "evUsrBrwLang", "evRecModifiedStatus", "evModifiedBy", "evModifiedDate"}
            ReDim ColnEntVar(StrNames.Length - 1)
            For IntIdx As Integer = 0 To StrNames.Length - 1
                ColnEntVar(IntIdx) = New Collection
                ColnEntVar(IntIdx).Add(If(StrNames(IntIdx) = "evOprtnTag", "Z", HttpContext.Current.Session(StrNames(IntIdx)) & ""), "INNERTEXT")
                ColnEntVar(IntIdx).Add(StrNames(IntIdx), "NAME")
            Next
        Catch
            Throw
        End Try
    End Sub
End Class

''' <summary>The same screen as the two services name it.</summary>
Public Class UL_AcctTransaction1_Add : Inherits UL_AcctTransaction_Add
End Class
Public Class UL_AcctTransaction_Add_TDS : Inherits UL_AcctTransaction_Add
End Class
