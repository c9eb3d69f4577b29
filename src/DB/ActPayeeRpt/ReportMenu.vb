Imports MyDBTools

Namespace Global.DB.ActPayeeRpt.DAT

    Public Class ReportMenu

        ''' <summary>
        ''' rptTitleName and rptFileName of the reports that rptReportMenu offers for the batch's kind.
        ''' An unknown batch gets none.
        ''' </summary>
        Public Shared Function GetReportMenu(ByVal parAceYear As Integer, ByVal parAceNo As Integer) As DataTable
            Dim strSQL As String = " Select R.rptTitleName As [rptTitleName], R.rptFileName As [rptFileName] " & vbNewLine & _
                                   "   From actPayeeMain M Join rptReportMenu R On R.rptAceKind = M.aceKind " & vbNewLine & _
                                   "  Where M.aceYear=@parAceYear And M.aceNo=@parAceNo " & vbNewLine & _
                                   "  Order By R.rptSortNo "
            Return DBSQLTool.GetDBTable(strSQL, ReportFun.BatchParam(parAceYear, parAceNo))
        End Function

    End Class

End Namespace
