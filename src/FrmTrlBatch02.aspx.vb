' Builds the payee subject list report from the year and number in the query string. The table
' from ReportFun.GetActPayeeSubjectListDT goes unchanged to ShowExcelObj.ShowExcel, with the same
' arguments the employee list page uses.
Imports DB.ActPayeeRpt.DAT

Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Imports System.Data
Imports System.Data.SqlClient

Imports ExcelHelper
Imports MyWebTools.MyWebSite

Imports MyCoreTools
Public Class FrmTrlBatch02
    Inherits System.Web.UI.Page

    Protected WithEvents form1 As System.Web.UI.HtmlControls.HtmlForm

    Dim intAceYear, intAceNo As Integer
    Dim strRptFlag As String

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Missing or non-numeric query values become 0 through Val.
        intAceNo = Val(Request.QueryString("aceNo") & "")
        intAceYear = Val(Request.QueryString("aceYear") & "")
        strRptFlag = Request.QueryString("rptflag")
        Dim objDT As DataTable

        objDT = ReportFun.GetActPayeeSubjectListDT(intAceYear, intAceNo)

        ShowExcelObj.ShowExcel(objDT, strRptFlag, Nothing, True, Nothing, True, Nothing, 1, 0, "1", Nothing, Nothing)
    End Sub

End Class
