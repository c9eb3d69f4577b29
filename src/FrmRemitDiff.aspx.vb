' Streams an Excel file named PayeeActDiff.xls that lists where a payee batch and its disbursement
' data disagree on plan, outlay or amount. The request gives a year, a number and a kind flag.
' Kind "1" queries the year's payee data function, kind "2" compares batch detail totals with visa
' payment totals grouped by the batch word number, and any other kind returns with no output. Both
' queries take the same two parameters and look up plan and outlay names once for each side. Each
' returns a DataTable that is handed straight to ShowExcel.
Imports System.Web.Configuration
Imports ExcelHelper.ShowExcelObj
Imports System.Text
Imports MyDBTools
Imports MyCoreTools
Imports MySessionTools


Public Class FrmRemitDiff
    Inherits System.Web.UI.Page
    Private intAceYear As Integer
    Private intAceNo As Integer
    Private strAceKind As String

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' CType on a non-numeric request value raises a cast exception before any query runs.
        Me.intAceYear = CType(Request("aceYear"), Integer)
        Me.intAceNo = CType(Request("aceNo"), Integer)
        Me.strAceKind = Request("acekind")
        Dim dtTrlDiff As DataTable
        If Me.strAceKind = "2" Then
            dtTrlDiff = Me.GetOTDiffDT(Me.intAceYear, Me.intAceNo)
        ElseIf Me.strAceKind = "1" Then
            dtTrlDiff = Me.GetTrlDiffDT(Me.intAceYear, Me.intAceNo)
        Else
            Exit Sub
        End If
        ShowExcel(dtTrlDiff, "PayeeActDiff.xls", Nothing, True, Nothing, True, Nothing, 1, 0, "1", Nothing, Nothing)
    End Sub
#Region "Private Function"
    Private Function GetTrlDiffDT(ByVal parAceYear As Integer, ByVal parAceNo As Integer) As DataTable
        ' A row qualifies when its batch plan or outlay code differs from the disbursement one for
        ' the given year and number, and its reject flag is null or '0'. The code tables are
        ' joined twice, once for the batch side (BPN, BO) and once for the disbursement side (APN,
        ' AO), each keyed by the row's subject-year column. ISNULL yields an empty name when a
        ' code has no match. A NULL code on either side makes the <> test unknown, so that row is
        ' left out.
        Dim strSql As String = " SELECT " & vbCrLf & _
                              "       A.[批號]" & vbCrLf & _
                              "       , ISNULL(BPN.plnPlanName,'') AS [整批作業計畫名稱]" & vbCrLf & _
                              "       , ISNULL(BO.oulOutlayName, '') AS [整批作業用途別名稱]" & vbCrLf & _
                              "       , A.[應付金額] AS [整批作業金額] " & vbCrLf & _
                              "       , ISNULL(APN.plnPlanName,'') AS [動支計畫名稱]" & vbCrLf & _
                              "       , ISNULL(AO.oulOutlayName, '') AS [動支用途別名稱]" & vbCrLf & _
                              "       , A.[動支金額]" & vbCrLf & _
                              "       FROM dbo.fn_GetActPayeeDataDT(@parAceYear) A " & vbCrLf & _
                              "       LEFT JOIN codPlanCode   APN ON APN.codCodeVer =A.[科目年度別]  AND APN.plnPlanCode  = A.[動支計畫代碼] " & vbCrLf & _
                              "       LEFT JOIN codOutlayCode AO  ON AO.codCodeVer  =A.[科目年度別]  AND AO.oulOutlayCode = A.[動支用途別代碼]" & vbCrLf & _
                              "       LEFT JOIN codPlanCode   BPN ON BPN.codCodeVer =A.[科目年度別]  AND BPN.plnPlanCode  = A.[整批作業計畫代碼] " & vbCrLf & _
                              "       LEFT JOIN codOutlayCode BO  ON BO.codCodeVer  =A.[科目年度別]  AND BO.oulOutlayCode = A.[整批作業用途別代碼]" & vbCrLf & _
                              "       WHERE ([整批作業計畫代碼] <> [動支計畫代碼] Or [整批作業用途別代碼] <> [動支用途別代碼]) " & vbCrLf & _
                              "               AND [年度]=@parAceYear And [系統號]=@parAceNo And IsNull(A.[退件旗標], '0')='0' " & vbCrLf

        ' The year is sent as SmallInt and the number as Int, so each must fit those SQL types;
        ' GetOTDiffDT builds the same pair.
        Dim prams As New DBBaseTool.ParameterCollection
        prams.Add(DBSQLTool.GetSqlParameter("@parAceYear", parAceYear, SqlDbType.SmallInt))
        prams.Add(DBSQLTool.GetSqlParameter("@parAceNo", parAceNo, SqlDbType.Int))
        Return DBSQLTool.GetDBTable(strSql, prams)
    End Function
    Private Function GetOTDiffDT(ByVal parAceYear As Integer, ByVal parAceNo As Integer) As DataTable
        Dim sbSql As New StringBuilder

        With sbSql
            .AppendLine("  DECLARE @strAceWordNum AS VARCHAR(10)")
            ' Looks up the batch word number for the year and number. If no main row matches, the
            ' variable stays NULL, the group-number filter below matches nothing and the act side
            ' is empty.
            .AppendLine("  SELECT @strAceWordNum = aceWordNum FROM actpayeeMain WHERE aceYear=@parAceYear  And aceNo =@parAceNo  ")
            .AppendLine("  SELECT ")
            .AppendLine("  DSBatch.aceWordNum AS [批號]")
            .AppendLine("  --, DSBatch.acvOutlayYear AS [科目年度別]")
            .AppendLine("  , BPN.plnPlanName AS [整批作業計畫名稱] ")
            .AppendLine("  , BO.oulOutlayName AS [整批作業用途別名稱]")
            .AppendLine("  , DSBatch.acnMoney AS [整批作業金額]")
            .AppendLine("  , APN.plnPlanName AS [動支計畫名稱]")
            .AppendLine("  , AO.oulOutlayName AS [動支用途別名稱] ")
            .AppendLine("  , DSAct.acvMoney AS [動支金額]")
            .AppendLine("  , DSAct.acmWordNum AS [動支編號]")
            .AppendLine("  FROM ")
            .AppendLine("  (")
            ' DSBatch sums non-rejected detail amounts per word number, outlay year, plan code and
            ' outlay code.
            .AppendLine("       SELECT ")
            .AppendLine("       PM.aceWordNum, PD.acvOutlayYear, PD.acvPlanCode, PD.acvOutlayCode ")
            .AppendLine("       , SUM(acnMoney) AS acnMoney")
            .AppendLine("       FROM actPayeeDtl PD JOIN actPayeeMain PM ON PD.aceYear=@parAceYear AND PD.aceYear=PM.aceYear AND PD.aceNo=PM.aceNo")
            .AppendLine("       WHERE PD.aceYear=@parAceYear AND PD.aceNo=@parAceNo And IsNull(acnRejectFlag, '0') ='0'")
            .AppendLine("       GROUP BY PM.aceWordNum, PD.acvOutlayYear, PD.acvPlanCode, PD.acvOutlayCode")
            .AppendLine("  ) DSBatch  ")
            ' The full join keeps groups found on only one side, with NULLs filling the other
            ' side's columns.
            .AppendLine("  Full JOIN (")
            .AppendLine("  " & vbTab & "    SELECT ")
            ' DSAct sums visa amounts per group number and the same three code columns, keeping
            ' the largest disbursement word number as the shown one. A visa row links to its
            ' payment through acmNoPrv when that is set, otherwise through acmNo.
            .AppendLine("  " & vbTab & "     acpGroupNo, acvOutlayYear, acvPlanCode, acvOutlayCode, SUM(acvMoney) AS acvMoney, Max(M.acmWordNum) As acmWordNum")
            .AppendLine("  " & vbTab & "    FROM ")
            .AppendLine("  " & vbTab & "    actPay P JOIN actPayVisa PV ON P.acmYear=@parAceYear And P.acmYear=PV.acmYear AND P.acmNo=ISNULL(PV.acmNoPrv, PV.acmNo)")
            .AppendLine("  " & vbTab & "     AND P.acpPayYear =PV.acpPayYear AND P.acpPayNo =PV.acpPayNo")
            .AppendLine("  " & vbTab & "     LEFT JOIN actMain M ON P.acmYear= M.acmYear AND P.acmNo=M.acmNo")
            .AppendLine("  " & vbTab & "    WHERE ISNULL(acpGroupNo,'') = @strAceWordNum")
            .AppendLine("  " & vbTab & "    GROUP BY  acpGroupNo, acvOutlayYear, acvPlanCode, acvOutlayCode")
            .AppendLine("  ) DSAct ")
            .AppendLine("  ON  DSBatch.aceWordNum=DSAct.acpGroupNo")
            .AppendLine("  " & vbTab & vbTab & "AND DSBatch.acvOutlayYear=DSAct.acvOutlayYear")
            .AppendLine("  " & vbTab & vbTab & "AND" & vbTab & "DSBatch.acvPlanCode = DSAct.acvPlanCode")
            .AppendLine("  " & vbTab & vbTab & "AND DSBatch.acvOutlayCode = DSAct.acvOutlayCode")
            .AppendLine("  LEFT JOIN codPlanCode   APN ON APN.codCodeVer =DSAct.acvOutlayYear  AND APN.plnPlanCode  = DSAct.acvPlanCode")
            .AppendLine("  LEFT JOIN codOutlayCode AO  ON AO.codCodeVer  =DSAct.acvOutlayYear  AND AO.oulOutlayCode = DSAct.acvOutlayCode")
            .AppendLine("  LEFT JOIN codPlanCode   BPN ON BPN.codCodeVer =DSBatch.acvOutlayYear  AND BPN.plnPlanCode  = DSBatch.acvPlanCode")
            .AppendLine("  LEFT JOIN codOutlayCode BO  ON BO.codCodeVer  =DSBatch.acvOutlayYear  AND BO.oulOutlayCode = DSBatch.acvOutlayCode")
            ' Matched rows already share plan and outlay codes through the join, so they appear
            ' only when their sums differ. For an unmatched row the code tests are unknown, and
            ' the amount test decides. Example: a batch group totalling 500 with no act group
            ' compares 500 with 0 and is listed, while one totalling 0 is dropped.
            .AppendLine("  WHERE  " & vbTab & "( DSBatch.acvPlanCode <> DSAct.acvPlanCode")
            .AppendLine("  " & vbTab & vbTab & "OR  DSBatch.acvOutlayCode <> DSAct.acvOutlayCode")
            .AppendLine("  " & vbTab & vbTab & "OR IsNull(DSBatch.acnMoney, 0) <> IsNull(DSAct.acvMoney, 0)")
            .AppendLine("  " & vbTab & vbTab & ")")
        End With
        Dim prams As New DBBaseTool.ParameterCollection
        prams.Add(DBSQLTool.GetSqlParameter("@parAceYear", parAceYear, SqlDbType.SmallInt))
        prams.Add(DBSQLTool.GetSqlParameter("@parAceNo", parAceNo, SqlDbType.Int))
        Return DBSQLTool.GetDBTable(sbSql.ToString(), prams)
    End Function
#End Region
End Class
