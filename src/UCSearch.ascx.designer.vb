Option Strict On
Option Explicit On

Partial Public Class UCOrder

    '''<summary>
    '''LBTitle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LBTitle As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''TBSelectFiled control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TBSelectFiled As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''BtnMoveTop control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents BtnMoveTop As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''BtnMoveDwn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents BtnMoveDwn As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''BtnMoveUp control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents BtnMoveUp As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''BtnMoveBtn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents BtnMoveBtn As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''LBSelect control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LBSelect As Global.System.Web.UI.WebControls.ListBox

    '''<summary>
    '''BtnMoveAllLeft control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents BtnMoveAllLeft As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''BtnMoveLeft control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents BtnMoveLeft As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''BtnMoveRight control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents BtnMoveRight As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''BtnMoveAllRight control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents BtnMoveAllRight As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''LBUnSelect control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LBUnSelect As Global.System.Web.UI.WebControls.ListBox
End Class
