Imports MyDBTools

Namespace Global.DB.ActPayee.DAT.DAL

    Public Class CodActPayeeKind

        ''' <summary>
        ''' The payee kinds (code, name) of codActPayeeKind, in code order. Each argument filters its
        ''' column; an argument that is Nothing sets no filter.
        ''' </summary>
        Public Shared Function GetSelectDataForDDL(ByVal parKindCode As String, ByVal parKindName As String, _
                                                   ByVal parParentCode As String, ByVal parKindLevel As String, _
                                                   ByVal parAceKind As String, ByVal parUseFlag As String, _
                                                   ByVal parSortNo As String, ByVal parRemark As String) As DataTable
            ' strColumns and strValues are parallel arrays: the value at index i filters the
            ' column at index i, so a new filter needs an entry at the same position in both.
            Dim strColumns() As String = {"apkKindCode", "apkKindName", "apkParentCode", "apkKindLevel", _
                                          "apkAceKind", "apkUseFlag", "apkSortNo", "apkRemark"}
            Dim strValues() As String = {parKindCode, parKindName, parParentCode, parKindLevel, _
                                         parAceKind, parUseFlag, parSortNo, parRemark}
            Dim objParam As New DBBaseTool.ParameterCollection
            ' Starting with Where 1=1 lets every filter be added as " And ..." whether or not
            ' another filter came before it.
            Dim strSQL As String = " Select apkKindCode, apkKindName From codActPayeeKind Where 1=1 "
            ' Only Nothing skips a filter, so an empty string still filters that column to ''. For
            ' example, only parUseFlag = "1" gives Where 1=1 And apkUseFlag=@parapkUseFlag, with
            ' the value sent as a VarChar parameter and not as SQL text.
            For i As Integer = 0 To UBound(strColumns)
                If strValues(i) IsNot Nothing Then
                    strSQL = strSQL & " And " & strColumns(i) & "=@par" & strColumns(i)
                    objParam.Add(DBSQLTool.GetSqlParameter("@par" & strColumns(i), strValues(i), SqlDbType.VarChar))
                End If
            Next
            Return DBSQLTool.GetDBTable(strSQL & " Order By apkKindCode ", objParam)
        End Function

    End Class

End Namespace
