' Runs a search page for payee records: on first load it fills three field-picker controls
' (display, order, group) from the seaBaseFieldData rows of one search category, plus the filter
' drop-downs, and locks some filters depending on the page mode. The List button and paging
' rebuild a parameterised query over fn_GetActPayeeDataDTForSearch from the current filter
' controls and picker selections, then bind it to GridView1. Export runs the same query and sends
' the result as an Excel file. The pickers and the strDefSeaCateCode category must agree, because
' the selected field names are translated back to SQL through that same category.
#Region " using "

Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports InformationSecurityDefense
Imports MyCoreTools
Imports MyDBTools
Imports ParameterCollection = MyDBTools.DBBaseTool.ParameterCollection '為了 ParameterCollection
Imports MyExtensionsTools
Imports MyWebTools
Imports MySessionTools

Imports DB.ActPayeeRpt
Imports DB.QuerySearch.DAT

#End Region

Partial Public Class FrmSeach
    Inherits MyBasePage

#Region " Properties "

    ''' <summary>
    ''' Search category code used for every seaBaseFieldData lookup and for translating picked field
    ''' names into SQL, so all four lists and the query stay consistent.
    ''' </summary>
    Dim strDefSeaCateCode As String = "2"

#End Region

#Region " Page Events "

    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on the first request only; on postbacks the controls keep their posted state, so
        ' the user's picks and filters survive paging and re-searching.
        If Not Page.IsPostBack Then

            With UCSelect1
                .UnSelectedDataDT = UnSelectDT_UCSelect()
                .SelectFieldVal = ConfigTool.GetAppSettingVal("DefSelectTxt")
            End With
            With UCOrder1
                .UnSelectedDataDT = UNSelectDT_UCOrder()
                .SelectFieldVal = ConfigTool.GetAppSettingVal("DefOrderTxt")
            End With
            With UCGroup1
                .UnSelectedDataDT = UNSelectDT_UCGroup()
                .SelectFieldVal = ConfigTool.GetAppSettingVal("DefGroupTxt")
            End With

            Dim dtKind As DataTable
            dtKind = DB.ActPayee.DAT.DAL.CodActPayeeKind.GetSelectDataForDDL(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
            Call DDLTools.BindData(ctl_AcnSubKind, dtKind, "......", Nothing, False, False)
            Call BL.SetDLLData.Biz.codDepartName.LoadDDLDepName(ctl_AcnDepCode, True)
            Call BL.SetDLLData.Biz.codPlanCode.LoadDDLPlanName(ctl_acvPlanCode, True)
            Dim strOulWhereSql As String = ConfigTool.GetAppSettingVal("OulWhereSql")
            ' A missing setting is turned into an empty string before it is passed on as the
            ' outlay list's extra condition.
            If strOulWhereSql Is Nothing Then
                strOulWhereSql = ""
            End If
            Call BL.SetDLLData.Biz.codOutlayCode.LoadDDLOulName(ctl_acvOutlayCode, True, strOulWhereSql)
            ctl_SMonth.SelectedIndex = CInt(SessionManager.Default_Month)
            ctl_EMonth.SelectedIndex = CInt(SessionManager.Default_Month)

            ' Mode "2" leaves every filter open, mode "5" fixes the department to the user's unit,
            ' and any other mode also fixes the employee name to the user, so those users see only
            ' their own rows.
            Select Case objParamBox.Get_Mode
                Case "2"


                Case "5"
                    ' 由所有人員皆為該登入人員所屬單位人員
                    ctl_AcnDepCode.SelectedIndex = DDLTools.FindIndex(ctl_AcnDepCode.Items, SessionManager.Default_UnitNo, False)
                    ctl_AcnDepCode.Enabled = False

                Case Else
                    ' The name filter is a Like '%…%' match, so the locked name also matches
                    ' longer names that contain it.
                    ctl_acnEmpName.Text = SessionManager.Default_UserName
                    ctl_acnEmpName.Enabled = False
                    ctl_AcnDepCode.SelectedIndex = DDLTools.FindIndex(ctl_AcnDepCode.Items, SessionManager.Default_UnitNo, False)
                    ctl_AcnDepCode.Enabled = False

            End Select

        End If
    End Sub

#End Region

#Region " Methods "


    '******** UCSelect **************
    Private Function UnSelectDT_UCSelect() As DataTable
        ' Each of these wrappers sets exactly one flag to "1", returning the category's fields
        ' allowed for that role (display, order, group or where).
        Return GetSearchColNameDT(strDefSeaCateCode, "1", "", "", "")
    End Function
    '****************************************************************


    Private Function UNSelectDT_UCOrder() As DataTable
        Return GetSearchColNameDT(strDefSeaCateCode, "", "", "1", "")
    End Function

    Private Function UNSelectDT_UCGroup() As DataTable
        Return GetSearchColNameDT(strDefSeaCateCode, "", "", "", "1")
    End Function

    Private Function WhereDT() As DataTable
        Return GetSearchColNameDT(strDefSeaCateCode, "", "1", "", "")
    End Function

    '    資料來源： web.config 檔，它包含該 AppSettings 組件所對應的選項。解析 Web.config 檔中的 key 鍵，如下例所示，該金鑰的名稱為 「DefSelectTxt」 而數值為 「abc, xyz」：

    '<appSettings>
    '   <add key="DefSelectTxt" value="abc, xyz" />
    '</appSettings>

    Private Function AppSettingToDT(ByVal parAppSettingName As String) As DataTable
        ' Splits the setting on commas and trims each piece, one row per piece: "abc, xyz" gives
        ' rows "abc" and "xyz"; an empty value gives a single row with an empty name.
        Dim strAppSetting As String

        strAppSetting = ConfigTool.GetAppSettingVal(parAppSettingName)

        Dim strAppSettingAry() As String
        strAppSettingAry = strAppSetting.Split(New Char() {","c})
        Dim dt As New DataTable
        Dim ItemRow As DataRow
        dt.Columns.Add("seaFieldName")
        For i As Integer = 0 To UBound(strAppSettingAry)
            ItemRow = dt.NewRow()
            ItemRow("seaFieldName") = Trim(strAppSettingAry(i))
            dt.Rows.Add(ItemRow)
        Next

        Return dt

    End Function

    Protected Sub btnList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnList.Click
        ' Paging resets before the new search so a previous page number cannot point past the end
        ' of a smaller result.
        ClearPageIndex()
        BindGridData()
    End Sub

    Private Sub BindGridData()
        Dim dt As DataTable
        dt = GetActPayeeDT()
        With GridView1
            .DataSource = dt
            .DataBind()
        End With

        ' Keeps the header visible when the query returns no rows or returns Nothing.
        GridViewTool.EmptyGridShowHeader(GridView1)
    End Sub

    Private Function GetActPayeeDT() As DataTable
        Dim objParam As New ParameterCollection

        Dim strSelect As String = UCSelect1.SelectFieldVal
        Dim strOrder As String = UCOrder1.SelectFieldVal
        Dim strGroup As String = UCGroup1.SelectFieldVal
        Dim strWhere As String = ""
        Dim strOutlayYear As String = "0"
        Dim strPlanCode As String = ctl_acvPlanCode.SelectedValue
        Dim strOutlayCode As String = ctl_acvOutlayCode.SelectedValue

        ' Values shaped "year:code" carry their own year. "110:ABC" gives year "110" and code
        ' "ABC"; if the outlay code also has a year, it overwrites the plan's. Val turns a
        ' non-numeric year into 0, which skips the year filter below.
        If strPlanCode.IndexOf(":") >= 0 Then
            strOutlayYear = CStr(Val(strPlanCode.Split(New Char() {":"c})(0)))
            strPlanCode = strPlanCode.Split(New Char() {":"c})(1)
        End If

        If strOutlayCode.IndexOf(":") >= 0 Then
            strOutlayYear = CStr(Val(strOutlayCode.Split(New Char() {":"c})(0)))
            strOutlayCode = strOutlayCode.Split(New Char() {":"c})(1)
        End If

        ' The year always limits the query because it is the function's argument, not a Where
        ' test.
        objParam.Add(DBSQLTool.GetSqlParameter("@parAceYear", SessionManager.Default_Year, SqlDbType.SmallInt))

        ' In VB an empty string equals Nothing, so a blank or whitespace-only box adds no
        ' condition; each filter appends " And …" after the fixed "Where 1=1".
        If ctl_acnEmpName.Text.Trim <> Nothing Then
            strWhere = strWhere & " And [員工姓名] Like @parAcnEmpName "
            objParam.Add(DBSQLTool.GetSqlParameter("@parAcnEmpName", "%" & ctl_acnEmpName.Text.Trim() & "%", SqlDbType.NVarChar))
        End If
        If ctl_acnPayCode.Text.Trim <> Nothing Then
            strWhere = strWhere & " And [員工代碼] = @parAcnPayCode "
            objParam.Add(DBSQLTool.GetSqlParameter("@parAcnPayCode", ctl_acnPayCode.Text.Trim, SqlDbType.VarChar))
        End If

        If ctl_SMonth.SelectedValue <> Nothing Then
            strWhere = strWhere & " And [月份] >=@parSMonth "
            objParam.Add(DBSQLTool.GetSqlParameter("@parSMonth", ctl_SMonth.SelectedValue, SqlDbType.SmallInt))
        End If
        If ctl_EMonth.SelectedValue <> Nothing Then
            strWhere = strWhere & " And [月份] <=@parEMonth "
            objParam.Add(DBSQLTool.GetSqlParameter("@parEMonth", ctl_EMonth.SelectedValue, SqlDbType.SmallInt))
        End If

        If ctl_AcnSubKind.SelectedValue <> Nothing Then
            ' Rows with no subkind are treated as "11", and the trailing % makes this a prefix
            ' match: choosing "1" keeps codes starting with 1 and the rows with no subkind.
            strWhere = strWhere & " And IsNull([費用子類代碼], '11') Like @parAcnSubKind "
            objParam.Add(DBSQLTool.GetSqlParameter("@parAcnSubKind", ctl_AcnSubKind.SelectedValue & "%", SqlDbType.VarChar))
        End If

        If ctl_AcnDepCode.SelectedValue <> Nothing Then
            strWhere = strWhere & " And [部門代碼] = @parAcnDepCode "
            objParam.Add(DBSQLTool.GetSqlParameter("@parAcnDepCode", ctl_AcnDepCode.SelectedValue, SqlDbType.VarChar))
        End If

        ' The year stays "0" unless a "year:code" value supplied one, so the default adds no year
        ' condition.
        If CDbl(strOutlayYear) > 0 Then
            strWhere = strWhere & " And [科目年度別] = @parAcvOutlayYear "
            objParam.Add(DBSQLTool.GetSqlParameter("@parAcvOutlayYear", strOutlayYear, SqlDbType.SmallInt))
        End If
        If strPlanCode <> Nothing Then
            strWhere = strWhere & " And [計畫代碼] = @parAcvPlanCode "
            objParam.Add(DBSQLTool.GetSqlParameter("@parAcvPlanCode", strPlanCode, SqlDbType.VarChar))
        End If
        If strOutlayCode <> Nothing Then
            strWhere = strWhere & " And [用途別代碼] = @parAcvOutlayCode "
            objParam.Add(DBSQLTool.GetSqlParameter("@parAcvOutlayCode", strOutlayCode, SqlDbType.VarChar))
        End If

        Dim strDateAcdTrl As String
        Dim strDateCon As String = ""
        ' A date that converts to an empty string adds no condition, so either end of the range
        ' may be left open.
        strDateAcdTrl = ExtenDate.ToMyWesternDate(ctl_acdTrlSDate.Text)
        If strDateAcdTrl <> "" Then
            strDateCon = " [出差結束日期] >= @parAcdTrlSDate "
            objParam.Add(DBSQLTool.GetSqlParameter("@parAcdTrlSDate", strDateAcdTrl, SqlDbType.VarChar))
        End If
        strDateAcdTrl = ExtenDate.ToMyWesternDate(ctl_acdTrlEDate.Text)
        If strDateAcdTrl <> "" Then
            If strDateCon <> Nothing Then
                strDateCon = strDateCon & " And "
            End If
            strDateCon = strDateCon & " [出差起始日期] <= @parAcdTrlEDate "
            objParam.Add(DBSQLTool.GetSqlParameter("@parAcdTrlEDate", strDateAcdTrl, SqlDbType.VarChar))
        End If
        ' The travel-date tests keep the trips that overlap the range: ended on or after the start
        ' date and started on or before the end date. They are wrapped in parentheses as one group.
        If strDateCon <> Nothing Then
            strWhere = strWhere & " And (" & strDateCon & ")"
        End If

        Dim blnGroupFlag As Boolean
        ' Grouping on changes how the display and order fields are translated; the group list
        ' itself is translated with the flag off.
        If strGroup <> Nothing Then
            blnGroupFlag = True
        Else
            blnGroupFlag = False
        End If

        ' 取得欄位中文轉英, 要使用 Group by 的資料

        strSelect = QueryFun.GetFieldSQLFrmDB(strDefSeaCateCode, strSelect, blnGroupFlag, True)
        If strOrder <> Nothing Then
            strOrder = QueryFun.GetFieldSQLFrmDB(strDefSeaCateCode, strOrder, blnGroupFlag, False)
        End If

        If strGroup <> Nothing Then
            strGroup = QueryFun.GetFieldSQLFrmDB(strDefSeaCateCode, strGroup, False, False)
        End If

        Dim dt As DataTable = Nothing

        ' With no display field there is nothing to select, so the user is alerted and Nothing is
        ' returned, which binds an empty grid.
        If strSelect = "" OrElse strSelect Is Nothing Then
            Response.Write("<script>alert('【顯示欄位】至少須顯示一欄，請重新選擇！')</script>")
            Return dt
        End If

        Dim strSQL As String
        ' All user values go in as parameters; only field lists translated through the category's
        ' seaBaseFieldData rows are concatenated into the SQL text.
        strSQL = " Select " & vbNewLine & _
                 "       " & strSelect & vbNewLine & _
                 " From [dbo].[fn_GetActPayeeDataDTForSearch](@parAceYear) " & vbNewLine & _
                 " Where 1=1 " & strWhere & vbNewLine

        ' Group By comes before Order By, as SQL requires.
        If strGroup <> Nothing Then
            strSQL = strSQL & "  Group By " & strGroup & vbNewLine
        End If

        If strOrder <> Nothing Then
            strSQL = strSQL & " Order By " & strOrder
        End If

        dt = DBSQLTool.GetDBTable(strSQL, objParam)

        Return dt

    End Function


    Private Sub ClearPageIndex()
        ' Clears the selection as well, so a selected row index does not carry over to different
        ' data.
        GridView1.SelectedIndex = -1
        GridView1.PageIndex = 0
    End Sub

    Private Sub GridView1_PageIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridView1.PageIndexChanged

    End Sub

    Private Sub GridView1_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles GridView1.PageIndexChanging
        ' The grid holds no data between requests, so changing page runs the whole query again
        ' with the current filters.
        GridView1.PageIndex = e.NewPageIndex

        BindGridData()
    End Sub

    Protected Sub GridView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridView1.SelectedIndexChanged

    End Sub

    Private Function GetSearchColNameDT(parSeaCateCode As String, _
                                        parSeaSelectFlag As String, _
                                        parSeaWhereFlag As String, _
                                        parSeaOrderFlag As String, _
                                        parSeaGroupFlag As String) As DataTable

        ' The category parameter is added last, but it is always present; an empty flag argument
        ' simply omits that flag's test.
        Dim objParam As New ParameterCollection
        Dim strSQL As String

        ' Returns the display name and its SQL fragment for each matching field; the pickers
        ' receive these rows as their choosable items.
        strSQL = " Select seaFieldName, seaFieldSQL " & vbNewLine & _
                 "   From seaBaseFieldData Where seaCateCode=@parSeaCateCode " & vbNewLine

        If parSeaSelectFlag <> Nothing Then
            strSQL = strSQL & " And seaSelectFlag=@parSeaSelectFlag " & vbNewLine
            objParam.Add(DBSQLTool.GetSqlParameter("@parSeaSelectFlag", parSeaSelectFlag, SqlDbType.VarChar))
        End If

        If parSeaWhereFlag <> Nothing Then
            strSQL = strSQL & " And seaWhereFlag=@parSeaWhereFlag " & vbNewLine
            objParam.Add(DBSQLTool.GetSqlParameter("@parSeaWhereFlag", parSeaWhereFlag, SqlDbType.VarChar))
        End If

        If parSeaOrderFlag <> Nothing Then
            strSQL = strSQL & " And seaOrderFlag=@parSeaOrderFlag " & vbNewLine
            objParam.Add(DBSQLTool.GetSqlParameter("@parSeaOrderFlag", parSeaOrderFlag, SqlDbType.VarChar))
        End If

        If parSeaGroupFlag <> Nothing Then
            strSQL = strSQL & " And seaGroupFlag=@parSeaGroupFlag " & vbNewLine
            objParam.Add(DBSQLTool.GetSqlParameter("@parSeaGroupFlag", parSeaGroupFlag, SqlDbType.VarChar))
        End If

        objParam.Add(DBSQLTool.GetSqlParameter("@parSeaCateCode", parSeaCateCode, SqlDbType.VarChar))

        Return DBSQLTool.GetDBTable(strSQL, objParam)

    End Function

    Protected Sub btnExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExport.Click
        Dim oDt As DataTable
        ' Uses the same filters and picks as the grid but exports every row, not only the current
        ' page; with no display field, Nothing is passed to the export.
        oDt = Me.GetActPayeeDT
        ExcelHelper.ShowExcelObj.ShowExcel(oDt, "Payee01.xls", Nothing, True, Nothing, True, Nothing, 1, 0, "3", Nothing, Nothing)
    End Sub

#End Region


End Class
