' Lets the user pick field names and put them in order with two list boxes. LBUnSelect holds the
' available names and LBSelect holds the chosen names in order. The hidden field TBSelectFiled
' carries the chosen names between browser and server as one comma-separated string. The caller
' supplies the available rows through SetUnSelectDataSource or UnSelectedDataDT and may preset
' SelectFieldVal. At PreRender the available list is bound and SetSelectData moves the hidden
' field's names across in that order. In the browser, button scripts move or reorder options and
' rewrite the hidden field, which GetSelectDataSource turns back into a one-column table.
Imports DB.ActPayeeRpt.DAT

Partial Class UCOrder
    Inherits System.Web.UI.UserControl

    '-----------------------------------------
    '   UC Member Define
    '-----------------------------------------
    Dim objUnSelectedDT As DataTable
    Dim objSelectedDT As DataTable
    Dim intReadFlag As Integer

    '=========================================
    '   Public Property(副檔案名)
    Public Property SelectFieldVal() As String
        Get
            ' The value is the chosen names joined by commas in display order. Client scripts
            ' rewrite it, and SetSelectData reads it at PreRender, so a value set earlier in the
            ' request decides what LBSelect shows.
            Return TBSelectFiled.Value
        End Get
        Set(ByVal Value As String)
            TBSelectFiled.Value = Value
        End Set
    End Property

    Public Property SelectedDataDT() As DataTable
        Get
            Return objSelectedDT
        End Get
        Set(ByVal Value As DataTable)
            objSelectedDT = Value
        End Set
    End Property

    Public Property UnSelectedDataDT() As DataTable
        Get
            Return objUnSelectedDT
        End Get
        Set(ByVal Value As DataTable)
            objUnSelectedDT = Value
        End Set
    End Property

    Public WriteOnly Property SetLBTitle() As String
        Set(To_SelectTitle As String)
            LBTitle.Text = To_SelectTitle
        End Set
    End Property


    Public Property UCReadFlag() As Integer
        Get
            Return intReadFlag
        End Get
        Set(ByVal Value As Integer)
            intReadFlag = Value
            Dim blnReadLBCtrl As Boolean = False
            Dim blnReadBtnCtrl As Boolean = False
            ' 1 disables only the four buttons that move options between the lists, 2 enables all
            ' eight, and any other value, including the default 0, disables all eight.
            If intReadFlag = 1 Then
                blnReadLBCtrl = True    '   控制項選項統一為不可改寫
                blnReadBtnCtrl = False
            ElseIf intReadFlag = 2 Then
                blnReadLBCtrl = False   '   控制項選項統一為可改寫
                blnReadBtnCtrl = False
            Else
                blnReadLBCtrl = True    '   控制項整體設定為不可改寫
                blnReadBtnCtrl = True
            End If
            '   設定UserControl讀寫模式
            BtnMoveAllLeft.Disabled = blnReadLBCtrl
            BtnMoveLeft.Disabled = blnReadLBCtrl
            BtnMoveRight.Disabled = blnReadLBCtrl
            BtnMoveAllRight.Disabled = blnReadLBCtrl
            BtnMoveTop.Disabled = blnReadBtnCtrl
            BtnMoveDwn.Disabled = blnReadBtnCtrl
            BtnMoveUp.Disabled = blnReadBtnCtrl
            BtnMoveBtn.Disabled = blnReadBtnCtrl
        End Set
    End Property

    '------------------------------------------------
    '   設定排序設定未選擇欄位來源
    '------------------------------------------------
    Public Sub SetUnSelectDataSource(parSource As Object)
        '   設定為DataSource未選擇清單
        If TypeOf parSource Is DataTable Then
            objUnSelectedDT = CType(parSource, DataTable)
        ElseIf TypeOf parSource Is DataView Then
            ' ToTable copies the view's rows into a new table, so the view's filter and sort
            ' become the rows and order bound into LBUnSelect.
            objUnSelectedDT = CType(parSource, DataView).ToTable
        End If
    End Sub

    '------------------------------------------------
    '   取得已選欄位顯示順序
    '------------------------------------------------
    Public Function GetSelectDataSource() As DataTable
        Dim objDT As New DataTable
        Dim objNewRow As DataRow
        Dim strSelectFiledAry() As String
        objDT.Columns.Add("seaFieldName")

        If Trim(TBSelectFiled.Value) <> "" Then     '   若有已選欄位進行建立直
            ' Splits on commas (character 44) and trims each part, so "Name, Age" gives rows
            ' "Name" and "Age" in that order. Two adjacent commas give a row holding an empty
            ' string, and a blank value gives no rows at all.
            strSelectFiledAry = TBSelectFiled.Value.Split(Chr(44))
            With objDT
                For i As Integer = 0 To UBound(strSelectFiledAry)
                    objNewRow = objDT.NewRow
                    objNewRow("seaFieldName") = Trim(strSelectFiledAry(i))
                    objDT.Rows.Add(objNewRow)
                Next
            End With
        End If
        Return objDT
    End Function

    '-----------------------------------------
    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' Scripts are attached only on the first request. Each one updates the hidden field from
        ' getSeleOptVal(LBSelect, true) only when its client-side call returns a number above
        ' zero, so the next postback carries the browser's order.
        If Not IsPostBack Then
            BtnMoveTop.Attributes.Add("onclick", "if(putUpEnd(document.all." & _
                LBSelect.ClientID & ")>0) document.all." & _
                TBSelectFiled.ClientID & ".value=getSeleOptVal(document.all." & _
                LBSelect.ClientID & ",true);")
            BtnMoveDwn.Attributes.Add("onclick", "if(putDn(document.all." & _
                LBSelect.ClientID & ")>0) document.all." & _
                TBSelectFiled.ClientID & ".value=getSeleOptVal(document.all." & _
                LBSelect.ClientID & ",true);")
            BtnMoveUp.Attributes.Add("onclick", "if(putUp(document.all." & _
                LBSelect.ClientID & ")>0) document.all." & _
                TBSelectFiled.ClientID & ".value=getSeleOptVal(document.all." & _
                LBSelect.ClientID & ",true);")
            BtnMoveBtn.Attributes.Add("onclick", "if(putDnEnd(document.all." & _
                LBSelect.ClientID & ")>0) document.all." & _
                TBSelectFiled.ClientID & ".value=getSeleOptVal(document.all." & _
                LBSelect.ClientID & ",true);")
            ' moveOpt takes the source list first and the target list second, and the All buttons
            ' add a third argument of true. AllLeft and Left go from LBUnSelect to LBSelect, while
            ' Right and AllRight go the other way.
            BtnMoveAllLeft.Attributes.Add("onclick", "if(moveOpt(document.all." & _
                LBUnSelect.ClientID & ",document.all." & _
                LBSelect.ClientID & ",true)>0) document.all." & _
                TBSelectFiled.ClientID & ".value=getSeleOptVal(document.all." & _
                LBSelect.ClientID & ",true);")
            BtnMoveLeft.Attributes.Add("onclick", "if(moveOpt(document.all." & _
                LBUnSelect.ClientID & ",document.all." & _
                LBSelect.ClientID & ")>0) document.all." & _
                TBSelectFiled.ClientID & ".value=getSeleOptVal(document.all." & _
                LBSelect.ClientID & ",true);")
            BtnMoveRight.Attributes.Add("onclick", "if(moveOpt(document.all." & _
                LBSelect.ClientID & ",document.all." & _
                LBUnSelect.ClientID & ")>0) document.all." & _
                TBSelectFiled.ClientID & ".value=getSeleOptVal(document.all." & _
                LBSelect.ClientID & ",true);")
            BtnMoveAllRight.Attributes.Add("onclick", "if(moveOpt(document.all." & _
                LBSelect.ClientID & ",document.all." & _
                LBUnSelect.ClientID & ",true)>0) document.all." & _
                TBSelectFiled.ClientID & ".value=getSeleOptVal(document.all." & _
                LBSelect.ClientID & ",true);")
        End If
    End Sub

    Private Sub Page_PreRender(sender As Object, e As System.EventArgs) Handles Me.PreRender
        '   設定未選欄位資料
        With LBUnSelect
            ' The source table must have a seaFieldName column, which supplies both the text and
            ' the value of each item.
            .DataSource = objUnSelectedDT
            .DataTextField = "seaFieldName"
            .DataValueField = "seaFieldName"
            ' Binding has to come before SetSelectData, because that method looks for the chosen
            ' names among these items.
            .DataBind()
        End With

        '   設定已選欄位資料
        SetSelectData()
    End Sub
    '------------------------------------------------
    '   設定已選欄位資料
    '------------------------------------------------
    Private Sub SetSelectData()
        Dim strSelectedFieldVal As String
        Dim strSelectFiledAry() As String
        Dim objNewOpt As ListItem
        strSelectedFieldVal = TBSelectFiled.Value
        strSelectFiledAry = strSelectedFieldVal.Split(Chr(44))

        '   清除LBSelect裡的已選欄位
        For i As Integer = LBSelect.Items.Count - 1 To 0 Step -1
            ' Walks backwards so RemoveAt never shifts an index still to be visited. Every chosen
            ' item returns to LBUnSelect before the chosen list is rebuilt.
            LBUnSelect.Items.Add(LBSelect.Items(i))
            LBSelect.Items.RemoveAt(i)
        Next

        '   設定LBSelect已選欄位
        For i As Integer = 0 To UBound(strSelectFiledAry)
            ' Names are taken in hidden-field order and trimmed, and names with no matching item
            ' are skipped. A repeated name is also skipped, because its item has already left
            ' LBUnSelect. Example: items A, B, C with value "C, A" leave LBSelect as C, A and
            ' LBUnSelect as B.
            objNewOpt = LBUnSelect.Items.FindByValue(Trim(strSelectFiledAry(i)))
            If Not objNewOpt Is Nothing Then
                LBSelect.Items.Add(objNewOpt)
                LBUnSelect.Items.Remove(objNewOpt)
            End If
        Next
    End Sub
End Class
