' Stand-in for the maker's MyWebTools library, which can't be had here.
Namespace MyWebTools

    Public Class MyBasePage
        Inherits Page

        Protected objParamBox As New ParamBox

    End Class

    ''' <summary>
    ''' The parameters that the request passes to the page.
    ''' </summary>
    Public Class ParamBox

        Public ReadOnly Property Get_Mode() As String
            Get
                Return HttpContext.Current.Request.QueryString("Mode")
            End Get
        End Property

    End Class

    Public Class GridViewTool

        ''' <summary>
        ''' An empty result still shows its column headers.
        ''' </summary>
        Public Shared Sub EmptyGridShowHeader(ByVal parGrid As GridView)
            If parGrid.Rows.Count = 0 AndAlso TypeOf parGrid.DataSource Is DataTable Then
                parGrid.ShowHeaderWhenEmpty = True
                parGrid.DataBind()
            End If
        End Sub

    End Class

    Public Class DDLTools

        ''' <summary>
        ''' The table's first column gives the values and its second column the texts, under a first
        ''' item that has the given text and an empty value.
        ''' </summary>
        Public Shared Sub BindData(ByVal parList As ListControl, ByVal parTable As DataTable, ByVal parFirstText As String,
                                   ByVal parOption1 As Object, ByVal parOption2 As Boolean, ByVal parOption3 As Boolean)
            parList.Items.Clear()
            parList.Items.Add(New ListItem(parFirstText, ""))
            For Each objRow As DataRow In parTable.Rows
                parList.Items.Add(New ListItem(objRow(1) & "", objRow(0) & ""))
            Next
        End Sub

        ''' <summary>
        ''' The index of the item with that value, or -1.
        ''' </summary>
        Public Shared Function FindIndex(ByVal parItems As ListItemCollection, ByVal parValue As String, ByVal parOption As Boolean) As Integer
            Return parItems.IndexOf(parItems.FindByValue(parValue))
        End Function

    End Class

End Namespace
