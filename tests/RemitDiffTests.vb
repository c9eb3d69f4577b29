''' <summary>
''' FrmRemitDiff.aspx: batch 113/1 (T113001) set against what it was drawn on and what was paid.
''' </summary>
Public Class RemitDiffTests

    Private Const strHeader As String = "批號|整批作業計畫名稱|整批作業用途別名稱|整批作業金額|動支計畫名稱|動支用途別名稱|動支金額"

    Private Function Diff(ByVal parKind As String) As Site.Reply
        Return Site.Open("FrmRemitDiff.aspx?aceYear=113&aceNo=1" & parKind)
    End Function

    <Fact>
    Public Sub KindOneListsTheLinesDrawnOnOtherCodes()
        Dim objFile As Site.Reply = Diff("&acekind=1")
        Assert.Equal("PayeeActDiff.xls", objFile.FileName)
        ' The rejected line of E004, drawn on another outlay, is left out.
        Assert.Equal({strHeader, "T113001|一般行政|國外旅費|5000|資訊管理|國外旅費|5000"}, Site.Rows(objFile.Html))
    End Sub

    <Fact>
    Public Sub KindTwoListsTheTotalsThatDifferFromThePaidTotals()
        Dim objFile As Site.Reply = Diff("&acekind=2")
        Assert.Equal("PayeeActDiff.xls", objFile.FileName)
        Dim lstRows As List(Of String) = Site.Rows(objFile.Html)
        Assert.Equal(strHeader & "|動支編號", lstRows(0))
        Assert.Contains("T113001|資訊管理|國內旅費|800|資訊管理|國內旅費|700|113動支001", lstRows)
        Assert.Contains("T113001|一般行政|國外旅費|5000||||", lstRows)
        Assert.Equal(5, lstRows.Count)
    End Sub

    <Fact>
    Public Sub KindTwoLeavesTheRejectedLineOutOfTheBatchTotal()
        ' 1000 of E001 is paid in full; with the rejected 1200 the total would differ.
        Assert.DoesNotContain(Site.Rows(Diff("&acekind=2").Html), Function(r) r.StartsWith("T113001|一般行政|國內旅費|"))
    End Sub

    <Fact>
    Public Sub KindTwoListsWhatWasPaidButIsNotInTheBatch()
        Assert.Contains("||||一般行政|加班費|1200|113動支001", Site.Rows(Diff("&acekind=2").Html))
    End Sub

    <Theory>
    <InlineData("&acekind=3")>
    <InlineData("")>
    Public Sub OtherKindsGetTheBarePage(ByVal parKind As String)
        Dim objReply As Site.Reply = Diff(parKind)
        Assert.Null(objReply.FileName)
        Assert.Contains("id=""form1""", objReply.Html)
    End Sub

End Class
