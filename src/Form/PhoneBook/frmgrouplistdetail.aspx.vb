Option Explicit On
Imports MySql.Data.MySqlClient
Imports System.Data
Imports System.Data.OleDb
Imports System.IO
Imports System.Data.Common
Imports System.Xml
Imports System.Math

Partial Class Form_frmgrouplistdetail
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Group name read from the "name" query string on the first load only; an empty value means a
    ''' new group is being created, otherwise the existing group is loaded. On postbacks this field
    ''' stays empty because it is not kept across requests.
    ''' </summary>
    Dim strName As String = ""
    ''' <summary>
    ''' Shared helper that holds the single connection used by every query on this page; methods
    ''' open it when it is closed, and the button handlers close it in their Finally blocks.
    ''' </summary>
    Dim Common As New cCommon

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Try
            ' An empty session ID is treated as not logged in, so the user is sent to the login
            ' page before any page setup runs.
            If (Session("ID") = "") Then
                Response.Redirect("~/login.aspx")
            End If


            ' First-time setup happens only on the initial GET; each postback instead merges in
            ' any contacts left in temp files by the popup pages and refreshes the count.
            If Page.IsPostBack = False Then

                Dim vbAuthorise As Boolean = False


                ' Edit rights decide whether an existing group is shown editable or read-only in
                ' previousGroupForm.
                vbAuthorise = Common.CheckAuthority(Session("ID"), "SMS_PHONEBOOK_EDIT")
                strName = Request.QueryString("name").Trim

                ' Blank name puts the page into "Save" (insert) mode; any other name loads that
                ' group in "Update" mode or read-only mode, depending on rights.
                If strName = "" Then
                    addNewGroupForm()
                    txtGroupName.Focus()
                    countContactList()
                Else
                    previousGroupForm(vbAuthorise)
                    txtNumber.Focus()
                    countContactList()
                End If

                ' The country list is rebound after the mode setup, and AutoSelectDtl then
                ' pre-selects the default country so a number can be added without picking one
                ' first.
                PopulateDdl()
                AutoSelectDtl()
            Else
                ' Contacts picked in the popup windows come back only through per-user XML files,
                ' so they are read here on each postback.
                getFrPopUp()
                countContactList()
            End If

        Catch ex As Exception
            lblErrMsg.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' The button caption set here is what btnAdd_Click and checkGroupNameNoExist later test to
    ''' choose between inserting and updating.
    ''' </summary>
    Private Sub addNewGroupForm()
        txtGroupName.Enabled = True
        btnDelete.Visible = False
        btnAdd.Text = "Save"
    End Sub

    ''' <summary>
    ''' With rights, the group name is locked because it is the key used by every query, and the
    ''' save button becomes "Update". Without rights, every control that adds, removes or saves
    ''' contacts is hidden, so the page only displays the group.
    ''' </summary>
    Private Sub previousGroupForm(ByVal vbAuthorise As Boolean)
        If vbAuthorise = True Then
            txtGroupName.Enabled = False
            btnDelete.Visible = True

            btnNew.Visible = False
            btnAdd.Text = "Update"
        Else
            txtGroupName.Enabled = True
            btnAdd.Visible = False
            btnDelete.Visible = False

            btnNew.Visible = False
            btnAddList.Visible = False
            btnRemove.Visible = False
            btnEHR.Visible = False
            btnTPWBBS.Visible = False
            btnImport.Visible = False
            lblNetworkPick.Visible = False

            lblNetwork.Visible = False
            ddlNetwork.Visible = False
            lblNumber.Visible = False
            txtNumber.Visible = False
            lblExample.Visible = False
        End If

        ' Runs in both branches, so read-only users still see the group's current contacts.
        populatePreData(strName)
    End Sub

    ''' <summary>
    ''' Fills the list box from the database, with the contact number as text and the recipient ID
    ''' as value. A group name with no header row makes the subquery yield NULL, so the list ends up
    ''' empty.
    ''' </summary>
    Private Sub populatePreData(ByVal vstrGroupName As String)
        Dim lvobjResultAdapter As New DataTable
        Dim lvobjQueryCriteria As New Hashtable

        Dim strSQLCommand As String = ""

        txtGroupName.Text = vstrGroupName

        ' The inner query takes the first matching header row only, so the details of a single
        ' group are returned even if group names repeat.
        strSQLCommand = "SELECT recipientid,contactno FROM tpsms.contactdetails c where groupid= " & _
                " (SELECT groupid FROM tpsms.contactheader c where groupname=?groupname limit 1) "

        lvobjQueryCriteria.Add("?groupname", vstrGroupName)
        Common.execReader(strSQLCommand, lvobjQueryCriteria, lvobjResultAdapter)
        lvobjQueryCriteria.Clear()

        lstContactList.DataSource = lvobjResultAdapter
        lstContactList.DataTextField = "contactno"
        lstContactList.DataValueField = "recipientid"
        lstContactList.DataBind()

       
    End Sub

    ''' <summary>
    ''' Rebinds the country code drop-down: the value is the code, and the text is "country (code)",
    ''' sorted by country and skipping rows flagged as deleted. It opens the shared connection if
    ''' needed and closes it afterwards.
    ''' </summary>
    Private Sub PopulateDdl()

        Dim tmpDdlTable As New DataTable

        If Common.Conn.State = ConnectionState.Closed Then
            Common.Conn.Open()
        End If

        tmpDdlTable = Common.FILLDATADROPDOWNLIST("SELECT code,concat(country,' (',code,')') as descs " & _
                                        "FROM cmzcountrycode where delflag=0 order by country", Common.Conn)
        ddlNetwork.DataSource = tmpDdlTable
        ddlNetwork.DataTextField = "descs"
        ddlNetwork.DataValueField = "code"
        ddlNetwork.DataBind()
        ' The rows are cleared only after DataBind has copied them into the drop-down items.
        tmpDdlTable.Clear()

        Common.Conn.Close()
    End Sub

    ''' <summary>
    ''' Selects every country whose display text contains "Malaysia" and copies its code into
    ''' lblNetworkPick, which btnAddList_Click uses as the number prefix. If several items match,
    ''' the last one's code is the one left in the label.
    ''' </summary>
    Private Sub AutoSelectDtl()
        Dim i As Integer
        Dim tmpStr As String

        For i = 0 To ddlNetwork.Items.Count - 1
            tmpStr = ddlNetwork.Items(i).Text
            If tmpStr.Contains("Malaysia") Then
                lblNetworkPick.Text = ddlNetwork.Items(i).Value
                ddlNetwork.Items(i).Selected = True

            End If

        Next

    End Sub
    ''' <summary>
    ''' Resets the page to an empty new-group state. The drop-down is cleared and rebuilt so the
    ''' default country selection is applied again. The caption of btnAdd is not changed here.
    ''' </summary>
    Private Sub ClearContents()
        txtNumber.Text = ""

        lstContactList.Items.Clear()
        ddlNetwork.Items.Clear()

        ClearErrMsg()
        PopulateDdl()

        AutoSelectDtl()
        txtGroupName.Text = ""
        lblCountList.Text = "Total Contact: 0"
    End Sub
    ''' <summary>
    ''' Clears both message labels and turns the field captions back to black so that messages from
    ''' an earlier action do not linger.
    ''' </summary>
    Private Sub ClearErrMsg()
        lblErrMsg.Text = ""
        lblSuccessMsg.Text = ""
        lblNetwork.ForeColor = Drawing.Color.Black
        lblGroupName.ForeColor = Drawing.Color.Black
        lblContactList.ForeColor = Drawing.Color.Black

    End Sub
    Protected Sub btnNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNew.Click

        ClearContents()
        txtGroupName.Focus()
    End Sub

    ''' <summary>
    ''' Deletes a group inside one transaction. Its details are removed first, because the detail
    ''' delete finds the group ID through the header's group name; if the header went first, that
    ''' lookup would find nothing.
    ''' </summary>
    Protected Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim vstrGroupName As String = ""
        ClearErrMsg()

        If Common.Conn.State = ConnectionState.Closed Then
            Common.Conn.Open()
        End If

        vstrGroupName = txtGroupName.Text.Trim()
        Dim objDeleteTran As MySqlTransaction

        objDeleteTran = Common.Conn.BeginTransaction

        Try
            DeleteQueryDetail(vstrGroupName)
            DeleteQueryHeader(vstrGroupName)
            objDeleteTran.Commit()
            lstContactList.Items.Clear()
            txtGroupName.Text = ""
            ' Success is reported only after Commit; any exception from either delete rolls both
            ' back, and its message is shown.
            lblSuccessMsg.Text = "Group: " & vstrGroupName & " had been successfully deleted!"
        Catch ex As Exception
            objDeleteTran.Rollback()
            lblErrMsg.Text = ex.Message
        Finally

            Common.Conn.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Removes the header row by group name. Zero affected rows is treated as failure so that the
    ''' surrounding transaction rolls back.
    ''' </summary>
    Private Sub DeleteQueryHeader(ByVal vstrGroupName As String)

        Dim mstrSQLCmd As String = ""
        Dim objQueryCriteria As New Hashtable
        Dim intReturnVal As Integer = 0

        If Common.Conn.State = ConnectionState.Closed Then
            Common.Conn.Open()
        End If
        Try

            mstrSQLCmd = " delete FROM tpsms.contactheader where groupname=?groupname "

            objQueryCriteria.Add("?groupname", vstrGroupName)

            intReturnVal = Common.execNonQuery(mstrSQLCmd, objQueryCriteria)
            objQueryCriteria.Clear()
            If intReturnVal = 0 Then
                Throw New Exception("This group " & vstrGroupName & " delete failed.Please contact MIS Administrator!")
            End If

        Catch ex As Exception

            Throw ex

        End Try


    End Sub
    ''' <summary>
    ''' Removes all detail rows of the group. Because zero affected rows throws, deleting a group
    ''' that has no contacts fails and is rolled back.
    ''' </summary>
    Private Sub DeleteQueryDetail(ByVal vstrGroupName As String)
        Dim mstrSQLCmd As String = ""
        Dim objQueryCriteria As New Hashtable
        Dim intReturnVal As Integer = 0

        If Common.Conn.State = ConnectionState.Closed Then
            Common.Conn.Open()
        End If

        Try

            mstrSQLCmd = " delete FROM tpsms.contactdetails  where groupid  " & _
                         "=(SELECT groupid FROM tpsms.contactheader  where groupname=?groupname limit 1)"

            objQueryCriteria.Add("?groupname", vstrGroupName)

            intReturnVal = Common.execNonQuery(mstrSQLCmd, objQueryCriteria)
            objQueryCriteria.Clear()
            If intReturnVal = 0 Then
                Throw New Exception("This group " & vstrGroupName & " delete failed.Please contact MIS Administrator!")
            End If

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Adds a header row holding only the group name; the group ID it gets is read back afterwards
    ''' by InsertQueryDetail using that name.
    ''' </summary>
    Private Sub InsertQueryHeader(ByVal vstrGroupName As String)

        Dim mstrSQLCmd As String = ""
        Dim objQueryCriteria As New Hashtable
        Dim intReturnVal As Integer = 0

        If Common.Conn.State = ConnectionState.Closed Then
            Common.Conn.Open()
        End If

        Try

            mstrSQLCmd = "insert into tpsms.contactheader (groupname)" & _
                         "values (?groupname) "

            objQueryCriteria.Add("?groupname", vstrGroupName)

            intReturnVal = Common.execNonQuery(mstrSQLCmd, objQueryCriteria)
            objQueryCriteria.Clear()
            If intReturnVal = 0 Then
                Throw New Exception("Data insertion failed.Please contact MIS Administrator!")
            End If
        Catch ex As Exception
            Throw ex
        End Try


    End Sub

    ''' <summary>
    ''' Writes one detail row per list box item under the group ID looked up by name. It must run
    ''' after InsertQueryHeader, or the lookup finds no row and throws "Can't find the group ID".
    ''' </summary>
    Private Sub InsertQueryDetail(ByVal vstrGroupName As String)
        Dim mstrSQLCmd As String = ""
        Dim objQueryCriteria As New Hashtable
        Dim intReturnVal As Integer = 0
        Dim strRecpientNo As String
        Dim mstrGroupIDSQLCmd As String = ""
        Dim objSQLResultAdapter As New DataTable
        Dim vintNumSQL As Integer = 0
        Dim iLoop As Integer

        If Common.Conn.State = ConnectionState.Closed Then
            Common.Conn.Open()
        End If

        Try
            mstrGroupIDSQLCmd = "SELECT groupid FROM tpsms.contactheader c where  groupname=?groupname limit 1"
            objQueryCriteria.Add("?groupname", vstrGroupName)
            Common.execReader(mstrGroupIDSQLCmd, objQueryCriteria, objSQLResultAdapter)
            objQueryCriteria.Clear()

            If objSQLResultAdapter.Rows.Count > 0 Then
                For iLoop = 0 To lstContactList.Items.Count - 1

                    ' Items typed in by hand have an empty value and get a new recipient ID. For
                    ' example, a running number of 42 formatted with "SMS0000000" becomes
                    ' "SMS0000042", since the letters are copied literally and the zeros pad the
                    ' number to seven digits. Items loaded from the database or from the popup
                    ' files keep their existing ID.
                    If lstContactList.Items(iLoop).Value = "" Then
                        vintNumSQL = Common.getRunNum()
                        strRecpientNo = Format(vintNumSQL, "SMS0000000")
                    Else
                        strRecpientNo = lstContactList.Items(iLoop).Value
                    End If

                    mstrSQLCmd = "insert into tpsms.contactdetails (groupid,recipientid,contactno) " & _
                                " values (?groupid,?recipientid,?contactno) "
                    objQueryCriteria.Add("?groupid", objSQLResultAdapter.Rows(0).Item("groupid"))
                    objQueryCriteria.Add("?recipientid", strRecpientNo)
                    objQueryCriteria.Add("?contactno", lstContactList.Items(iLoop).Text)
                    intReturnVal = Common.execNonQuery(mstrSQLCmd, objQueryCriteria)
                    ' The hashtable is reused for every row, so it must be cleared before the next
                    ' item adds the same keys again, or Add would throw on a duplicate key.
                    objQueryCriteria.Clear()

                    If intReturnVal = 0 Then
                        Throw New Exception("Data insertion failed.Please contact MIS Administrator!")
                    End If

                Next
            Else
                Throw New Exception("Can't find the group ID.Please contact MIS Administrator!")
                
            End If
            
        Catch ex As Exception
            Throw ex
        End Try


    End Sub

    ''' <summary>
    ''' Replaces the group's contacts instead of merging them. It deletes every existing detail row
    ''' for the group ID and then reinserts the whole list box, with the same ID handling as
    ''' InsertQueryDetail.
    ''' </summary>
    Private Sub UpdateQueryDetail(ByVal vstrGroupName As String)
        Dim mstrSQLCmd As String = ""
        Dim objQueryCriteria As New Hashtable
        Dim intReturnVal As Integer = 0
        Dim strRecpientNo As String
        Dim mstrGroupIDSQLCmd As String = ""
        Dim objSQLResultAdapter As New DataTable
        Dim vintNumSQL As Integer = 0
        Dim iLoop As Integer

        If Common.Conn.State = ConnectionState.Closed Then
            Common.Conn.Open()
        End If

        Try
            mstrGroupIDSQLCmd = "SELECT groupid FROM tpsms.contactheader c where  groupname=?groupname limit 1"
            objQueryCriteria.Add("?groupname", vstrGroupName)
            Common.execReader(mstrGroupIDSQLCmd, objQueryCriteria, objSQLResultAdapter)
            objQueryCriteria.Clear()

            If objSQLResultAdapter.Rows.Count > 0 Then
                ' deletePreRecord throws when no rows were deleted, so updating a group that
                ' currently has no detail rows fails here and the caller rolls back.
                deletePreRecord(objSQLResultAdapter.Rows(0).Item("groupid"))
                For iLoop = 0 To lstContactList.Items.Count - 1

                If lstContactList.Items(iLoop).Value = "" Then
                        vintNumSQL = Common.getRunNum()
                        strRecpientNo = Format(vintNumSQL, "SMS0000000")
                    Else
                        strRecpientNo = lstContactList.Items(iLoop).Value
                    End If

                    mstrSQLCmd = "insert into tpsms.contactdetails (groupid,recipientid,contactno) " & _
                                " values (?groupid,?recipientid,?contactno) "
                    objQueryCriteria.Add("?groupid", objSQLResultAdapter.Rows(0).Item("groupid"))
                    objQueryCriteria.Add("?recipientid", strRecpientNo)
                    objQueryCriteria.Add("?contactno", lstContactList.Items(iLoop).Text)
                    intReturnVal = Common.execNonQuery(mstrSQLCmd, objQueryCriteria)
                    objQueryCriteria.Clear()

                    If intReturnVal = 0 Then
                        Throw New Exception("Data update failed.Please contact MIS Administrator!")
                    End If

                Next
            Else
                Throw New Exception("Can't find the group ID.Please contact MIS Administrator!")
            End If

        Catch ex As Exception
            Throw ex
        End Try


    End Sub

    ''' <summary>
    ''' Deletes every detail row for one group ID and treats zero affected rows as an error.
    ''' </summary>
    Private Sub deletePreRecord(ByVal vstrGroupId As String)

        Dim mstrSQLCmd As String = ""
        Dim objQueryCriteria As New Hashtable
        Dim intReturnVal As Integer = 0


        mstrSQLCmd = "delete from tpsms.contactdetails " & _
                    " where groupid=?groupid "

        objQueryCriteria.Add("?groupid", vstrGroupId)
        intReturnVal = Common.execNonQuery(mstrSQLCmd, objQueryCriteria)
        objQueryCriteria.Clear()

        If intReturnVal = 0 Then
            Throw New Exception("Data delete failed.Please contact MIS Administrator!")
        End If

    End Sub
    ''' <summary>
    ''' Returns True when the group has no detail row with the given recipient ID, and False when
    ''' one already exists.
    ''' </summary>
    Private Function checkNewNo(ByVal vstrGroupID As String, ByVal vstrRicipientID As String) As Boolean
        Dim mstrSQLCmd As String = ""
        Dim objQueryCriteria As New Hashtable
        Dim objSQLResultAdapter As New DataTable

        mstrSQLCmd = "SELECT groupid FROM tpsms.contactdetails where groupid=?groupid " & _
                      " and recipientid=?recipientid limit 1"

        objQueryCriteria.Add("?groupid", vstrGroupID)
        objQueryCriteria.Add("?recipientid", vstrRicipientID)
        Common.execReader(mstrSQLCmd, objQueryCriteria, objSQLResultAdapter)
        objQueryCriteria.Clear()

        If objSQLResultAdapter.Rows.Count > 0 Then
            Return False
        Else
            Return True
        End If


    End Function

    ''' <summary>
    ''' Validates the input, rejects a name that is already in use when in Save mode, then runs the
    ''' insert or the update in one transaction on the shared connection. On success the list is
    ''' reloaded from the database, so new items show their generated recipient IDs.
    ''' </summary>
    Protected Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim vstrGroupName As String = ""

        ClearErrMsg()

        If checkValidData() = False Then Return

        vstrGroupName = txtGroupName.Text.Trim

        ' Only relevant in Save mode; in Update mode the name is locked and is meant to match an
        ' existing group.
        If checkGroupNameNoExist(vstrGroupName) = False Then Return

        If Common.Conn.State = ConnectionState.Closed Then
            Common.Conn.Open()
        End If

        Dim objAddTran As MySqlTransaction


        objAddTran = Common.Conn.BeginTransaction
        Try
            ' The mode is chosen from the button caption, which addNewGroupForm sets to "Save" and
            ' previousGroupForm sets to "Update".
            If btnAdd.Text = "Save" Then
                InsertQueryHeader(vstrGroupName)
                InsertQueryDetail(vstrGroupName)
                populatePreData(vstrGroupName)
                lblSuccessMsg.Text = "Group: " & vstrGroupName & " had been successfully saved!"
                btnNew.Focus()
            Else
                UpdateQueryDetail(vstrGroupName)
                populatePreData(vstrGroupName)
                lblSuccessMsg.Text = "Group: " & vstrGroupName & " had been successfully updated!"
                btnNew.Focus()
            End If
            objAddTran.Commit()
            countContactList()
        Catch ex As Exception
            ' Any exception from the helpers undoes every insert or delete made so far in this
            ' save, and its message is shown instead of the success text.
            objAddTran.Rollback()
            lblErrMsg.Text = ex.Message
        Finally
            Common.Conn.Close()
        End Try

    End Sub

    ''' <summary>
    ''' A group needs a non-blank name and at least one contact; the first failing check sets the
    ''' error text and stops the save.
    ''' </summary>
    Private Function checkValidData() As Boolean

        If txtGroupName.Text.Trim = "" Then
            lblErrMsg.Text = "Please key in group name first!"
            Return False
        End If

        If lstContactList.Items.Count <= 0 Then
            lblErrMsg.Text = "Please add contact list first!"
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' In Save mode, returns False and shows an error when a header with this name already exists.
    ''' In any other mode it always returns True.
    ''' </summary>
    Private Function checkGroupNameNoExist(ByVal vstrGroupName As String) As Boolean
        If btnAdd.Text = "Save" Then
            Dim lvobjResultAdapter As New DataTable
            Dim lvobjQueryCriteria As New Hashtable

            Dim strSQLCommand As String = ""

            txtGroupName.Text = vstrGroupName

            strSQLCommand = "SELECT groupid FROM tpsms.contactheader where groupname=?groupname limit 1"

            lvobjQueryCriteria.Add("?groupname", vstrGroupName)
            Common.execReader(strSQLCommand, lvobjQueryCriteria, lvobjResultAdapter)
            lvobjQueryCriteria.Clear()

            If lvobjResultAdapter.Rows.Count > 0 Then
                lblErrMsg.Text = "This group name already exist!"
                txtGroupName.Text = vstrGroupName
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Builds the full number by prefixing the typed digits with the chosen country code. For
    ''' example, code "65" and input "91234567" give "6591234567". The number is appended with an
    ''' empty value, so a recipient ID is generated for it when the group is saved.
    ''' </summary>
    Protected Sub btnAddList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddList.Click
        Try
            Dim strMobNo As String
            Dim strMobilNet As String
            Dim strMobileNumP2 As String

            ClearErrMsg()

            strMobilNet = lblNetworkPick.Text
            strMobileNumP2 = txtNumber.Text
            Validation(strMobilNet, strMobileNumP2)
            strMobNo = strMobilNet & strMobileNumP2

            If checkIfFoundForAdd(strMobNo) = False Then
                Dim newLstItem As New ListItem
                newLstItem.Text = strMobNo
                newLstItem.Value = ""

                lstContactList.Items.Insert(lstContactList.Items.Count, newLstItem)
            Else
                ' Duplicates are matched on the full text, so the same digits typed under a
                ' different country code count as a new entry.
                Throw New Exception(strMobNo & " has been added.")
            End If

            
            countContactList()
        Catch ex As Exception
            lblErrMsg.Text = ex.Message
        Finally
            ' The number box is cleared whether or not the add succeeded.
            txtNumber.Text = ""
        End Try

        
    End Sub

    ''' <summary>
    ''' Throws with a message meant for the user when the country code or the number is empty; the
    ''' caller shows it in lblErrMsg.
    ''' </summary>
    Private Sub Validation(ByVal vstrMobilNet As String, ByVal vstrMobileNumP2 As String)

        Try
            If vstrMobilNet = "" Then
                Throw New Exception("Please choose the country code.")
            End If

            If vstrMobileNumP2 = "" Then
                Throw New Exception("Please key in the phone number.")
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when any list item's text equals the given full number exactly, with case and
    ''' spacing as they are.
    ''' </summary>
    Private Function checkIfFoundForAdd(ByVal vstrMobileNumP2 As String) As Boolean
        Dim intListNum As Integer
        Try
            For intListNum = 0 To lstContactList.Items.Count - 1

                If vstrMobileNumP2 = lstContactList.Items(intListNum).Text Then
                    Return True
                End If

            Next intListNum

            Return False
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    Protected Sub btnRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        ClearErrMsg()

        ' Removes the selected items one at a time until none is selected, which handles a
        ' multi-selection because SelectedItem always returns the first selected item still left.
        Do Until lstContactList.SelectedItem Is Nothing
            lstContactList.Items.Remove(lstContactList.SelectedItem)
        Loop

        countContactList()
    End Sub

    Protected Sub ddlNetwork_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The "-" entry clears the picked code, so a later add is rejected by Validation with
        ' "Please choose the country code."
        If ddlNetwork.SelectedValue = "-" Then
            lblNetworkPick.Text = ""
        Else
            lblNetworkPick.Text = ddlNetwork.SelectedValue
        End If

    End Sub

    ''' <summary>
    ''' Opens the contact picker in a new window through a startup script. What the user picks
    ''' returns through a temp XML file that the next postback reads in getFrPopUp.
    ''' </summary>
    Protected Sub btnEHR_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEHR.Click
        Dim strScript As String = ""
        Dim strNewPath As String = ""

        strNewPath = "frmSelContacteHR.aspx"

        strScript = "<script language='javascript'> window.open( '" & strNewPath & "','_blank', 'menubar=0,toolbar=0, scrollbars=1, resizable=1,width=900, height=520,left=80,top=120');</script>"
        ' All three popup buttons register under the same key, "PopupScript", so only one such
        ' script is emitted per response.
        Me.Page.ClientScript.RegisterStartupScript(Me.GetType(), "PopupScript", strScript)
    End Sub

    Protected Sub btnTPWBBS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTPWBBS.Click
        Dim strScript As String = ""
        Dim strNewPath As String = ""

        strNewPath = "frmSelContactCust.aspx"

        strScript = "<script language='javascript'> window.open( '" & strNewPath & "','_blank', 'menubar=0,toolbar=0, scrollbars=1, resizable=1,width=1020, height=705');</script>"
        Me.Page.ClientScript.RegisterStartupScript(Me.GetType(), "PopupScript", strScript)
    End Sub

    Protected Sub btnImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnImport.Click
        Dim strScript As String = ""
        Dim strNewPath As String = ""

        strNewPath = "frmImport.aspx"

        strScript = "<script language='javascript'> window.open( '" & strNewPath & "','_blank', 'menubar=0,toolbar=0, scrollbars=1, " & _
            "resizable=0,width=600, height=540,left=290,top=135');</script>"
        Me.Page.ClientScript.RegisterStartupScript(Me.GetType(), "PopupScript", strScript)
    End Sub

    ''' <summary>
    ''' Leaves the page without saving; unsaved list changes are discarded.
    ''' </summary>
    Protected Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Response.Redirect("~/Form/PhoneBook/frmGroupList.aspx")
    End Sub

    ''' <summary>
    ''' Each reader consumes its own per-user file and deletes it, so contacts from a popup are
    ''' merged only once, even though this runs on every postback.
    ''' </summary>
    Private Sub getFrPopUp()

        getCustNoFrmXML()
        geteHRNoFrmXML()
        getNoFrmExcel()
    End Sub

    ''' <summary>
    ''' Merges contacts from the session's customer-contact XML file into the list box. A ContactNo
    ''' may hold several numbers joined by "/". For example, "6012/6034" adds two items, and both
    ''' take the row's RecipientId as their value. Numbers already in the list by text are skipped.
    ''' </summary>
    Private Sub getCustNoFrmXML()

        Dim ds As New DataSet
        Dim arrSeparator As String() = New String(0) {}
        Dim blnCheckExist As Boolean = False
        Dim outerLoop, innerLoop1, innerLoop2 As Integer

        Dim strContactNo As String
        Dim vstrNo() As String
        Dim vstrFilePath As String = ""

        Dim itmListBox As ListItem

        arrSeparator(0) = "/"

        Try

            vstrFilePath = "C:\WINDOWS\Temp\" & Session("ID") & "-CustContact.xml"
            If File.Exists(vstrFilePath) Then
                Dim xmlSettings As New XmlReaderSettings
                ' DTDs are refused and no external resolver is used, so the file is parsed only as
                ' plain XML data.
                xmlSettings.DtdProcessing = DtdProcessing.Prohibit
                xmlSettings.XmlResolver = Nothing
                Using xmlFileReader As XmlReader = XmlReader.Create(vstrFilePath, xmlSettings)
                    ds.ReadXml(xmlFileReader)
                End Using

                For outerLoop = 0 To ds.Tables(0).Rows.Count - 1

                    strContactNo = ds.Tables(0).Rows(outerLoop).Item("ContactNo")
                    vstrNo = strContactNo.Split(arrSeparator, StringSplitOptions.RemoveEmptyEntries)

                    For innerLoop1 = 0 To vstrNo.Length - 1
                        blnCheckExist = False
                        For innerLoop2 = 0 To lstContactList.Items.Count - 1

                            If lstContactList.Items(innerLoop2).Text = vstrNo(innerLoop1) Then
                                blnCheckExist = True
                            End If
                        Next innerLoop2

                        If blnCheckExist = False Then

                            itmListBox = New ListItem
                            itmListBox.Text = vstrNo(innerLoop1)
                            itmListBox.Value = ds.Tables(0).Rows(outerLoop).Item("RecipientId")
                            lstContactList.Items.Insert(lstContactList.Items.Count, itmListBox)

                        End If
                    Next innerLoop1

                Next outerLoop

                ' The file is deleted only after every row has been merged; if an exception occurs
                ' first, the file stays and is read again on the next postback.
                File.Delete(vstrFilePath)

            End If

        Catch ex As Exception
            lblErrMsg.Text = ex.Message
        End Try


    End Sub

    ''' <summary>
    ''' Works the same way as getCustNoFrmXML but reads the session's eHR contact file. Each number
    ''' from a "/"-separated ContactNo is added unless the list already has that text.
    ''' </summary>
    Private Sub geteHRNoFrmXML()

        Dim ds As New DataSet
        Dim arrSeparator As String() = New String(0) {}
        Dim blnCheckExist As Boolean = False
        Dim outerLoop, innerLoop1, innerLoop2 As Integer

        Dim strContactNo As String
        Dim vstrNo() As String
        Dim vstrFilePath As String = ""

        Dim itmListBox As ListItem

        arrSeparator(0) = "/"

        Try

            ' The file name is tied to the session ID, so each user only picks up the selections
            ' made in their own popup.
            vstrFilePath = "C:\WINDOWS\Temp\" & Session("ID") & "-eHRContact.xml"
            If File.Exists(vstrFilePath) Then
                Dim xmlSettings As New XmlReaderSettings
                xmlSettings.DtdProcessing = DtdProcessing.Prohibit
                xmlSettings.XmlResolver = Nothing
                Using xmlFileReader As XmlReader = XmlReader.Create(vstrFilePath, xmlSettings)
                    ds.ReadXml(xmlFileReader)
                End Using

                For outerLoop = 0 To ds.Tables(0).Rows.Count - 1

                    strContactNo = ds.Tables(0).Rows(outerLoop).Item("ContactNo")
                    vstrNo = strContactNo.Split(arrSeparator, StringSplitOptions.RemoveEmptyEntries)

                    For innerLoop1 = 0 To vstrNo.Length - 1
                        blnCheckExist = False
                        For innerLoop2 = 0 To lstContactList.Items.Count - 1

                            If lstContactList.Items(innerLoop2).Text = vstrNo(innerLoop1) Then
                                blnCheckExist = True
                            End If
                        Next innerLoop2

                        If blnCheckExist = False Then

                            itmListBox = New ListItem
                            itmListBox.Text = vstrNo(innerLoop1)
                            itmListBox.Value = ds.Tables(0).Rows(outerLoop).Item("RecipientId")
                            lstContactList.Items.Insert(lstContactList.Items.Count, itmListBox)

                        End If
                    Next innerLoop1

                Next outerLoop

                File.Delete(vstrFilePath)

            End If

        Catch ex As Exception
            lblErrMsg.Text = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' Works the same way as the other two readers but for the imported file. It expects the same
    ''' ContactNo and RecipientId columns in the first table of the data set.
    ''' </summary>
    Private Sub getNoFrmExcel()

        Dim ds As New DataSet
        Dim arrSeparator As String() = New String(0) {}
        Dim blnCheckExist As Boolean = False
        Dim outerLoop, innerLoop1, innerLoop2 As Integer

        Dim strContactNo As String
        Dim vstrNo() As String
        Dim vstrFilePath As String = ""

        Dim itmListBox As ListItem

        arrSeparator(0) = "/"

        Try

            ' The "-ExeclContact.xml" spelling is part of the file name and must match exactly the
            ' name the file is written under.
            vstrFilePath = "C:\WINDOWS\Temp\" & Session("ID") & "-ExeclContact.xml"
            If File.Exists(vstrFilePath) Then
                Dim xmlSettings As New XmlReaderSettings
                xmlSettings.DtdProcessing = DtdProcessing.Prohibit
                xmlSettings.XmlResolver = Nothing
                Using xmlFileReader As XmlReader = XmlReader.Create(vstrFilePath, xmlSettings)
                    ds.ReadXml(xmlFileReader)
                End Using

                For outerLoop = 0 To ds.Tables(0).Rows.Count - 1

                    strContactNo = ds.Tables(0).Rows(outerLoop).Item("ContactNo")
                    vstrNo = strContactNo.Split(arrSeparator, StringSplitOptions.RemoveEmptyEntries)

                    For innerLoop1 = 0 To vstrNo.Length - 1
                        blnCheckExist = False
                        For innerLoop2 = 0 To lstContactList.Items.Count - 1

                            If lstContactList.Items(innerLoop2).Text = vstrNo(innerLoop1) Then
                                blnCheckExist = True
                            End If
                        Next innerLoop2

                        If blnCheckExist = False Then

                            itmListBox = New ListItem
                            itmListBox.Text = vstrNo(innerLoop1)
                            itmListBox.Value = ds.Tables(0).Rows(outerLoop).Item("RecipientId")
                            lstContactList.Items.Insert(lstContactList.Items.Count, itmListBox)

                        End If
                    Next innerLoop1

                Next outerLoop

                File.Delete(vstrFilePath)

            End If

        Catch ex As Exception
            lblErrMsg.Text = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' Called after every change to the list so that the label always shows the current number of
    ''' items.
    ''' </summary>
    Private Sub countContactList()
        lblCountList.Text = "Total Contact: " & lstContactList.Items.Count.ToString

    End Sub

End Class
