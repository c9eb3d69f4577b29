Option Strict On
Option Explicit On


Partial Public Class FrmPrintMenu

    '''<summary>
    '''form1 控制項。
    '''</summary>
    '''<remarks>
    '''自動產生的欄位。
    '''修改欄位宣告位置，將宣告從設計工具檔案
    '''移到程式碼後置檔案。
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    '''<summary>
    '''LBCsmBatchNo 控制項。
    '''</summary>
    '''<remarks>
    '''自動產生的欄位。
    '''修改欄位宣告位置，將宣告從設計工具檔案
    '''移到程式碼後置檔案。
    '''</remarks>
    Protected WithEvents LBCsmBatchNo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''RBRptList 控制項。
    '''</summary>
    '''<remarks>
    '''自動產生的欄位。
    '''修改欄位宣告位置，將宣告從設計工具檔案
    '''移到程式碼後置檔案。
    '''</remarks>
    Protected WithEvents RBRptList As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''LBMsg 控制項。
    '''</summary>
    '''<remarks>
    '''自動產生的欄位。
    '''修改欄位宣告位置，將宣告從設計工具檔案
    '''移到程式碼後置檔案。
    '''</remarks>
    Protected WithEvents LBMsg As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''BtnPrint 控制項。
    '''</summary>
    '''<remarks>
    '''自動產生的欄位。
    '''修改欄位宣告位置，將宣告從設計工具檔案
    '''移到程式碼後置檔案。
    '''</remarks>
    Protected WithEvents BtnPrint As Global.System.Web.UI.WebControls.Button
End Class
