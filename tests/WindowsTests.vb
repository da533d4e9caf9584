Imports Xunit

' Import, eHR and BBS: the windows that bring numbers into the group page's list.
Public Class WindowsTests

    Private Const Page As String = "Form/PhoneBook/frmgrouplistdetail.aspx?name="

    ' The windows hand their numbers on in files named by the user ID: one user a test keeps them apart.
    Private Shared Function SignedIn() As Browser
        Return Browser.SignedIn("user" & Guid.NewGuid.ToString("N").Substring(0, 10))
    End Function

    Private Shared Function Listed(ByVal b As Browser) As String()
        ' Joins recipient id and number, so a typed number with no id shows as ":60…".
        Return b.Items("lstContactList").Select(Function(i) i.Key & ":" & i.Value).ToArray()
    End Function

    ' Saves the group page's list as a new group, then opens that group.
    Private Shared Sub SaveAndOpen(ByVal b As Browser)
        Dim name As String = "Window " & Guid.NewGuid.ToString("N").Substring(0, 10)
        b.Click("btnAdd", "txtGroupName", name)
        Assert.Equal("", b.Text("lblErrMsg"))
        b.Open(Page & Uri.EscapeDataString(name))
    End Sub

    <Fact>
    Public Sub ChosenStaffJoinTheListOnceAndKeepTheirStaffId()
        Dim b As Browser = SignedIn()
        b.Open(Page)
        b.Click("btnAddList", "txtNumber", "123456702")
        Dim w As Browser = b.OpenWindow("Form/PhoneBook/frmSelContacteHR.aspx")
        ' Ticks the check box in the row that shows E0002; "on" is what a browser posts for a
        ' checked box.
        w.Click("btnAdd", w.CheckBoxInRow("E0002"), "on")
        Assert.Contains("window.opener.__doPostBack", w.Html)
        ' A postback with no button, as the window's script makes the opener send, is when the
        ' group page takes in the window's numbers.
        b.Click("")
        Assert.Equal({":60123456702", "E0002:60198765402"}, Listed(b))
        ' A further postback leaves the count at 2, so the staff member is not added twice.
        b.Click("")
        Assert.Equal("Total Contact: 2", b.Text("lblCountList"))

        SaveAndOpen(b)
        ' The staff id stays as the recipient id through the save.
        Assert.Equal("E0002:60198765402", Listed(b)(1))
    End Sub

    <Fact>
    Public Sub ChosenCustomersJoinTheListAndKeepTheirCustomerId()
        Dim b As Browser = SignedIn()
        b.Open(Page)
        Dim w As Browser = b.OpenWindow("Form/PhoneBook/frmSelContactCust.aspx")
        w.Click("btnAdd", w.CheckBoxInRow("C0002"), "on")
        ' The window has posted back and closed, so the opener's postback takes the customer's
        ' numbers.
        b.Click("")
        SaveAndOpen(b)
        ' After saving, both expected numbers carry C0002 as their recipient id.
        Assert.Equal({"C0002:60412345678", "C0002:60167778888"}, Listed(b))
    End Sub

    <Fact>
    Public Sub ImportedNumbersJoinTheListAndSaveGivesThemNewIds()
        Dim b As Browser = SignedIn()
        b.Open(Page)
        b.Click("btnAddList", "txtNumber", "123456702")
        Dim w As Browser = b.OpenWindow("Form/PhoneBook/frmImport.aspx")
        ' The workbook is read from the test output folder, and the upload posts the form's fields
        ' with the file.
        w.Upload("btnImport", "fuExcel", IO.Path.Combine(AppContext.BaseDirectory, "contacts.xlsx"))
        Assert.Equal("", w.Text("lblErrMsg"))
        b.Click("")
        ' Imported numbers get the 60 prefix and no id, and they follow the typed one.
        Assert.Equal({":60123456702", ":60111222333", ":60122233344"}, Listed(b))

        SaveAndOpen(b)
        ' Save gives every entry, typed or imported, a new SMS id.
        Assert.All(b.Items("lstContactList"), Sub(i) Assert.Matches("^SMS\d{7}$", i.Key))
    End Sub

End Class
