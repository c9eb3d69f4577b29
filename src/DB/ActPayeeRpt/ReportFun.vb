Imports MyDBTools

Namespace Global.DB.ActPayeeRpt.DAT

    Public Class ReportFun

        ''' <summary>
        ''' The batch's employee list (lines not rejected), with 年度, 月份 and an empty 年度月份 that
        ''' the report page fills.
        ''' </summary>
        Public Shared Function GetActPayeeEmpListDT(ByVal parAceYear As Integer, ByVal parAceNo As Integer) As DataTable
            ' CAST('' AS VARCHAR(20)) adds an empty text column, so the table has a column of the
            ' right type for the page to write into. The rows come back ordered by employee, then
            ' month.
            Return GetBatchLineDT(" [批號], [年度], [月份], CAST('' AS VARCHAR(20)) As [年度月份], [部門名稱], [員工代碼], [員工姓名], " & _
                                  " [費用子類名稱], [出差起始日期], [出差結束日期], [應付金額] ", _
                                  " Order By [員工代碼], [月份] ", parAceYear, parAceNo)
        End Function

        ''' <summary>
        ''' The batch's amounts (lines not rejected) per 科目年度別, plan and outlay, with their names.
        ''' </summary>
        Public Shared Function GetActPayeeSubjectListDT(ByVal parAceYear As Integer, ByVal parAceNo As Integer) As DataTable
            ' Every non-summed column of the select list appears in the Group By under its source
            ' name, because the aliases 計畫代碼 and 用途別代碼 exist only in the output. Each row is one
            ' year, plan and outlay with its total 應付金額.
            Return GetBatchLineDT(" [科目年度別], [整批作業計畫代碼] As [計畫代碼], [計畫名稱], [整批作業用途別代碼] As [用途別代碼], " & _
                                  " [用途別名稱], Sum([應付金額]) As [應付金額] ", _
                                  " Group By [科目年度別], [整批作業計畫代碼], [計畫名稱], [整批作業用途別代碼], [用途別名稱] " & vbNewLine & _
                                  " Order By [科目年度別], [整批作業計畫代碼], [整批作業用途別代碼] ", parAceYear, parAceNo)
        End Function

        ''' <summary>
        ''' parSelect goes after Select and parTail after the Where, both pasted into the SQL text
        ''' as they are; the two callers pass only literal text and keep the batch values in
        ''' parameters.
        ''' </summary>
        Private Shared Function GetBatchLineDT(ByVal parSelect As String, ByVal parTail As String, _
                                               ByVal parAceYear As Integer, ByVal parAceNo As Integer) As DataTable
            ' The year is passed to the function and also filtered on [年度]. A line whose 退件旗標 is
            ' NULL counts as '0', so only rejected lines, flagged with another value, drop out.
            Dim strSQL As String = " Select " & parSelect & vbNewLine & _
                                   "   From dbo.fn_GetActPayeeDataDT(@parAceYear) " & vbNewLine & _
                                   "  Where [年度]=@parAceYear And [系統號]=@parAceNo And IsNull([退件旗標], '0')='0' " & vbNewLine & _
                                   parTail
            Return DBSQLTool.GetDBTable(strSQL, BatchParam(parAceYear, parAceNo))
        End Function

        Friend Shared Function BatchParam(ByVal parAceYear As Integer, ByVal parAceNo As Integer) As DBBaseTool.ParameterCollection
            Dim objParam As New DBBaseTool.ParameterCollection
            objParam.Add(DBSQLTool.GetSqlParameter("@parAceYear", parAceYear, SqlDbType.SmallInt))
            objParam.Add(DBSQLTool.GetSqlParameter("@parAceNo", parAceNo, SqlDbType.Int))
            Return objParam
        End Function

    End Class

End Namespace
