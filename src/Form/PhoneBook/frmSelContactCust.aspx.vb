Imports System.Data

Partial Class Form_frmSelContactCust
    Inherits System.Web.UI.Page

    Dim Common As New cCommon

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim lvobjResultAdapter As New DataTable

        Try
            If (Session("ID") = "") Then
                Response.Redirect("~/login.aspx")
            End If

            ' Binds only on the first request. On the Add postback the grid comes back from view
            ' state with its check boxes and DataKeys, which btnAdd_Click reads.
            If Page.IsPostBack = False Then
                ' custid is handed on as the recipient id and contactno as the number; ordering by
                ' name sets the order in which rows are written.
                Common.execReader("SELECT custid,custname,contactno FROM bbs.customer order by custname", New Hashtable, lvobjResultAdapter)
                gvContact.DataSource = lvobjResultAdapter
                gvContact.DataBind()
            End If
        Catch ex As Exception
            lblErrMsg.Text = ex.Message
        End Try
    End Sub

    ' Writes the checked customers for the group page to read on its next postback, posts it back and closes.
    Protected Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim ds As New DataSet
        Dim dtContact As DataTable = ds.Tables.Add("Contact")

        Try
            dtContact.Columns.Add("ContactNo")
            dtContact.Columns.Add("RecipientId")
            ' Rows are visited in grid order, so the file lists the checked customers in the name
            ' order shown.
            For Each gvRow As GridViewRow In gvContact.Rows
                If CType(gvRow.FindControl("chkSelect"), CheckBox).Checked Then
                    ' Both values come from DataKeys, so the grid's key names must include
                    ' contactno and custid. ContactNo goes first and RecipientId second, matching
                    ' the column order above.
                    dtContact.Rows.Add(gvContact.DataKeys(gvRow.RowIndex).Item("contactno"), gvContact.DataKeys(gvRow.RowIndex).Item("custid"))
                End If
            Next

            ' If nothing is checked, no file is written, yet the opener still posts back and this
            ' window closes.
            If dtContact.Rows.Count > 0 Then
                ds.WriteXml("C:\WINDOWS\Temp\" & Session("ID") & "-CustContact.xml")
            End If
            Me.Page.ClientScript.RegisterStartupScript(Me.GetType(), "CloseScript",
                "<script language='javascript'> window.opener.__doPostBack('', ''); window.close();</script>")
        Catch ex As Exception
            lblErrMsg.Text = ex.Message
        End Try
    End Sub

End Class
