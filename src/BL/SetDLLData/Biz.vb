Imports MyDBTools

Namespace Global.BL.SetDLLData.Biz

    Public Class codDepartName

        ''' <summary>
        ''' Fills the list with the departments; parEmptyItem puts an empty first item (no filter).
        ''' </summary>
        Public Shared Sub LoadDDLDepName(ByVal parList As ListControl, ByVal parEmptyItem As Boolean)
            CodeList.Load(parList, " Select depDepartCode, depDepartName From codDepartName Order By depDepartCode ", parEmptyItem)
        End Sub

    End Class

    Public Class codPlanCode

        ''' <summary>
        ''' Fills the list with the plans, valued year:code (codCodeVer:plnPlanCode).
        ''' </summary>
        Public Shared Sub LoadDDLPlanName(ByVal parList As ListControl, ByVal parEmptyItem As Boolean)
            CodeList.Load(parList, " Select codCodeVer, plnPlanCode, plnPlanName From codPlanCode Order By codCodeVer Desc, plnPlanCode ", parEmptyItem)
        End Sub

    End Class

    Public Class codOutlayCode

        ''' <summary>
        ''' Fills the list with the outlays, valued year:code (codCodeVer:oulOutlayCode). parWhereSql
        ''' is an extra condition, or "" for none.
        ''' </summary>
        Public Shared Sub LoadDDLOulName(ByVal parList As ListControl, ByVal parEmptyItem As Boolean, ByVal parWhereSql As String)
            Dim strSQL As String = " Select codCodeVer, oulOutlayCode, oulOutlayName From codOutlayCode Where 1=1 "
            If parWhereSql <> "" Then
                strSQL = strSQL & " And " & parWhereSql
            End If
            CodeList.Load(parList, strSQL & " Order By codCodeVer Desc, oulOutlayCode ", parEmptyItem)
        End Sub

    End Class

    Friend Module CodeList

        ''' <summary>
        ''' Fills a list from a code table: the last column gives the text, and the columns before it,
        ''' joined by ":", give the value.
        ''' </summary>
        Friend Sub Load(ByVal parList As ListControl, ByVal parSQL As String, ByVal parEmptyItem As Boolean)
            Dim dtCode As DataTable = DBSQLTool.GetDBTable(parSQL, New DBBaseTool.ParameterCollection)
            parList.Items.Clear()
            If parEmptyItem Then
                parList.Items.Add(New ListItem("", ""))
            End If
            For Each objRow As DataRow In dtCode.Rows
                Dim objValues() As Object = objRow.ItemArray
                parList.Items.Add(New ListItem(objValues(objValues.Length - 1) & "", String.Join(":", objValues.Take(objValues.Length - 1))))
            Next
        End Sub

    End Module

End Namespace
