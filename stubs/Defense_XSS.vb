' Stand-in for Defense_XSS of the maker's InformationSecurityDefense library, which can't be had here.
Namespace InformationSecurityDefense

    Public Class Defense_XSS

        ''' <summary>
        ''' HTML-encodes the text; Nothing stays Nothing.
        ''' </summary>
        Public Shared Function XSSHtmlEncode(ByVal parText As String, ByVal parOption As Integer) As String
            Return HttpUtility.HtmlEncode(parText)
        End Function

    End Class

End Namespace
