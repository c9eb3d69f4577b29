''' <summary>
''' FrmPayRatR.aspx: the payee search page and its field pickers. The session is year 113, month 3,
''' unit D01, user 王小明 (src/Web.config).
''' </summary>
Public Class SearchPageTests

    ''' <summary>
    ''' In Mode 2 neither the unit nor the name is locked, so every filter can be posted.
    ''' </summary>
    Private Const strPage As String = "FrmPayRatR.aspx?Mode=2"
    Private Const strHeader As String = "員工代碼|員工姓名|應付金額"

    ''' <summary>Opens the page in Mode 2 and posts btnList with the fields given.</summary>
    Private Function List(ByVal ParamArray parFields() As String) As Site.Reply
        ' Each call opens the page afresh, so it posts from the page's opening state (session
        ' month 3 in both month lists) plus the given name and value pairs, then btnList.
        Return Site.PostBack(Site.Open(strPage), parFields.Concat({"btnList", "查詢"}).ToArray())
    End Function

    ''' <summary>Lists with both months open and the fields given.</summary>
    Private Function ListAllMonths(ByVal ParamArray parFields() As String) As List(Of String)
        ' Blanking both month lists removes the month filter, so lines of months 3 and 4 both
        ' count.
        Return Site.Rows(List({"ctl_SMonth", "", "ctl_EMonth", ""}.Concat(parFields).ToArray()).Html, "GridView1")
    End Function

    <Fact>
    Public Sub OpeningFillsThePickersAndListsAtTheSessionMonth()
        Dim strHtml As String = Site.Open(strPage).Html
        ' Opening shows the default display, order and group fields. The other fields wait in each
        ' picker's unselected list.
        Assert.Equal("員工代碼,員工姓名,應付金額", Site.Options(strHtml, "UCSelect1_LBSelect"))
        Assert.Equal("批號,年度,月份", String.Join(",", Site.Options(strHtml, "UCSelect1_LBUnSelect").Split(","c).Take(3)))
        Assert.Equal("員工代碼", Site.Options(strHtml, "UCOrder1_LBSelect"))
        Assert.Equal("員工代碼,員工姓名", Site.Options(strHtml, "UCGroup1_LBSelect"))
        ' Each filter list begins with an empty item. Plan and outlay values are year:code, newest
        ' year first and then by code.
        Assert.Equal(",1,11,12,2,21,22", Site.Options(strHtml, "ctl_AcnSubKind"))
        Assert.Equal(",D01,D02,D03", Site.Options(strHtml, "ctl_AcnDepCode"))
        Assert.Equal(",113:A01,113:B02,112:A01", Site.Options(strHtml, "ctl_acvPlanCode"))
        Assert.Equal(",113:O01,113:O02,113:O03,112:O01", Site.Options(strHtml, "ctl_acvOutlayCode"))
        ' The month lists open at the session month, and the unit list opens on the empty item.
        Assert.Equal("3", Site.Options(strHtml, "ctl_SMonth", True))
        Assert.Equal("3", Site.Options(strHtml, "ctl_EMonth", True))
        Assert.Equal("", Site.Options(strHtml, "ctl_AcnDepCode", True))
        Assert.DoesNotContain("disabled", Site.Tag(strHtml, "ctl_AcnDepCode") & Site.Tag(strHtml, "ctl_acnEmpName"))
        ' Each picker's move buttons run putUp or putDn in the browser before posting.
        For Each strPicker As String In {"UCSelect1", "UCOrder1", "UCGroup1"}
            Dim strUp As String = Site.Tag(strHtml, strPicker & "_BtnMoveUp"), strDown As String = Site.Tag(strHtml, strPicker & "_BtnMoveDwn")
            Assert.Equal({"上移", "下移"}, {Site.Attr(strUp, "value"), Site.Attr(strDown, "value")})
            Assert.Contains("onclick=""if(putUp(", strUp)
            Assert.Contains("onclick=""if(putDn(", strDown)
        Next
    End Sub

    <Theory>
    <InlineData("5", False)>
    <InlineData("", True)>
    Public Sub ModeFiveLocksTheUnitAndOtherModesAlsoTheName(ByVal parMode As String, ByVal parNameLocked As Boolean)
        ' Mode 5 locks the unit at the session unit D01. Other modes, the empty one included, also
        ' lock the name at the session user.
        Dim strHtml As String = Site.Open("FrmPayRatR.aspx?Mode=" & parMode).Html
        Assert.Equal("D01", Site.Options(strHtml, "ctl_AcnDepCode", True))
        Assert.Contains("disabled", Site.Tag(strHtml, "ctl_AcnDepCode"))
        Dim strName As String = Site.Tag(strHtml, "ctl_acnEmpName")
        Assert.Equal(parNameLocked, strName.Contains("disabled"))
        Assert.Equal(If(parNameLocked, "王小明", Nothing), Site.Attr(strName, "value"))
    End Sub

    <Fact>
    Public Sub ListingShowsTheSessionMonthGroupedAndOrderedAndPages()
        ' The default listing is month 3 grouped per employee and ordered by code. Ten rows fit on
        ' a page, so 11 rows is the header plus ten, and Page$2 shows the last four.
        Dim objList As Site.Reply = List()
        Dim lstRows As List(Of String) = Site.Rows(objList.Html, "GridView1")
        Assert.Equal({strHeader, "E001|王小明|1000", "E002|李大華|5000", "E101|加班員1|100"}, lstRows.Take(4))
        Assert.Equal(11, lstRows.Count)
        Dim objNext As Site.Reply = Site.PostBack(objList, "__EVENTTARGET", "GridView1", "__EVENTARGUMENT", "Page$2")
        Assert.Equal({strHeader, "E109|加班員9|900", "E110|加班員10|1000", "E111|加班員11|1100", "E112|加班員12|1200"},
                     Site.Rows(objNext.Html, "GridView1"))
    End Sub

    <Theory>
    <InlineData("ctl_acnEmpName", "小", "E001|王小明|1600")>
    <InlineData("ctl_acnPayCode", "E002", "E002|李大華|5000")>
    <InlineData("ctl_SMonth", "4", "E001|王小明|600;E003|陳美玲|800")>
    <InlineData("ctl_EMonth", "2", "")>
    <InlineData("ctl_AcnDepCode", "D01", "E001|王小明|1600;E003|陳美玲|800")>
    <InlineData("ctl_acvOutlayCode", "113:O03", "E002|李大華|5000")>
    Public Sub EachFilterNarrowsTheListing(ByVal parField As String, ByVal parValue As String, ByVal parRows As String)
        ' TrimEnd drops the separator when no rows are expected, as for an end month of 2, which
        ' leaves only the header. A name matches on part of it, and E001's 1600 is its 1000 of
        ' month 3 plus its 600 of month 4.
        Assert.Equal((strHeader & ";" & parRows).TrimEnd(";"c).Split(";"c), ListAllMonths(parField, parValue))
    End Sub

    <Theory>
    <InlineData("ctl_acvPlanCode", "112:A01", "E001|王小明|600")>
    <InlineData("ctl_acvPlanCode", "113:B02", "E003|陳美玲|800")>
    Public Sub YearAndCodeAreSplitFromTheListValue(ByVal parField As String, ByVal parValue As String, ByVal parRows As String)
        ' The list value is split at ":" into year and code, so 112:A01 and 113:A01 pick different
        ' lines.
        Assert.Equal({strHeader, parRows}, ListAllMonths(parField, parValue))
    End Sub

    <Fact>
    Public Sub OutlayYearReplacesThePlanYear()
        ' Plan 113:A01 with outlay 112:O01 finds only E001's 112 line, so the outlay's year is
        ' used for the plan as well.
        Assert.Equal({strHeader, "E001|王小明|600"}, ListAllMonths("ctl_acvPlanCode", "113:A01", "ctl_acvOutlayCode", "112:O01"))
    End Sub

    <Theory>
    <InlineData("1", "E001|王小明|1600;E002|李大華|5000;E003|陳美玲|800")>
    <InlineData("11", "E001|王小明|1600;E003|陳美玲|800")>
    <InlineData("12", "E002|李大華|5000")>
    Public Sub KindIsAPrefixAndAMissingKindCountsAs11(ByVal parKind As String, ByVal parRows As String)
        ' The kind is matched as a prefix, so "1" also matches 11 and 12. E001's line with no kind
        ' is counted as 11.
        Assert.Equal((strHeader & ";" & parRows).Split(";"c), ListAllMonths("ctl_AcnSubKind", parKind))
    End Sub

    ''' <summary>
    ''' A trip is kept when it overlaps the range. With only a start of 04/05, the trip of
    ''' 04/01-04/02 ends before it and drops out. Both typed forms of the date are accepted.
    ''' </summary>
    <Theory>
    <InlineData("113/04/02", "1130410", "E001|王小明|600;E003|陳美玲|800")>
    <InlineData("1130405", "", "E001|王小明|600")>
    Public Sub TravelDatesKeepTheTripsThatOverlapTheRange(ByVal parStart As String, ByVal parEnd As String, ByVal parRows As String)
        ' Unit D01's trips run 2024/03/05-03/06, 04/01-04/02 and 04/10-04/12.
        Assert.Equal((strHeader & ";" & parRows).Split(";"c),
                     ListAllMonths("ctl_AcnDepCode", "D01", "ctl_acdTrlSDate", parStart, "ctl_acdTrlEDate", parEnd))
    End Sub

    <Fact>
    Public Sub GroupingSumsTheAmountAndOrdersByTheSum()
        ' Grouping by month sums the amount, and ordering by 應付金額 puts month 4's 1400 before month
        ' 3's 13800.
        Assert.Equal({"月份|應付金額", "4|1400", "3|13800"},
                     ListAllMonths("UCSelect1$TBSelectFiled", "月份,應付金額", "UCGroup1$TBSelectFiled", "月份", "UCOrder1$TBSelectFiled", "應付金額"))
    End Sub

    <Fact>
    Public Sub AFieldOutsideTheGroupIsShownBesideIt()
        ' The default group is 員工代碼,員工姓名.
        Assert.Equal({"部門名稱|員工代碼|應付金額", "人事室|E001|1000", "會計室|E002|5000"},
                     Site.Rows(List("UCSelect1$TBSelectFiled", "部門名稱,員工代碼,應付金額").Html, "GridView1").Take(3))
    End Sub

    <Fact>
    Public Sub PickedFieldsComeBackInTheirNewOrderAndShapeTheListing()
        ' An empty group turns grouping off. Ordering by the name text puts 加班員10 right after
        ' 加班員1.
        Dim objList As Site.Reply = List("UCSelect1$TBSelectFiled", "員工姓名,員工代碼", "UCOrder1$TBSelectFiled", "員工姓名",
                                         "UCGroup1$TBSelectFiled", "", "ctl_AcnDepCode", "D02")
        Assert.Equal("員工姓名,員工代碼", Site.Options(objList.Html, "UCSelect1_LBSelect"))
        Assert.Equal("", Site.Options(objList.Html, "UCGroup1_LBSelect"))
        Assert.Contains("員工代碼", Site.Options(objList.Html, "UCGroup1_LBUnSelect"))
        Assert.Equal({"員工姓名|員工代碼", "加班員1|E101", "加班員10|E110"}, Site.Rows(objList.Html, "GridView1").Take(3))
    End Sub

    <Fact>
    Public Sub AFieldChosenAfterAMoveInThePickerIsListed()
        ' The field moved in LBSelect is listed because TBSelectFiled carries the picked fields.
        Dim objList As Site.Reply = List("UCSelect1$LBSelect", "部門名稱", "UCSelect1$TBSelectFiled", "部門名稱,應付金額",
                                         "UCGroup1$TBSelectFiled", "部門名稱", "UCOrder1$TBSelectFiled", "部門名稱")
        Assert.Equal("部門名稱|應付金額", Site.Rows(objList.Html, "GridView1").First())
    End Sub

    <Theory>
    <InlineData("btnList")>
    <InlineData("btnExport")>
    Public Sub NoDisplayFieldBringsTheAlertAndNoFile(ByVal parButton As String)
        ' An empty field list and a name the dictionary doesn't know both leave no display field,
        ' so either button brings the alert and sends no file.
        For Each strFields As String In {"", "不存在"}
            Dim objReply As Site.Reply = Site.PostBack(Site.Open(strPage), "UCSelect1$TBSelectFiled", strFields, parButton, "x")
            Assert.Contains("alert('【顯示欄位】至少須顯示一欄", objReply.Html)
            Assert.Null(objReply.FileName)
        Next
    End Sub

    <Fact>
    Public Sub ExportSendsAllPagesAsPayee01()
        ' Export ignores paging: 15 rows are the header plus all 14 lines of month 3, ending with
        ' E112.
        Dim objFile As Site.Reply = Site.PostBack(Site.Open(strPage), "btnExport", "匯出")
        Assert.Equal("Payee01.xls", objFile.FileName)
        Dim lstRows As List(Of String) = Site.Rows(objFile.Html)
        Assert.Equal(15, lstRows.Count)
        Assert.Equal({strHeader, "E001|王小明|1000"}, lstRows.Take(2))
        Assert.Equal("E112|加班員12|1200", lstRows.Last())
    End Sub

End Class
