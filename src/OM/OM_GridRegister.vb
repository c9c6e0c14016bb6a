Imports TTDataAccess.FRW.TTDataAccess
Imports WELNONOFRW.FRW.TTDeveloper

Namespace OM_INTACCTS

    ''' <summary>
    ''' A register whose page has entry grids (AdvanceGrid.EntryGrid). The rows of grid G are child
    ''' rows of each stored version, in table &lt;register table&gt;_G (RowId serial, HDU_PK_ID of the
    ''' version, one text column per grid column); the version itself keeps G_GridRecCnt and G_TotXml.
    ''' Rows named in G_DelRows are left out when a version is stored.
    ''' </summary>
    Public Class OM_GridRegister : Inherits OM_Base

        Private StrTable As String
        Private StrGrids() As String
        Private objTdll As New StrManip

        Public Sub New(ByVal Table As String, ByVal Grids() As String, ByVal ParamArray KeyCols() As String)
            MyBase.New(Table, KeyCols)
            StrTable = Table
            StrGrids = Grids
        End Sub

        Protected Overrides Function FnInsert(ByVal StrStatus As String, ByVal StrOprtn As String) As DataRow
            Dim dtGrids As New Dictionary(Of String, DataTable)
            For Each StrGrid As String In StrGrids
                dtGrids(StrGrid) = FnGridRows(StrGrid)
                FnRow()(StrGrid & "_GrdXml") = DBNull.Value
                FnRow()(StrGrid & "_DelRows") = DBNull.Value
                FnRow()(StrGrid & "_GridRecCnt") = dtGrids(StrGrid).Rows.Count
            Next
            Dim drRec As DataRow = MyBase.FnInsert(StrStatus, StrOprtn)
            For Each StrGrid As String In StrGrids
                For Each drRow As DataRow In dtGrids(StrGrid).Rows
                    Dim StrCols As New List(Of String)({"HDU_PK_ID"})
                    Dim ObjArgs As New List(Of Object)({drRec("HDU_PK_ID")})
                    For Each dtCol As DataColumn In dtGrids(StrGrid).Columns
                        StrCols.Add(dtCol.ColumnName)
                        ObjArgs.Add(drRow(dtCol))
                    Next
                    DAComCon.FnExecute("INSERT INTO " & StrTable & "_" & StrGrid & " (" & String.Join(", ", StrCols) & ") VALUES (@p" & String.Join(", @p", Enumerable.Range(0, StrCols.Count)) & ")", ObjArgs.ToArray)
                Next
            Next
            Return drRec
        End Function

        Protected Overrides Sub ProcShow(ByVal drRec As DataRow)
            MyBase.ProcShow(drRec)
            For Each StrGrid As String In StrGrids
                Dim dsGrid As New DataSet("GRID")
                Dim dtRows As DataTable = DAComCon.FnGetTable("SELECT * FROM " & StrTable & "_" & StrGrid & " WHERE HDU_PK_ID = @p0 ORDER BY RowId", drRec("HDU_PK_ID"))
                dtRows.Columns.Remove("hdu_pk_id")
                dtRows.TableName = "ROW"
                dsGrid.Tables.Add(dtRows)
                FnRow()(StrGrid & "_GrdXml") = dsGrid.GetXml
                FnRow()(StrGrid & "_DelRows") = ""
                FnRow()(StrGrid & "_GridRecCnt") = dtRows.Rows.Count
            Next
        End Sub

        ''' <summary>The rows of the grid's XML less those its DelRows names, without their rowid.</summary>
        Private Function FnGridRows(ByVal StrGrid As String) As DataTable
            Dim StrXml As String = Trim(FnRow()(StrGrid & "_GrdXml") & "")
            Dim dsGrid As DataSet = objTdll.FnXMLToDS(If(StrXml = "", "<GRID/>", StrXml))
            Dim dtRows As DataTable = If(dsGrid.Tables.Contains("ROW"), dsGrid.Tables("ROW"), New DataTable)
            If dtRows.Columns.Contains("rowid") Then
                Dim StrDel() As String = Split(FnRow()(StrGrid & "_DelRows") & "", ",")
                For Each drRow As DataRow In dtRows.Select()
                    If Trim(drRow("rowid") & "") <> "" AndAlso Array.IndexOf(StrDel, Trim(drRow("rowid") & "")) >= 0 Then dtRows.Rows.Remove(drRow)
                Next
                dtRows.Columns.Remove("rowid")
            End If
            Return dtRows
        End Function
    End Class
End Namespace
