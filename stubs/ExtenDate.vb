' Stand-in for ExtenDate of the maker's MyExtensionsTools library, which can't be had here.
Namespace MyExtensionsTools

    Public Module ExtenDate

        ''' <summary>
        ''' Turns a Republic of China date as a user types it (113/03/15 or 1130315) into the western
        ''' date text that the date columns hold (2024/03/15). Blank text, or text that isn't a date,
        ''' gives "".
        ''' </summary>
        Public Function ToMyWesternDate(ByVal parText As String) As String
            Dim strText As String = Trim(parText & "")
            Dim strParts() As String
            If Regex.IsMatch(strText, "^\d{6,7}$") Then
                strParts = {strText.Substring(0, strText.Length - 4), strText.Substring(strText.Length - 4, 2), strText.Substring(strText.Length - 2)}
            Else
                strParts = strText.Split("/"c)
            End If
            Dim intYear, intMonth, intDay As Integer
            If strParts.Length <> 3 OrElse Not Integer.TryParse(strParts(0), intYear) OrElse intYear < 1 _
               OrElse Not Integer.TryParse(strParts(1), intMonth) OrElse Not Integer.TryParse(strParts(2), intDay) Then
                Return ""
            End If
            Try
                Return New Date(intYear + 1911, intMonth, intDay).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture)
            Catch ex As ArgumentOutOfRangeException
                Return ""
            End Try
        End Function

    End Module

End Namespace
