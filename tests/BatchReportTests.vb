''' <summary>
''' FrmPrintMenu.aspx and the two batch reports it opens, FrmTrlBatch01.aspx and FrmTrlBatch02.aspx.
''' Batch 113/1 (T113001) is a travel batch, 113/2 an overtime batch.
''' </summary>
Public Class BatchReportTests

    ''' <summary>
    ''' Reads the src of the RptFrame tag; the tests expect "" until a report has been printed.
    ''' </summary>
    Private Function FrameSrc(ByVal parHtml As String) As String
        Return Site.Attr(Site.Tag(parHtml, "RptFrame"), "src")
    End Function

    <Fact>
    Public Sub MenuShowsTheBatchReportsAndPrintLoadsTheChosenOneInTheFrame()
        ' Travel batch 113/1 offers both reports. The frame stays empty until BtnPrint is posted
        ' with Bat02.xls chosen; the frame's src then carries the year and number from the query,
        ' plus rptflag.
        Dim objMenu As Site.Reply = Site.Open("FrmPrintMenu.aspx?aceYear=113&aceNo=1&aceWordNum=T113001")
        Assert.Contains("id=""LBCsmBatchNo"">T113001</span>", objMenu.Html)
        Assert.Contains("出差人員清冊", objMenu.Html)
        Assert.Contains("出差科目明細表", objMenu.Html)
        Assert.Equal("", FrameSrc(objMenu.Html))
        Dim objPrinted As Site.Reply = Site.PostBack(objMenu, "RBRptList", "Bat02.xls", "BtnPrint", "列印")
        Dim strSrc As String = FrameSrc(objPrinted.Html)
        Assert.Equal("../UI.ActPayeeRpt.Web/FrmTrlBatch02.aspx?aceYear=113&aceNo=1&rptflag=Bat02.xls", strSrc)
        ' Opening that src from this folder must send a file named after the rptflag.
        Assert.Equal("Bat02.xls", Site.Open(strSrc.Replace("../UI.ActPayeeRpt.Web/", "")).FileName)
    End Sub

    <Fact>
    Public Sub MenuOfABatchWithNoReportsSaysSo()
        ' Batch 113/99 has no batch row for the menu join to match, so the page shows its no-data
        ' text and no radio buttons.
        Dim strHtml As String = Site.Open("FrmPrintMenu.aspx?aceYear=113&aceNo=99&aceWordNum=X").Html
        Assert.Contains(">(查無資料。)</span>", strHtml)
        Assert.DoesNotContain("type=""radio""", strHtml)
    End Sub

    <Fact>
    Public Sub MenuWithOneReportHasItChosenForPrint()
        ' Overtime batch 113/2 offers one report, already checked, so a bare print loads
        ' FrmTrlBatch01.
        Dim objMenu As Site.Reply = Site.Open("FrmPrintMenu.aspx?aceYear=113&aceNo=2&aceWordNum=O113002")
        Assert.Contains("checked", Site.Tag(objMenu.Html, "RBRptList_0"))
        Assert.DoesNotContain("查無資料", objMenu.Html)
        Assert.Equal("../UI.ActPayeeRpt.Web/FrmTrlBatch01.aspx?aceYear=113&aceNo=2&rptflag=Bat01.xls",
                     FrameSrc(Site.PostBack(objMenu, "BtnPrint", "列印").Html))
    End Sub

    <Fact>
    Public Sub EmployeeListWritesYearAndMonthInChineseNumerals()
        Dim objFile As Site.Reply = Site.Open("FrmTrlBatch01.aspx?aceYear=113&aceNo=1&rptflag=Bat01.xls")
        Assert.Equal("Bat01.xls", objFile.FileName)
        Dim lstRows As List(Of String) = Site.Rows(objFile.Html)
        Assert.Equal("批號|年度|月份|年度月份|部門名稱|員工代碼|員工姓名|費用子類名稱|出差起始日期|出差結束日期|應付金額", lstRows(0))
        ' Year 113 and month 3 are written as 一百一十三年三月. The count of 5 is the header plus four
        ' lines.
        Assert.Equal("T113001|113|3|一百一十三年三月|人事室|E001|王小明|國內出差|2024/03/05|2024/03/06|1000", lstRows(1))
        ' The rejected line of E004 is left out.
        Assert.Equal(5, lstRows.Count)
    End Sub

    <Fact>
    Public Sub SubjectListSumsTheBatchPerYearPlanAndOutlay()
        ' Rows come in year, plan and outlay order, so the 112 total comes first.
        Dim objFile As Site.Reply = Site.Open("FrmTrlBatch02.aspx?aceYear=113&aceNo=1&rptflag=Bat02.xls")
        Assert.Equal("Bat02.xls", objFile.FileName)
        Assert.Equal({"科目年度別|計畫代碼|計畫名稱|用途別代碼|用途別名稱|應付金額",
                      "112|A01|一般行政112|O01|國內旅費112|600", "113|A01|一般行政|O01|國內旅費|1000",
                      "113|A01|一般行政|O03|國外旅費|5000", "113|B02|資訊管理|O01|國內旅費|800"}, Site.Rows(objFile.Html))
    End Sub

    ''' <summary>
    ''' 0 gives "", 13 keeps its leading 一, 20 has no ones digit, and 105 writes ○ for its zero
    ''' tens.
    ''' </summary>
    <Theory>
    <InlineData(0, "")>
    <InlineData(13, "一十三")>
    <InlineData(20, "二十")>
    <InlineData(105, "一百○五")>
    Public Sub WNumToCNumWritesChineseNumerals(ByVal parNum As Integer, ByVal parText As String)
        Assert.Equal(parText, FrmTrlBatch01.WNumToCNum(parNum))
    End Sub

End Class
