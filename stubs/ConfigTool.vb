' Stand-in for ConfigTool of the maker's MyCoreTools library, which can't be had here.
Namespace MyCoreTools

    Public Class ConfigTool

        ''' <summary>
        ''' The appSettings value of Web.config, Nothing when the key is missing.
        ''' </summary>
        Public Shared Function GetAppSettingVal(ByVal parName As String) As String
            Return ConfigurationManager.AppSettings(parName)
        End Function

    End Class

End Namespace
