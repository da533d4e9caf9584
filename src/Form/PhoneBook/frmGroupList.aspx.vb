Imports System.Data

Partial Class Form_frmGroupList
    Inherits System.Web.UI.Page

    Dim Common As New cCommon

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim lvobjResultAdapter As New DataTable

        Try
            ' A missing session ID counts as not signed in, because Nothing compares equal to ""
            ' here. The page then goes to login before any query runs.
            If (Session("ID") = "") Then
                Response.Redirect("~/login.aspx")
            End If

            ' Runs on every request, postbacks included, so the repeater always shows the stored
            ' group names in alphabetical order.
            Common.execReader("SELECT groupname FROM tpsms.contactheader order by groupname", New Hashtable, lvobjResultAdapter)
            rptGroupList.DataSource = lvobjResultAdapter
            rptGroupList.DataBind()
        Catch ex As Exception
            lblErrMsg.Text = ex.Message
        End Try
    End Sub

End Class
