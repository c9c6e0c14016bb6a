Imports System.IO
Imports TTDataAccess.FRW.TTDataAccess

Namespace INTACCTS.OM
    ''' <summary>Internal-account transactions of the service OM_AcctTransaction1, keyed by account id.</summary>
    Public Class OM_AcctTransaction1 : Inherits OM_INTACCTS.OM_Base
        Public Sub New()
            MyBase.New("INT_tInstLdgrHdr", "AcctID")
        End Sub
    End Class

    ''' <summary>The same transactions through the service OM_AcctTransaction_TDS.</summary>
    Public Class OM_AcctTransaction_TDS : Inherits OM_INTACCTS.OM_Base
        Public Sub New()
            MyBase.New("INT_tInstLdgrHdr", "AcctID")
        End Sub
    End Class
End Namespace

Namespace INTACCTS.DAL
    Public Class DAL_AcctTransaction_TDS
        ''' <summary>
        ''' The operation of a product and its voucher type, read on the connection opened under the
        ''' unique id: {"-1", OprID, VchType}, or {""} when the product has no operation.
        ''' </summary>
        Public Function FnGetOprVchType(ByVal StrUnqId As String, ByVal StrPrdID As String) As String()
            Try
                Dim dtOpr As DataTable = DAComCon.FnGetConTable(StrUnqId, "SELECT OprID, VchType FROM SAM_tBusnsOprtn WHERE PrdID = @p0 ORDER BY OprID LIMIT 1", StrPrdID)
                If dtOpr.Rows.Count = 0 Then Return New String() {""}
                Return New String() {"-1", dtOpr.Rows(0)("OprID") & "", dtOpr.Rows(0)("VchType") & ""}
            Catch
                Throw
            End Try
        End Function
    End Class
End Namespace

''' <summary>
''' Business options of an operation for the account transaction services: its options grid on a
''' menu (SAM_tBusnsOprtn), its GL heads (SAM_tBusnsOprOptn) and its settlement options
''' (SAM_tSetlmntOptn). StrKey ("BOPT_" and the session id) names the caller's session.
''' </summary>
Public Class clsTTBusnsOptions

    ''' <summary>XMLDet1, XMLDet2, XMLDet3 (rows of the grid) and XMLID of the operation on the menu; no row if none.</summary>
    Public Function Fn_SAM_sGetGridXML(ByVal StrKey As String, ByVal StrOprID As String, ByVal StrMnuId As String) As DataSet
        Try
            Dim dsGrid As New DataSet
            dsGrid.Tables.Add(DAComCon.FnGetTable("SELECT XMLDet1 AS ""XMLDet1"", XMLDet2 AS ""XMLDet2"", XMLDet3 AS ""XMLDet3"", XMLID AS ""XMLID"" FROM SAM_tBusnsOprtn WHERE OprID = @p0 AND MnuId = @p1", StrOprID, StrMnuId))
            Return dsGrid
        Catch
            Throw
        End Try
    End Function

    ''' <summary>The GL heads of the operation in order: GLHeadName, WaiveAllowed (N = amount not editable).</summary>
    Public Function Fn_SAM_sSelOprsOptions(ByVal StrKey As String, ByVal StrOprID As String) As DataSet
        Try
            Dim dsOptn As New DataSet
            dsOptn.Tables.Add(DAComCon.FnGetTable("SELECT GLHeadName AS ""GLHeadName"", WaiveAllowed AS ""WaiveAllowed"" FROM SAM_tBusnsOprOptn WHERE OprID = @p0 ORDER BY SortNo", StrOprID))
            Return dsOptn
        Catch
            Throw
        End Try
    End Function

    ''' <summary>Grid columns "Caption:width:align:field," of comma-separated field names; "_" reads as a space in the caption.</summary>
    Public Function Fn_BuildClmStr(ByVal StrBusnColumns As String) As String
        Try
            Dim SbCols As New StringBuilder
            For Each StrCol As String In Split(StrBusnColumns, ",")
                If Trim(StrCol) <> "" Then SbCols.Append(Trim(StrCol).Replace("_", " ") & ":100px:Left:" & Trim(StrCol) & ",")
            Next
            Return SbCols.ToString
        Catch
            Throw
        End Try
    End Function

    ''' <summary>The grid for the client: &lt;GRID ID XMLID&gt; with one &lt;COL CAPTION WIDTH ALIGN FIELD/&gt; per "Caption:width:align:field" item.</summary>
    Public Function Fn_BOCtrlXML(ByVal StrGridId As String, ByVal StrColumns As String, ByVal StrXmlId As String, ByVal StrUsrId As String, ByVal StrLang As String, Optional ByVal ObjExtra As Object = Nothing) As String
        Try
            Dim XDoc As New XmlDocument
            Dim XGrid As XmlElement = XDoc.AppendChild(XDoc.CreateElement("GRID"))
            Dim StrAttrs() As String = {"CAPTION", "WIDTH", "ALIGN", "FIELD"}
            XGrid.SetAttribute("ID", StrGridId)
            XGrid.SetAttribute("XMLID", StrXmlId)
            For Each StrCol As String In Split(StrColumns, ",")
                Dim StrParts() As String = Split(StrCol, ":")
                If StrParts.Length < 4 Then Continue For
                Dim XCol As XmlElement = XGrid.AppendChild(XDoc.CreateElement("COL"))
                For IntIdx As Integer = 0 To 3
                    XCol.SetAttribute(StrAttrs(IntIdx), StrParts(IntIdx))
                Next
            Next
            Return XDoc.OuterXml
        Catch
            Throw
        End Try
    End Function

    ''' <summary>The settlement option of the operation on the menu, as DataSet XML with its schema (no row if unknown).</summary>
    Public Function Func_SAM_sSelOptionName(ByVal StrKey As String, ByVal StrSetlmntID As String, ByVal StrOprID As String, ByVal StrMnuId As String) As String
        Try
            Dim dsOptn As New DataSet
            Dim SWriter As New StringWriter
            dsOptn.Tables.Add(DAComCon.FnGetTable("SELECT SetlmntID AS ""SetlmntID"", SetlmntName AS ""SetlmntName"", GLHeadIdCD AS ""GLHeadIdCD"", GLHeadID AS ""GLHeadID"", GLHeadGrp AS ""GLHeadGrp"", AutoCr AS ""AutoCr"", IDHID AS ""IDHID"", VchType AS ""VchType"" FROM SAM_tSetlmntOptn WHERE SetlmntID = @p0 AND OprID = @p1 AND MnuId = @p2", StrSetlmntID, StrOprID, StrMnuId))
            dsOptn.WriteXml(SWriter, XmlWriteMode.WriteSchema)
            Return SWriter.ToString
        Catch
            Throw
        End Try
    End Function
End Class
