Option Strict On
Option Explicit On


Partial Public Class Form_frmGroupList

    '''<summary>
    '''rptGroupList control.
    '''</summary>
    Protected WithEvents rptGroupList As Global.System.Web.UI.WebControls.Repeater

    '''<summary>
    '''lblErrMsg control.
    '''</summary>
    Protected WithEvents lblErrMsg As Global.System.Web.UI.WebControls.Label
End Class
