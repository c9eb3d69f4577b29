''' <summary>
''' The running site (bash run.sh start), reached through HTTP. A postback carries the page's own
''' form fields and view state, changed by the fields that the test gives.
''' </summary>
Public Module Site

    Public ReadOnly BaseUrl As String = If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:8090/UI.ActPayeeRpt.Web/")

    Public Class Reply
        Public Path As String
        Public Html As String
        ''' <summary>The attachment's file name, or Nothing when no file was sent.</summary>
        Public FileName As String
    End Class

    Public Function Open(ByVal parPath As String) As Reply
        Return Send(parPath, Nothing)
    End Function

    ''' <summary>
    ''' Posts the page's form back; parFields are name, value, name, value, ...
    ''' </summary>
    Public Function PostBack(ByVal parPage As Reply, ByVal ParamArray parFields() As String) As Reply
        Dim dicField As New Dictionary(Of String, String)
        For Each objInput As Match In Regex.Matches(parPage.Html, "<input ([^>]*)>")
            Dim strAttrs As String = objInput.Groups(1).Value
            Dim strType As String = Attr(strAttrs, "type")
            If strType = "submit" OrElse strType = "button" OrElse (strType = "radio" AndAlso Not strAttrs.Contains("checked")) Then
                Continue For
            End If
            dicField(Attr(strAttrs, "name")) = If(Attr(strAttrs, "value"), "")
        Next
        For Each objSelect As Match In Regex.Matches(parPage.Html, "<select name=""([^""]+)""[^>]*>(.*?)</select>", RegexOptions.Singleline)
            Dim objChosen As Match = Regex.Match(objSelect.Groups(2).Value, "<option selected=""selected"" value=""([^""]*)""")
            If objChosen.Success Then
                dicField(objSelect.Groups(1).Value) = WebUtility.HtmlDecode(objChosen.Groups(1).Value)
            End If
        Next
        For i As Integer = 0 To parFields.Length - 1 Step 2
            dicField(parFields(i)) = parFields(i + 1)
        Next
        Return Send(parPage.Path, String.Join("&", dicField.Select(Function(f) Uri.EscapeDataString(f.Key) & "=" & Uri.EscapeDataString(f.Value))))
    End Function

    Private Function Send(ByVal parPath As String, ByVal parBody As String) As Reply
        Dim objRequest As HttpWebRequest = WebRequest.Create(BaseUrl & parPath)
        If parBody IsNot Nothing Then
            Dim bytBody() As Byte = Encoding.UTF8.GetBytes(parBody)
            objRequest.Method = "POST"
            objRequest.ContentType = "application/x-www-form-urlencoded"
            Using objStream As Stream = objRequest.GetRequestStream()
                objStream.Write(bytBody, 0, bytBody.Length)
            End Using
        End If
        Using objResponse As WebResponse = objRequest.GetResponse(), objReader As New StreamReader(objResponse.GetResponseStream(), Encoding.UTF8)
            Dim strDisposition As String = objResponse.Headers("Content-Disposition")
            Return New Reply With {.Path = parPath, .Html = objReader.ReadToEnd(),
                                   .FileName = If(strDisposition Is Nothing, Nothing, Regex.Match(strDisposition, "filename=(.*)").Groups(1).Value)}
        End Using
    End Function

    Public Function Attr(ByVal parAttrs As String, ByVal parName As String) As String
        Dim objMatch As Match = Regex.Match(parAttrs, "\b" & parName & "=""([^""]*)""")
        Return If(objMatch.Success, WebUtility.HtmlDecode(objMatch.Groups(1).Value), Nothing)
    End Function

    ''' <summary>The opening tag of the element with that id.</summary>
    Public Function Tag(ByVal parHtml As String, ByVal parId As String) As String
        Return Regex.Match(parHtml, "<[^>]*\bid=""" & parId & """[^>]*>").Value
    End Function

    ''' <summary>The option values of a list, comma-joined; the chosen ones alone with parChosen.</summary>
    Public Function Options(ByVal parHtml As String, ByVal parId As String, Optional ByVal parChosen As Boolean = False) As String
        Dim strList As String = Regex.Match(parHtml, "<select [^>]*\bid=""" & parId & """[^>]*>(.*?)</select>", RegexOptions.Singleline).Groups(1).Value
        Return String.Join(",", From objOpt As Match In Regex.Matches(strList, "<option ([^>]*)>")
                                Where Not parChosen OrElse objOpt.Value.Contains("selected")
                                Select Attr(objOpt.Groups(1).Value, "value"))
    End Function

    ''' <summary>
    ''' The rows of the first table (of the table with that id), each as its cells' texts joined
    ''' by "|". A grid's pager row is left out.
    ''' </summary>
    Public Function Rows(ByVal parHtml As String, Optional ByVal parId As String = "") As List(Of String)
        Dim strTable As String = Regex.Match(parHtml, "<table[^>]*" & parId & "[^>]*>(.*?)</table>", RegexOptions.Singleline).Groups(1).Value
        Return (From objRow As Match In Regex.Matches(strTable, "<tr[^>]*>(.*?)</tr>", RegexOptions.Singleline)
                Where Not objRow.Value.Contains("<table")
                Select String.Join("|", From objCell As Match In Regex.Matches(objRow.Groups(1).Value, "<t[hd][^>]*>(.*?)</t[hd]>", RegexOptions.Singleline)
                                        Select WebUtility.HtmlDecode(Regex.Replace(objCell.Groups(1).Value, "<[^>]+>", "")).Trim())).ToList()
    End Function

End Module
