Imports TTDataAccess.FRW.TTDataAccess
Imports WELNONOFRW.FRW.TTDeveloper
Imports WELNONOFRW.FRW.TTXMLMessage

''' <summary>UI helpers shared by the pages: the GetIt delimiter and the GetIt screen look-up.</summary>
Public Class clsUIFunctions

    Public Function FnGetDelimiter(ByVal StrPurpose As String) As String
        Return "|"
    End Function

    ''' <summary>
    ''' Resolves a GetIt entry "ACRONYM|key…" to the screen it names, if the job role may open its
    ''' menu. Nothing when no such screen is open to the role.
    ''' </summary>
    Public Function FnGetItCommon(ByVal StrGetItVal As String, ByVal StrScrId As String, ByVal StrUsrId As String, ByVal StrJobRole As String) As Collection
        Try
            Dim StrParts() As String = Split(Trim(StrGetItVal), FnGetDelimiter("GetIt"))
            Dim dtScr As DataTable = DAComCon.FnGetTable("SELECT S.ScrId, S.ScrAcronym, S.ScrType, S.Mode, M.MId, M.MenuPath, M.link, R.AccessRights FROM SAM_tScreen S JOIN SAM_tMenu M ON M.MId = S.MId JOIN SAM_tMenuRights R ON R.MId = M.MId AND R.JobRole = @p1 WHERE S.ScrAcronym = @p0", StrParts(0), StrJobRole)
            If dtScr.Rows.Count = 0 Then Return Nothing
            Dim drScr As DataRow = dtScr.Rows(0)
            Dim ColParam As New Collection
            ColParam.Add(True, "HasValues")
            ColParam.Add(drScr("MId"), "MnuId")
            ColParam.Add(drScr("ScrId"), "ScreenId")
            ColParam.Add(drScr("MenuPath"), "MenuPath")
            ColParam.Add(drScr("AccessRights"), "AccessRights")
            ColParam.Add(drScr("ScrAcronym"), "ScrAcronym")
            ColParam.Add(drScr("ScrType"), "ScrType")
            ColParam.Add(drScr("Mode"), "Mode")
            ColParam.Add(Join(StrParts.Skip(1).ToArray, FnGetDelimiter("GetIt")), "KeyFields")
            ColParam.Add(StrParts.Length, "SplitLength")
            ColParam.Add(drScr("link") & "?ACR=" & drScr("AccessRights") & "&MID=" & drScr("MId") & "&SCR=" & drScr("ScrId") & "&MPT=" & HttpUtility.UrlEncode(drScr("MenuPath")), "PageType")
            Return ColParam
        Catch
            Throw
        End Try
    End Function

    ''' <summary>The pending record of a screen for the key: its HDU_PK_ID, the screen id and its operation.</summary>
    Public Function FnGetUnAuthorizedId(ByVal StrUnqId As String, ByVal StrScrId As String, ByVal StrKeyFields As String) As String()
        Try
            Dim StrRtn() As String = {"", StrScrId, ""}
            Dim dtScr As DataTable = DAComCon.FnGetTable("SELECT TblName, KeyCol FROM SAM_tScreen WHERE ScrId = @p0", StrScrId)
            If dtScr.Rows.Count = 0 Then Return StrRtn
            Dim dtRec As DataTable = DAComCon.FnGetTable("SELECT HDU_PK_ID, OprtnTag FROM " & dtScr.Rows(0)("TblName") & " WHERE RecStatus = 'U' AND " & dtScr.Rows(0)("KeyCol") & " = @p0", StrKeyFields)
            If dtRec.Rows.Count > 0 Then
                StrRtn(0) = CStr(dtRec.Rows(0)(0))
                StrRtn(2) = CStr(dtRec.Rows(0)(1))
            End If
            Return StrRtn
        Catch
            Throw
        End Try
    End Function
End Class

''' <summary>Menus from SAM_tMenu, as the pages' Up, Close and child-menu buttons read them.</summary>
Public Class OM_MainPage

    Private Const StrMenuCols As String = "M.MId AS ""MId"", COALESCE(M.ScrId, '') AS ""ScrId"", COALESCE(M.MenuPath, '') AS ""MenuPath"", COALESCE(R.AccessRights, '') AS ""AccessRights"", M.link AS ""link"", M.MnuType AS ""MnuType"""

    Private Function FnMenu(ByVal StrWhere As String, ByVal ParamArray Args() As Object) As DataSet
        Dim dsMnu As New DataSet
        dsMnu.Tables.Add(DAComCon.FnGetTable("SELECT " & StrMenuCols & " FROM SAM_tMenu M LEFT JOIN SAM_tMenuRights R ON R.MId = M.MId AND R.JobRole = @p0 WHERE " & StrWhere, Args))
        Return dsMnu
    End Function

    ''' <summary>The level 0 menu.</summary>
    Public Function FnGetTopMenuDetl(ByVal StrUniqueKey As String, ByVal StrMnuId As String, ByVal StrUsrId As String, ByVal StrJobRole As String) As DataSet
        Try
            Return FnMenu("M.ParentMId IS NULL", StrJobRole)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>The menu one level above StrMnuId; the level 0 menu for a top menu.</summary>
    Public Function FnGetUpMenuDetl(ByVal StrUniqueKey As String, ByVal StrMnuId As String, ByVal StrUsrId As String, ByVal StrJobRole As String) As DataSet
        Try
            Return FnMenu("M.MId = COALESCE((SELECT ParentMId FROM SAM_tMenu WHERE MId = @p1), (SELECT MId FROM SAM_tMenu WHERE ParentMId IS NULL LIMIT 1))", StrJobRole, StrMnuId)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The child screens of a menu (rows of type C below it) that the job role may open, as a
    ''' menus table and an items table; a single column "Exit" when there are none.
    ''' </summary>
    Public Function FnGetChildMnuDetl(ByVal StrUniqueKey As String, ByVal StrToolTxt As String, ByVal StrUsrId As String, ByVal StrMnuId As String, ByVal StrJobRole As String) As DataSet
        Try
            Dim dsMnu As New DataSet
            Dim dtItems As DataTable = DAComCon.FnGetTable("SELECT M.ParentMId AS ""MenuId"", M.MId AS ""ItemId"", M.Caption AS ""Caption"", M.link AS ""link"", M.ScrId AS ""ScrId"", M.MenuPath AS ""MenuPath"", R.AccessRights AS ""AccessRights"" FROM SAM_tMenu M JOIN SAM_tMenuRights R ON R.MId = M.MId AND R.JobRole = @p1 WHERE M.ParentMId = @p0 AND M.MnuType = 'C' ORDER BY M.SortNo", StrMnuId, StrJobRole)
            If dtItems.Rows.Count = 0 Then
                dsMnu.Tables.Add().Columns.Add("Exit")
            Else
                dsMnu.Tables.Add(DAComCon.FnGetTable("SELECT MId AS ""MenuId"", Caption AS ""Caption"" FROM SAM_tMenu WHERE MId = @p0", StrMnuId))
                dsMnu.Tables.Add(dtItems)
            End If
            Return dsMnu
        Catch
            Throw
        End Try
    End Function
End Class

Namespace SAM
    ''' <summary>Menu rights: a menu is valid for a user of the branch whose job role holds it.</summary>
    Public Class ClsSecurity
        Public Function FuncisMnuValid(ByVal StrUnqId As String, ByVal StrUsrId As String, ByVal StrMnuId As String, ByVal StrDateTime As String, ByVal StrBrId As String, ByVal StrJobRole As String, ByVal StrErrMsg As String) As String()
            Try
                Dim ObjCnt As Object = DAComCon.FnExecute("SELECT COUNT(*) FROM SAM_tMenuRights R JOIN SAM_tUser U ON U.JobRole = R.JobRole WHERE R.MId = @p0 AND R.JobRole = @p1 AND U.UsrId = @p2 AND U.BrId = @p3", StrMnuId, StrJobRole, StrUsrId, StrBrId)
                If CInt(ObjCnt) > 0 Then Return New String() {"-1", StrErrMsg}
                Return New String() {"0", New clsXMLMessage().FuncAppendMessage(StrErrMsg, "SAM001", "Validations", New StrManip().FNReadResource("SAM001", Nothing, "MSG"))}
            Catch
                Throw
            End Try
        End Function
    End Class
End Namespace

Namespace DAL_THEMEPROCBS
    Public Class clsTHEMEPROCBS
        ''' <summary>
        ''' GetIt for AJAX callers: the entry's parts are split by StrDelimiter; ColParam gets the
        ''' collection of FnGetItCommon, Nothing when no screen matches. Returns the screen's URL, or "".
        ''' </summary>
        Public Function FnGetItCommonForAJAX(ByVal StrGetItVal As String, ByVal StrScrId As String, ByVal StrUsrId As String, ByVal StrJobRole As String, ByRef ColParam As Collection, ByVal StrDelimiter As String) As String
            Try
                Dim ObjUI As New clsUIFunctions
                ColParam = ObjUI.FnGetItCommon(Replace(StrGetItVal, StrDelimiter, ObjUI.FnGetDelimiter("GetIt")), StrScrId, StrUsrId, StrJobRole)
                Return If(ColParam Is Nothing, "", ColParam("PageType"))
            Catch
                Throw
            End Try
        End Function
    End Class
End Namespace

Namespace DAL_WELNONO
    Public Class clsWELNONO : Inherits DAL_THEMEPROCBS.clsTHEMEPROCBS
    End Class
End Namespace

' The business layer's older name: the same classes under THEMEPROCBS.
Namespace Global.THEMEPROCBS.SAM
    Public Class ClsSecurity : Inherits WELNONO.SAM.ClsSecurity
    End Class
End Namespace
Namespace Global.THEMEPROCBS.DAL_THEMEPROCBS
    Public Class clsTHEMEPROCBS : Inherits WELNONO.DAL_THEMEPROCBS.clsTHEMEPROCBS
    End Class
End Namespace
