Imports WELNONOFRW.FRW.TTAuditTrail

Namespace Global.THEMEPROCBS.THEMEPROCBSGEN
    ''' <summary>Server-side helpers of the account transaction services: entity values and the audit of a call.</summary>
    Public Class clsTHEMEPROCBSGEN

        ''' <summary>The INNERTEXT of the first entity named StrName; "" when the array is not set or no entity matches.</summary>
        Public Function FnRtnEntColValue(ByVal ColnEntVar() As Collection, ByVal StrName As String) As String
            Try
                If Not ColnEntVar Is Nothing Then
                    For Each ColItem As Collection In ColnEntVar
                        If ColItem("NAME") = StrName Then Return ColItem("INNERTEXT") & ""
                    Next
                End If
                Return ""
            Catch
                Throw
            End Try
        End Function

        ''' <summary>Writes an audit row of type "Service": the operation tag and the caller's audit text are the action.</summary>
        Public Sub ProcInsertAudit(ByVal StrOprtnTag As String, ByVal StrMnuId As String, ByVal StrUnqId As String, ByVal StrUsrId As String, ByVal StrSendToAudit As String)
            Try
                Dim ObjAudit As New DAL_AuditTrial
                ObjAudit.FnCallFrmUIInsertAudit(StrUnqId, "Service", StrUsrId, StrMnuId, Format(Now.Date, WELNONO.Global_asax.DateFormat), Trim(StrOprtnTag & " " & StrSendToAudit))
            Catch
                Throw
            End Try
        End Sub
    End Class
End Namespace

Namespace WELNONOGEN
    Public Class clsWELNONOGEN : Inherits Global.THEMEPROCBS.THEMEPROCBSGEN.clsTHEMEPROCBSGEN
    End Class
End Namespace
