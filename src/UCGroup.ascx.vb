' Provides a two-list field picker, with an unselected list and an ordered selected list. The
' hidden input TBSelectFiled holds the selected field names as a comma-separated string, and
' browser-side onclick scripts rewrite it after every move or reorder. On PreRender the unselected
' list is bound from objUnSelectedDT, and SetSelectData then rebuilds the selected list in the
' order of the hidden string. GetSelectDataSource turns that same string into a one-column table
' for the caller.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Class UCGroup
    Inherits System.Web.UI.UserControl

    Protected WithEvents LBTitle As System.Web.UI.WebControls.Label
    Protected WithEvents TBSelectFiled As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents BtnMoveTop As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnMoveDwn As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnMoveUp As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnMoveBtn As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents LBSelect As System.Web.UI.WebControls.ListBox
    Protected WithEvents BtnMoveAllLeft As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnMoveLeft As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnMoveRight As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnMoveAllRight As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents LBUnSelect As System.Web.UI.WebControls.ListBox

    '被选字段串
    Public Property SelectFieldVal() As String
        Get
            ' The order of names in this string is the order shown in the selected list after
            ' rendering.
            Return TBSelectFiled.Value
        End Get
        Set(ByVal Value As String)
            TBSelectFiled.Value = Value
        End Set
    End Property
    '取得已选字段数据源
    Public Property SelectedDataDT() As DataTable
        Get
            Return objSelectedDT
        End Get
        Set(ByVal Value As DataTable)
            objSelectedDT = Value
        End Set
    End Property
    '取得未选字段数据源
    Public Property UnSelectedDataDT() As DataTable
        Get
            Return objUnSelectedDT
        End Get
        Set(ByVal Value As DataTable)
            objUnSelectedDT = Value
        End Set
    End Property
    '定义名称
    Public WriteOnly Property SetLBTitle() As String
        Set(ByVal value As String)
            LBTitle.Text = value
            Exit Property
        End Set
    End Property
    ''' <summary>
    ''' These tables are plain fields and not view state, so they hold only for the current request;
    ''' the unselected source must be set on every request before PreRender binds it.
    ''' </summary>
    Dim objUnSelectedDT, objSelectedDT As DataTable
    Dim intReadFlag As Integer
    Public Property UCReadFlag() As Integer
        Get
            Return intReadFlag
        End Get
        Set(ByVal parRead As Integer)
            ' A value of 1 disables the four transfer buttons and leaves reordering enabled, and 2
            ' enables every button. Any other value, such as 0, disables all eight. Button state
            ' only changes when this setter is called.
            intReadFlag = parRead
            Dim blnMoveReadFlag, blnMoveAllowFlag As Boolean
            blnMoveReadFlag = False : blnMoveAllowFlag = False
            If intReadFlag = 1 Then
                blnMoveReadFlag = True : blnMoveAllowFlag = False
            ElseIf intReadFlag = 2 Then
                blnMoveReadFlag = False : blnMoveAllowFlag = False
            Else
                blnMoveReadFlag = True : blnMoveAllowFlag = True
            End If

            BtnMoveAllLeft.Disabled = blnMoveReadFlag
            BtnMoveLeft.Disabled = blnMoveReadFlag
            BtnMoveRight.Disabled = blnMoveReadFlag
            BtnMoveAllRight.Disabled = blnMoveReadFlag
            BtnMoveTop.Disabled = blnMoveAllowFlag
            BtnMoveDwn.Disabled = blnMoveAllowFlag
            BtnMoveUp.Disabled = blnMoveAllowFlag
            BtnMoveBtn.Disabled = blnMoveAllowFlag

        End Set
    End Property
    ''' <summary>
    ''' Argument types other than DataTable and DataView are ignored, leaving the previous source in
    ''' place.
    ''' </summary>
    Public Sub SetUnSelectDataSource(ByVal parSource As Object)
        If TypeOf parSource Is DataTable Then
            objUnSelectedDT = CType(parSource, DataTable)
        ElseIf TypeOf parSource Is DataView Then
            objUnSelectedDT = CType(parSource, DataView).ToTable
        End If
    End Sub
    ''' <summary>
    ''' Returns one row per comma-separated entry, trimmed and in order, under column seaFieldName.
    ''' An empty or blank hidden value gives zero rows, and an empty entry such as the middle of
    ''' "a,,b" gives a row holding an empty string.
    ''' </summary>
    Public Function GetSelectDataSource() As DataTable
        Dim dtSelect As DataTable = New DataTable
        dtSelect.Columns.Add("seaFieldName")
        If Trim(TBSelectFiled.Value) <> "" Then

            Dim drSelect As DataRow
            Dim TBSelectFiledVal() As String = TBSelectFiled.Value.Split(",")
            With dtSelect
                For i As Integer = 0 To UBound(TBSelectFiledVal)
                    drSelect = dtSelect.NewRow
                    drSelect("seaFieldName") = Trim(TBSelectFiledVal(i))
                    dtSelect.Rows.Add(drSelect)
                Next
            End With
        End If
        Return dtSelect
    End Function

    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The onclick attributes are added only on the first load, since attributes of HTML server
        ' controls persist across postbacks through view state.
        If Not IsPostBack Then
            ' Each reorder handler calls a page script function on the selected list. When it
            ' returns a positive count, the hidden field is rewritten from getSeleOptVal over that
            ' list, so the server sees the new order on postback.
            Me.BtnMoveTop.Attributes.Add("onclick", "if(putUpEnd(document.all." & LBSelect.ClientID & ")>0) document.all." & TBSelectFiled.ClientID & ".value=getSeleOptVal(document.all." & LBSelect.ClientID & ",true);")
            Me.BtnMoveDwn.Attributes.Add("onclick", "if(putDn(document.all." & LBSelect.ClientID & ")>0) document.all." & TBSelectFiled.ClientID & ".value=getSeleOptVal(document.all." & LBSelect.ClientID & ",true);")
            Me.BtnMoveUp.Attributes.Add("onclick", "if(putUp(document.all." & LBSelect.ClientID & ")>0) document.all." & TBSelectFiled.ClientID & ".value=getSeleOptVal(document.all." & LBSelect.ClientID & ",true);")
            Me.BtnMoveBtn.Attributes.Add("onclick", "if(putDnEnd(document.all." & LBSelect.ClientID & ")>0) document.all." & TBSelectFiled.ClientID & ".value=getSeleOptVal(document.all." & LBSelect.ClientID & ",true);")

            ' The "All" buttons pass true as a third argument to moveOpt. In every direction the
            ' hidden value is recomputed from LBSelect, never from LBUnSelect.
            Me.BtnMoveAllLeft.Attributes.Add("onclick", "if(moveOpt(document.all." & LBUnSelect.ClientID & ",document.all." & LBSelect.ClientID & ",true)>0) document.all." & TBSelectFiled.ClientID & ".value=getSeleOptVal(document.all." & LBSelect.ClientID & ",true);")
            Me.BtnMoveLeft.Attributes.Add("onclick", "if(moveOpt(document.all." & LBUnSelect.ClientID & ",document.all." & LBSelect.ClientID & ")>0) document.all." & TBSelectFiled.ClientID & ".value=getSeleOptVal(document.all." & LBSelect.ClientID & ",true);")
            Me.BtnMoveRight.Attributes.Add("onclick", "if(moveOpt(document.all." & LBSelect.ClientID & ",document.all." & LBUnSelect.ClientID & ")>0) document.all." & TBSelectFiled.ClientID & ".value=getSeleOptVal(document.all." & LBSelect.ClientID & ",true);")
            Me.BtnMoveAllRight.Attributes.Add("onclick", "if(moveOpt(document.all." & LBSelect.ClientID & ",document.all." & LBUnSelect.ClientID & ",true)>0) document.all." & TBSelectFiled.ClientID & ".value=getSeleOptVal(document.all." & LBSelect.ClientID & ",true);")
        End If
    End Sub

    ''' <summary>
    ''' DataBind replaces the unselected items with the full source on each request, and
    ''' SetSelectData must run afterwards so selected names can be moved out of that list.
    ''' </summary>
    Private Sub Page_PreRender(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.PreRender
        '绑定未选字段数据
        With LBUnSelect
            .DataSource = objUnSelectedDT
            .DataTextField = "seaFieldName"
            .DataValueField = "seaFieldName"
            .DataBind()
        End With
        '绑定已选字段数据
        SetSelectData()
    End Sub
    Private Sub SetSelectData()
        Dim strColumnsId As String
        strColumnsId = TBSelectFiled.Value
        Dim ColumnsSplit() As String = strColumnsId.Split(",")
        '将已选到未选
        For i As Integer = LBSelect.Items.Count - 1 To 0 Step -1
            Me.LBUnSelect.Items.Add(LBSelect.Items.Item(i))
            LBSelect.Items.RemoveAt(i)
        Next
        Dim preSelect As ListItem
        ' Example: with the hidden value "B, A" and unselected items A, B, C, the selected list
        ' becomes B, A and C stays unselected. Names not found are skipped, and when the source
        ' holds one item per name a repeated name moves only once.
        For i As Integer = 0 To UBound(ColumnsSplit)
            preSelect = LBUnSelect.Items.FindByValue(Trim(ColumnsSplit(i)))
            If Not preSelect Is Nothing Then
                LBSelect.Items.Add(preSelect)
                LBUnSelect.Items.Remove(preSelect)
            End If
        Next
    End Sub
End Class
