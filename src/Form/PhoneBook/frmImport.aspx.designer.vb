Option Strict On
Option Explicit On


Partial Public Class Form_frmImport

    '''<summary>
    '''fuExcel control.
    '''</summary>
    Protected WithEvents fuExcel As Global.System.Web.UI.WebControls.FileUpload

    '''<summary>
    '''btnImport control.
    '''</summary>
    Protected WithEvents btnImport As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''lblErrMsg control.
    '''</summary>
    Protected WithEvents lblErrMsg As Global.System.Web.UI.WebControls.Label
End Class
