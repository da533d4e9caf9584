Imports System.Data
Imports ExcelDataReader

Partial Class Form_frmImport
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Without a sign-in the window goes to login; with one, nothing else is prepared until the
        ' upload is clicked.
        If (Session("ID") = "") Then
            Response.Redirect("~/login.aspx")
        End If
    End Sub

    ' Writes each number of the workbook's first sheet, first column, for the group page to read
    ' on its next postback, posts it back and closes.
    Protected Sub btnImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnImport.Click
        Dim ds As New DataSet
        Dim dtContact As DataTable = ds.Tables.Add("Contact")
        Dim strContactNo As String

        Try
            ' The exception lands in the Catch below, so the message shows and the window stays
            ' open, since the close script is never registered.
            If fuExcel.HasFile = False Then
                Throw New Exception("Please choose the Excel file.")
            End If

            dtContact.Columns.Add("ContactNo")
            ' The columns match those written by the customer and staff windows; imported numbers
            ' have no recipient id, so the second value is left empty.
            dtContact.Columns.Add("RecipientId")
            Using xlsReader As IExcelDataReader = ExcelReaderFactory.CreateReader(fuExcel.FileContent)
                ' Read walks every row of the first sheet only, with no header row skipped, so a
                ' heading in column A would be taken as a number.
                Do While xlsReader.Read()
                    strContactNo = Convert.ToString(xlsReader.GetValue(0)).Trim
                    ' Empty cells give "" through Convert.ToString and are skipped after Trim. For
                    ' example, a cell of "  " adds no row.
                    If strContactNo <> "" Then
                        dtContact.Rows.Add(strContactNo, "")
                    End If
                Loop
            End Using

            ' With no numbers, no file is written, yet the opener is still posted back and the
            ' window still closes.
            If dtContact.Rows.Count > 0 Then
                ds.WriteXml("C:\WINDOWS\Temp\" & Session("ID") & "-ExeclContact.xml")
            End If
            Me.Page.ClientScript.RegisterStartupScript(Me.GetType(), "CloseScript",
                "<script language='javascript'> window.opener.__doPostBack('', ''); window.close();</script>")
        Catch ex As Exception
            lblErrMsg.Text = ex.Message
        End Try
    End Sub

End Class
