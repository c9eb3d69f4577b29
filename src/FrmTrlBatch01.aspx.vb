' Builds the payee employee list report. Page_Load reads the year and number from the query
' string, fetches the list table and rewrites the 年度月份 cell of each dated row into Chinese
' numerals with WNumToCNum. It then passes the table and the report flag to
' ShowExcelObj.ShowExcel.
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
Public Class FrmTrlBatch01
    Inherits System.Web.UI.Page

    Protected WithEvents form1 As System.Web.UI.HtmlControls.HtmlForm

    Dim intAceYear, intAceNo As Integer
    Dim strRptFlag As String

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Val of a missing parameter (Nothing & "" gives "") yields 0, so absent or non-numeric
        ' values become 0 rather than raising.
        intAceNo = Val(Request.QueryString("aceNo") & "")
        intAceYear = Val(Request.QueryString("aceYear") & "")
        strRptFlag = Request.QueryString("rptflag")
        Dim objDT As DataTable

        objDT = ReportFun.GetActPayeeEmpListDT(intAceYear, intAceNo)

        For Each objDR As DataRow In objDT.Rows
            ' Only rows with a positive year and a nonzero month are rewritten, and other rows
            ' keep whatever 年度月份 the query returned; for example month 12 becomes "一十二月".
            If Val(objDR("年度") & "") > 0 AndAlso Val(objDR("月份") & "") <> 0 Then
                objDR("年度月份") = WNumToCNum(CType(objDR("年度"), Integer)) & "年" & WNumToCNum(CType(objDR("月份"), Integer)) & "月"
            End If
        Next

        ShowExcelObj.ShowExcel(objDT, strRptFlag, Nothing, True, Nothing, True, Nothing, 1, 0, "1", Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' parNum must lie in 0 to 999, because a hundreds part above 9 would index beyond arrWS; 0
    ''' returns an empty string.
    ''' </summary>
    Public Shared Function WNumToCNum(ByVal parNum As Integer) As String
        ' Purpose: 将整数转换之大写模式
        ' Inputs:  一至三位的整数
        ' Returns: 大写字符串
        Dim arrWS As String() = {"○", "一", "二", "三", "四", "五", "六", "七", "八", "九"}
        Dim strResult As String = ""

        Dim intBit_H As Integer = parNum \ 100  '百位
        Dim intResidue As Integer = parNum - 100 * intBit_H
        Dim intBit_T As Integer = intResidue \ 10  '十位
        ' Splits the number into hundreds, tens and units; for 105 this gives H=1, T=0, SS=5.
        Dim intBit_SS As Integer = intResidue - 10 * intBit_T

        If intBit_H > 0 Then
            strResult = arrWS(intBit_H) & "百"
        End If

        If intBit_T = 0 Then
            ' A zero tens digit is written as ○ only between a nonzero hundreds digit and a
            ' nonzero units digit, so 105 gives "一百○五" while 100 stays "一百".
            If intBit_H <> 0 And intBit_SS <> 0 Then
                strResult = strResult & arrWS(intBit_T) & arrWS(intBit_SS)
            ElseIf intBit_H = 0 And intBit_SS <> 0 Then
                strResult = strResult & arrWS(intBit_SS)
            End If
        Else
            If intBit_SS <> 0 Then
                ' The tens digit is always spelled out, so 12 gives "一十二" and 20 gives "二十".
                strResult = strResult & arrWS(intBit_T) & "十" & arrWS(intBit_SS)
            Else
                strResult = strResult & arrWS(intBit_T) & "十"
            End If
        End If

        Return strResult
    End Function

End Class
