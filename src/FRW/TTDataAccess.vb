Imports Npgsql
Imports System.Configuration

Namespace Global.TTDataAccess.FRW.TTDataAccess

    ''' <summary>
    ''' Data access for the framework and the business layer: PostgreSQL through Npgsql, with the
    ''' connection string that CBS_Config reads from web.config. Parameters are written @p0, @p1 ...
    ''' in the order of the values passed.
    ''' </summary>
    Public Class DAComCon

        Public Shared Function FnGetCnStr() As String
            Return ConfigurationManager.ConnectionStrings("WELNONO").ConnectionString
        End Function

        Private Shared Function FnCommand(ByVal Con As NpgsqlConnection, ByVal StrSql As String, ByVal Args() As Object) As NpgsqlCommand
            Dim Cmd As New NpgsqlCommand(StrSql, Con)
            Dim IntIdx As Integer
            For IntIdx = 0 To Args.Length - 1
                Cmd.Parameters.AddWithValue("p" & IntIdx, If(Args(IntIdx) Is Nothing, DBNull.Value, Args(IntIdx)))
            Next
            Return Cmd
        End Function

        ''' <summary>Runs a query and returns its rows as a table.</summary>
        Public Shared Function FnGetTable(ByVal StrSql As String, ByVal ParamArray Args() As Object) As DataTable
            Try
                Dim dtTbl As New DataTable
                Using Con As New NpgsqlConnection(FnGetCnStr())
                    Con.Open()
                    Using Rdr As NpgsqlDataReader = FnCommand(Con, StrSql, Args).ExecuteReader()
                        dtTbl.Load(Rdr)
                    End Using
                End Using
                Return dtTbl
            Catch
                Throw
            End Try
        End Function

        ''' <summary>Runs a statement and returns the first column of its first row, or Nothing.</summary>
        Public Shared Function FnExecute(ByVal StrSql As String, ByVal ParamArray Args() As Object) As Object
            Try
                Using Con As New NpgsqlConnection(FnGetCnStr())
                    Con.Open()
                    Return FnCommand(Con, StrSql, Args).ExecuteScalar()
                End Using
            Catch
                Throw
            End Try
        End Function

        Private Shared ColCon As New Dictionary(Of String, NpgsqlConnection)

        ''' <summary>Opens a connection kept under the unique id until FuncCloseConnection; FnGetConTable runs on it.</summary>
        Public Shared Sub FuncCreateConnection(ByVal StrUnqId As String, ByVal StrCnStr As String)
            Try
                FuncCloseConnection(StrUnqId)
                Dim Con As New NpgsqlConnection(StrCnStr)
                Con.Open()
                SyncLock ColCon
                    ColCon(StrUnqId & "") = Con
                End SyncLock
            Catch
                Throw
            End Try
        End Sub

        Public Shared Sub FuncCloseConnection(ByVal StrUnqId As String)
            Try
                SyncLock ColCon
                    If ColCon.ContainsKey(StrUnqId & "") Then
                        ColCon(StrUnqId & "").Dispose()
                        ColCon.Remove(StrUnqId & "")
                    End If
                End SyncLock
            Catch
                Throw
            End Try
        End Sub

        ''' <summary>Runs a query on the connection opened under the unique id and returns its rows.</summary>
        Public Shared Function FnGetConTable(ByVal StrUnqId As String, ByVal StrSql As String, ByVal ParamArray Args() As Object) As DataTable
            Try
                Dim dtTbl As New DataTable
                Dim Con As NpgsqlConnection
                SyncLock ColCon
                    Con = ColCon(StrUnqId & "")
                End SyncLock
                Using Rdr As NpgsqlDataReader = FnCommand(Con, StrSql, Args).ExecuteReader()
                    dtTbl.Load(Rdr)
                End Using
                Return dtTbl
            Catch
                Throw
            End Try
        End Function
    End Class
End Namespace
