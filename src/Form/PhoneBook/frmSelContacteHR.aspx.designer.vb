Option Strict On
Option Explicit On


Partial Public Class Form_frmSelContacteHR

    '''<summary>
    '''gvContact control.
    '''</summary>
    Protected WithEvents gvContact As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''btnAdd control.
    '''</summary>
    Protected WithEvents btnAdd As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''lblErrMsg control.
    '''</summary>
    Protected WithEvents lblErrMsg As Global.System.Web.UI.WebControls.Label
End Class
