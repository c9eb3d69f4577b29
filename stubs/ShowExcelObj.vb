' Stand-in for ShowExcelObj of the maker's ExcelHelper library, which can't be had here. It sends
' an HTML table, which Excel opens, in place of the maker's Excel file.
Namespace ExcelHelper

    Public Class ShowExcelObj

        ''' <summary>
        ''' Sends the table to the browser as an attachment named parFileName (an HTML table in
        ''' UTF-8, the column names as its header row), then ends the response. No table sends
        ''' nothing. What the ten option arguments do is not known here; they are not used.
        ''' </summary>
        Public Shared Sub ShowExcel(ByVal parTable As DataTable, ByVal parFileName As String,
                                    ByVal parOption1 As Object, ByVal parOption2 As Boolean, ByVal parOption3 As Object,
                                    ByVal parOption4 As Boolean, ByVal parOption5 As Object, ByVal parOption6 As Integer,
                                    ByVal parOption7 As Integer, ByVal parOption8 As String, ByVal parOption9 As Object,
                                    ByVal parOption10 As Object)
            If parTable Is Nothing Then
                Return
            End If
            Dim sbHtml As New StringBuilder("<html><head><meta charset=""utf-8""></head><body><table border=""1""><tr>")
            For Each objCol As DataColumn In parTable.Columns
                sbHtml.Append("<th>").Append(HttpUtility.HtmlEncode(objCol.ColumnName)).Append("</th>")
            Next
            sbHtml.Append("</tr>")
            For Each objRow As DataRow In parTable.Rows
                sbHtml.Append("<tr>")
                For Each objVal As Object In objRow.ItemArray
                    sbHtml.Append("<td>").Append(HttpUtility.HtmlEncode(objVal.ToString())).Append("</td>")
                Next
                sbHtml.Append("</tr>")
            Next
            sbHtml.Append("</table></body></html>")

            Dim objResponse As HttpResponse = HttpContext.Current.Response
            objResponse.Clear()
            objResponse.ContentType = "application/vnd.ms-excel"
            objResponse.ContentEncoding = Encoding.UTF8
            objResponse.AddHeader("Content-Disposition", "attachment; filename=" & parFileName)
            objResponse.Write(sbHtml.ToString())
            objResponse.End()
        End Sub

    End Class

End Namespace
