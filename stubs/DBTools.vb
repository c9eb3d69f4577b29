' Stand-in for the maker's MyDBTools library, which can't be had here. SQL Server can't be had
' either: GetDBTable runs the project's T-SQL on PostgreSQL through Npgsql, after only the
' rewrites that this project's own SQL needs. The database is defined by ActPayeeDB.sql.
Namespace MyDBTools

    Public Class DBBaseTool

        Public Class ParameterCollection
            Inherits List(Of SqlParameter)
        End Class

    End Class

    Public Class DBSQLTool

        Public Shared Function GetSqlParameter(ByVal parName As String, ByVal parValue As Object, ByVal parType As SqlDbType) As SqlParameter
            Dim objParam As New SqlParameter(parName, parType)
            objParam.Value = parValue
            Return objParam
        End Function

        Public Shared Function GetDBTable(ByVal parSQL As String, ByVal parParams As DBBaseTool.ParameterCollection) As DataTable
            Dim dt As New DataTable
            Using objConn As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("ActPayeeDB").ConnectionString)
                Using objCmd As New NpgsqlCommand(ToPgSQL(parSQL), objConn)
                    For Each objParam As SqlParameter In parParams
                        objCmd.Parameters.AddWithValue(objParam.ParameterName, ToPgValue(objParam))
                    Next
                    Using objAdapter As New NpgsqlDataAdapter(objCmd)
                        objAdapter.Fill(dt)
                    End Using
                End Using
            End Using
            Return dt
        End Function

        ''' <summary>
        ''' [name] becomes "name", ISNULL( becomes COALESCE(, and a DECLARE @v with its
        ''' SELECT @v = expr FROM ... line becomes the scalar subquery put in place of @v.
        ''' </summary>
        Private Shared Function ToPgSQL(ByVal parSQL As String) As String
            Dim strSQL As String = Regex.Replace(parSQL, "\[([^\]]+)\]", """$1""")
            strSQL = Regex.Replace(strSQL, "\bISNULL\s*\(", "COALESCE(", RegexOptions.IgnoreCase)
            Dim objMatch As Match = Regex.Match(strSQL, "DECLARE\s+@(\w+)[^\n]*\n\s*SELECT\s+@\1\s*=\s*([^\r\n]*?)\s*\r?\n", RegexOptions.IgnoreCase)
            If objMatch.Success Then
                Dim strSubQuery As String = "(SELECT " & objMatch.Groups(2).Value & ")"
                strSQL = strSQL.Remove(objMatch.Index, objMatch.Length)
                strSQL = Regex.Replace(strSQL, "@" & objMatch.Groups(1).Value & "\b", Function(m) strSubQuery, RegexOptions.IgnoreCase)
            End If
            Return strSQL
        End Function

        ''' <summary>
        ''' Converts the value to its SqlDbType the way SQL Server does (the text "3" for a SmallInt).
        ''' </summary>
        Private Shared Function ToPgValue(ByVal parParam As SqlParameter) As Object
            If parParam.Value Is Nothing OrElse IsDBNull(parParam.Value) Then
                Return DBNull.Value
            End If
            Select Case parParam.SqlDbType
                Case SqlDbType.SmallInt
                    Return CShort(parParam.Value)
                Case SqlDbType.Int
                    Return CInt(parParam.Value)
                Case Else
                    Return CStr(parParam.Value)
            End Select
        End Function

    End Class

End Namespace
