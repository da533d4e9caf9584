Imports MySql.Data.MySqlClient
Imports System.Configuration
Imports System.Data

' The site's database helper: every statement runs on Conn, so a transaction begun on Conn covers it.
Public Class cCommon

    ''' <summary>
    ''' Starts closed. The data adapter in execReader opens and closes it only when it is closed,
    ''' and execNonQuery does the same, so a connection the caller opened stays open.
    ''' </summary>
    Public Conn As New MySqlConnection(ConfigurationManager.ConnectionStrings("tpsms").ConnectionString)

    ''' <summary>
    ''' True when some userrights row pairs the user with the right; limit 1 stops at the first
    ''' match, so duplicate rows change nothing.
    ''' </summary>
    Public Function CheckAuthority(ByVal vstrUserID As String, ByVal vstrRight As String) As Boolean
        Dim objQueryCriteria As New Hashtable
        Dim objResult As New DataTable

        objQueryCriteria.Add("?userid", vstrUserID)
        objQueryCriteria.Add("?accessright", vstrRight)
        execReader("SELECT userid FROM tpsms.userrights where userid=?userid and accessright=?accessright limit 1", objQueryCriteria, objResult)

        Return objResult.Rows.Count > 0
    End Function

    ''' <summary>
    ''' Fills the caller's table instead of returning one, adding rows to whatever it already holds.
    ''' </summary>
    Public Sub execReader(ByVal vstrSQL As String, ByVal vobjCriteria As Hashtable, ByVal vobjResult As DataTable)
        Using objAdapter As New MySqlDataAdapter(NewCommand(vstrSQL, vobjCriteria))
            objAdapter.Fill(vobjResult)
        End Using
    End Sub

    Public Function execNonQuery(ByVal vstrSQL As String, ByVal vobjCriteria As Hashtable) As Integer
        Dim blnOpened As Boolean = False

        ' Closes only what it opened here, so a caller that opened Conn first can run several
        ' statements on one open connection.
        If Conn.State = ConnectionState.Closed Then
            Conn.Open()
            blnOpened = True
        End If
        Try
            Return NewCommand(vstrSQL, vobjCriteria).ExecuteNonQuery()
        Finally
            If blnOpened Then Conn.Close()
        End Try
    End Function

    ' The rows of the query, after a first row of "-" that stands for no choice.
    Public Function FILLDATADROPDOWNLIST(ByVal vstrSQL As String, ByVal vobjConn As MySqlConnection) As DataTable
        Dim objResult As New DataTable
        Dim objNone As DataRow

        ' Runs on the connection passed in, not on Conn, and the statement takes no parameters.
        Using objAdapter As New MySqlDataAdapter(vstrSQL, vobjConn)
            objAdapter.Fill(objResult)
        End Using
        objNone = objResult.NewRow()
        For Each objColumn As DataColumn In objResult.Columns
            ' Every column must accept the string "-", so a query whose columns are all text works
            ' as is.
            objNone(objColumn) = "-"
        Next
        ' Insert at 0 puts the placeholder before the query's own order: rows A, B become -, A, B.
        objResult.Rows.InsertAt(objNone, 0)

        Return objResult
    End Function

    ' The next number of the running sequence of recipient ids.
    Public Function getRunNum() As Integer
        Dim objResult As New DataTable

        execReader("SELECT NEXTVAL(tpsms.recipientseq)", New Hashtable, objResult)

        ' The first value of the first row; an empty result would throw here.
        Return CInt(objResult.Rows(0)(0))
    End Function

    Private Function NewCommand(ByVal vstrSQL As String, ByVal vobjCriteria As Hashtable) As MySqlCommand
        Dim objCommand As New MySqlCommand(vstrSQL, Conn)

        ' Each key is used as the parameter name with its ? prefix, for example "?userid". Values
        ' bind by name, so the Hashtable's arbitrary order does not matter.
        For Each objEntry As DictionaryEntry In vobjCriteria
            objCommand.Parameters.AddWithValue(objEntry.Key, objEntry.Value)
        Next

        Return objCommand
    End Function

End Class
