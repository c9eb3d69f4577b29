' Stand-in for the sign-in session of the maker's MySessionTools library, which can't be had here.
' The values that the sign-in would set come from Web.config appSettings of the same names.
Namespace MySessionTools

    Public Class SessionManager

        ''' <summary>Year of the Republic of China.</summary>
        Public Shared ReadOnly Property Default_Year As String = MyCoreTools.ConfigTool.GetAppSettingVal("Default_Year")
        ''' <summary>Month, 1 to 12.</summary>
        Public Shared ReadOnly Property Default_Month As String = MyCoreTools.ConfigTool.GetAppSettingVal("Default_Month")
        Public Shared ReadOnly Property Default_UnitNo As String = MyCoreTools.ConfigTool.GetAppSettingVal("Default_UnitNo")
        Public Shared ReadOnly Property Default_UserName As String = MyCoreTools.ConfigTool.GetAppSettingVal("Default_UserName")

    End Class

End Namespace
