Option Strict On
Option Explicit On


Partial Public Class FrmSeach
    
    '''<summary>
    '''form1 控制項。
    '''</summary>
    '''<remarks>
    '''自動產生的欄位。
    '''修改欄位宣告，請將欄位宣告從設計工具檔案移到程式碼後置檔案。
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
    
    '''<summary>
    '''UCSelect1 控制項。
    '''</summary>
    '''<remarks>
    '''自動產生的欄位。
    '''修改欄位宣告，請將欄位宣告從設計工具檔案移到程式碼後置檔案。
    '''</remarks>
    Protected WithEvents UCSelect1 As Global.UI.ActPayeeRpt.Web.UCSelect
    
    '''<summary>
    '''UCOrder1 控制項。
    '''</summary>
    '''<remarks>
    '''自動產生的欄位。
    '''修改欄位宣告，請將欄位宣告從設計工具檔案移到程式碼後置檔案。
    '''</remarks>
    Protected WithEvents UCOrder1 As Global.UI.ActPayeeRpt.Web.UCOrder
    
    '''<summary>
    '''ctl_acnPayCode 控制項。
    '''</summary>
    '''<remarks>
    '''自動產生的欄位。
    '''修改欄位宣告，請將欄位宣告從設計工具檔案移到程式碼後置檔案。
    '''</remarks>
    Protected WithEvents ctl_acnPayCode As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''ctl_acnEmpName 控制項。
    '''</summary>
    '''<remarks>
    '''自動產生的欄位。
    '''修改欄位宣告，請將欄位宣告從設計工具檔案移到程式碼後置檔案。
    '''</remarks>
    Protected WithEvents ctl_acnEmpName As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''ctl_SMonth 控制項。
    '''</summary>
    '''<remarks>
    '''自動產生的欄位。
    '''修改欄位宣告，請將欄位宣告從設計工具檔案移到程式碼後置檔案。
    '''</remarks>
    Protected WithEvents ctl_SMonth As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''ctl_EMonth 控制項。
    '''</summary>
    '''<remarks>
    '''自動產生的欄位。
    '''修改欄位宣告，請將欄位宣告從設計工具檔案移到程式碼後置檔案。
    '''</remarks>
    Protected WithEvents ctl_EMonth As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''ctl_acdTrlSDate 控制項。
    '''</summary>
    '''<remarks>
    '''自動產生的欄位。
    '''修改欄位宣告，請將欄位宣告從設計工具檔案移到程式碼後置檔案。
    '''</remarks>
    Protected WithEvents ctl_acdTrlSDate As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''ctl_acdTrlEDate 控制項。
    '''</summary>
    '''<remarks>
    '''自動產生的欄位。
    '''修改欄位宣告，請將欄位宣告從設計工具檔案移到程式碼後置檔案。
    '''</remarks>
    Protected WithEvents ctl_acdTrlEDate As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''ctl_AcnSubKind 控制項。
    '''</summary>
    '''<remarks>
    '''自動產生的欄位。
    '''修改欄位宣告，請將欄位宣告從設計工具檔案移到程式碼後置檔案。
    '''</remarks>
    Protected WithEvents ctl_AcnSubKind As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''ctl_AcnDepCode 控制項。
    '''</summary>
    '''<remarks>
    '''自動產生的欄位。
    '''修改欄位宣告，請將欄位宣告從設計工具檔案移到程式碼後置檔案。
    '''</remarks>
    Protected WithEvents ctl_AcnDepCode As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''ctl_acvPlanCode 控制項。
    '''</summary>
    '''<remarks>
    '''自動產生的欄位。
    '''修改欄位宣告，請將欄位宣告從設計工具檔案移到程式碼後置檔案。
    '''</remarks>
    Protected WithEvents ctl_acvPlanCode As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''ctl_acvOutlayCode 控制項。
    '''</summary>
    '''<remarks>
    '''自動產生的欄位。
    '''修改欄位宣告，請將欄位宣告從設計工具檔案移到程式碼後置檔案。
    '''</remarks>
    Protected WithEvents ctl_acvOutlayCode As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''UCGroup1 控制項。
    '''</summary>
    '''<remarks>
    '''自動產生的欄位。
    '''修改欄位宣告，請將欄位宣告從設計工具檔案移到程式碼後置檔案。
    '''</remarks>
    Protected WithEvents UCGroup1 As Global.UI.ActPayeeRpt.Web.UCGroup
    
    '''<summary>
    '''btnList 控制項。
    '''</summary>
    '''<remarks>
    '''自動產生的欄位。
    '''修改欄位宣告，請將欄位宣告從設計工具檔案移到程式碼後置檔案。
    '''</remarks>
    Protected WithEvents btnList As Global.System.Web.UI.WebControls.Button
    
    '''<summary>
    '''btnExport 控制項。
    '''</summary>
    '''<remarks>
    '''自動產生的欄位。
    '''修改欄位宣告，請將欄位宣告從設計工具檔案移到程式碼後置檔案。
    '''</remarks>
    Protected WithEvents btnExport As Global.System.Web.UI.WebControls.Button
    
    '''<summary>
    '''GridView1 控制項。
    '''</summary>
    '''<remarks>
    '''自動產生的欄位。
    '''修改欄位宣告，請將欄位宣告從設計工具檔案移到程式碼後置檔案。
    '''</remarks>
    Protected WithEvents GridView1 As Global.System.Web.UI.WebControls.GridView
    
    '''<summary>
    '''lab_Msg 控制項。
    '''</summary>
    '''<remarks>
    '''自動產生的欄位。
    '''修改欄位宣告，請將欄位宣告從設計工具檔案移到程式碼後置檔案。
    '''</remarks>
    Protected WithEvents lab_Msg As Global.System.Web.UI.WebControls.Label
End Class
