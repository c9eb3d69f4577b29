Imports MyDBTools

Namespace Global.DB.QuerySearch.DAT

    Public Class QueryFun

        ''' <summary>
        ''' Turns the comma-separated field names of a picker into SQL, in the order given, from the
        ''' seaBaseFieldData rows of the category. Each field gives its seaFieldSQL. With parSelectFlag
        ''' it is named As [field name], so that the grid shows that name. With parGroupFlag a field
        ''' that is not marked groupable is summed and any other one taken as its Max, so that the query
        ''' suits its Group By whether the field is in the group or not. Names the
        ''' dictionary doesn't know are dropped; when none is left, the result is "".
        ''' </summary>
        Public Shared Function GetFieldSQLFrmDB(ByVal parSeaCateCode As String, ByVal parFieldNames As String, _
                                                ByVal parGroupFlag As Boolean, ByVal parSelectFlag As Boolean) As String
            Dim objParam As New DBBaseTool.ParameterCollection
            objParam.Add(DBSQLTool.GetSqlParameter("@parSeaCateCode", parSeaCateCode, SqlDbType.VarChar))
            Dim dtField As DataTable = DBSQLTool.GetDBTable(" Select seaFieldName, seaFieldSQL, seaGroupFlag " & vbNewLine & _
                                                            "   From seaBaseFieldData Where seaCateCode=@parSeaCateCode ", objParam)
            Dim lstFieldSQL As New List(Of String)
            For Each strName As String In (parFieldNames & "").Split(","c)
                For Each objRow As DataRow In dtField.Rows
                    If objRow("seaFieldName") = Trim(strName) Then
                        Dim strFieldSQL As String = objRow("seaFieldSQL")
                        If parGroupFlag Then
                            strFieldSQL = If(objRow("seaGroupFlag") & "" <> "1", "Sum(", "Max(") & strFieldSQL & ")"
                        End If
                        If parSelectFlag Then
                            strFieldSQL = strFieldSQL & " As [" & objRow("seaFieldName") & "]"
                        End If
                        lstFieldSQL.Add(strFieldSQL)
                    End If
                Next
            Next
            Return String.Join(", ", lstFieldSQL)
        End Function

    End Class

End Namespace
