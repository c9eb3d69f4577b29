' Shows the report choices for one batch, picked by year and number from the query string, and on
' print points a frame at the matching batch report page. Page_Load parses the keys on every
' request, so the click handler that runs after it sees the same year and number. The report list
' is bound only on the first load.
Imports System.Web.Configuration
Imports MyDBTools
Imports MySessionTools
Imports InformationSecurityDefense

Public Class FrmPrintMenu
    Inherits System.Web.UI.Page
    Public strFrameSrc As String
    Private strAceWordNum As String
    Private intAceYear As Integer
    Private intAceNo As Integer

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The word number is used only for the label; a Nothing result becomes an empty string, so
        ' the label text is never Nothing.
        strAceWordNum = Defense_XSS.XSSHtmlEncode(Request.QueryString("aceWordNum"), 0)
        If strAceWordNum Is Nothing Then strAceWordNum = ""
        ' Appending an empty string turns a missing key into "", and Val reads only the leading
        ' number, so "" or plain text gives 0 and "12abc" gives 12.
        intAceNo = Val(Request.QueryString("aceNo") & "")
        intAceYear = Val(Request.QueryString("aceYear") & "")
        ' A missing or zero year falls back to the session default year; a zero number is passed
        ' on unchanged.
        If intAceYear = 0 Then
            intAceYear = SessionManager.Default_Year
        End If
        If Me.IsPostBack = False Then
            Me.LBCsmBatchNo.Text = strAceWordNum
            Me.BindReportNameList()
        End If
    End Sub
    Private Sub BindReportNameList()
        Dim dtReportName As DataTable = DB.ActPayeeRpt.DAT.ReportMenu.GetReportMenu(intAceYear, intAceNo)
        With Me.RBRptList
            .DataSource = dtReportName
            .DataTextField = "rptTitleName"
            .DataValueField = "rptFileName"
            .DataBind()
        End With
        ' With no rows, the no-data note is appended to whatever the label already holds. With
        ' exactly one row, that row is preselected so the user can print without choosing.
        If Me.RBRptList.Items.Count = 0 Then
            Me.LBMsg.Visible = True
            Me.LBMsg.Text = Me.LBMsg.Text + "(查無資料。)"
        Else
            Me.LBMsg.Visible = False
            If Me.RBRptList.Items.Count = 1 Then
                Me.RBRptList.Items(0).Selected = True
            End If
        End If
    End Sub

    Protected Sub BtnPrint_Click(sender As Object, e As EventArgs) Handles BtnPrint.Click
        Dim strQueryString As String
        ' A selected item whose value is one of the two known file names gets its flag appended,
        ' and the frame source points at that report page. Any other value, or no selection,
        ' leaves strFrameSrc unset for this request.
        strQueryString = "aceYear=" + CStr(intAceYear) + "&aceNo=" + CStr(intAceNo)
        For intIdx As Integer = 0 To Me.RBRptList.Items.Count - 1
            If Me.RBRptList.Items(intIdx).Selected = True Then
                Select Case Me.RBRptList.Items(intIdx).Value
                    Case "Bat01.xls"
                        strQueryString = strQueryString + "&rptflag=" + Me.RBRptList.Items(intIdx).Value
                        Me.strFrameSrc = "../UI.ActPayeeRpt.Web/FrmTrlBatch01.aspx?" + strQueryString
                    Case "Bat02.xls"
                        strQueryString = strQueryString + "&rptflag=" + Me.RBRptList.Items(intIdx).Value
                        Me.strFrameSrc = "../UI.ActPayeeRpt.Web/FrmTrlBatch02.aspx?" + strQueryString
                End Select
            End If
        Next

    End Sub
End Class
