Imports System.Text.RegularExpressions
Imports Xunit

' The jobs of the group page, through the running site.
Public Class GroupJobsTests

    Private Const Page As String = "Form/PhoneBook/frmgrouplistdetail.aspx?name="

    Private Shared Function NewGroupName() As String
        ' The first 10 hex characters of a new GUID keep each test's group name from clashing with
        ' groups already saved.
        Return "Group " & Guid.NewGuid.ToString("N").Substring(0, 10)
    End Function

    ' The numbers in the contact list, as shown.
    Private Shared Function Numbers(ByVal b As Browser) As String()
        ' Each option's text is the number and its value, the Key, is the recipient id, so this
        ' reads the texts.
        Return b.Items("lstContactList").Select(Function(i) i.Value).ToArray()
    End Function

    ' Opens a new group form, adds the numbers (after the country code 60) and saves it as the given name.
    Private Shared Function SavedGroup(ByVal name As String, ParamArray numbers() As String) As Browser
        Dim b As Browser = Browser.SignedIn("admin")
        b.Open(Page)
        For Each number As String In numbers
            ' Each click posts one number with the form as it stands, so the list grows by one per
            ' click.
            b.Click("btnAddList", "txtNumber", number)
        Next
        b.Click("btnAdd", "txtGroupName", name)
        Return b
    End Function

    <Fact>
    Public Sub APickedCountryPrefixesTheNumbersAddedAndRemoveTakesOneOut()
        Dim b As Browser = Browser.SignedIn("admin")
        b.Open(Page)
        ' Posting ddlNetwork as the event target stands in for the list's own postback on change;
        ' the label then shows the picked code.
        b.Click("__doPostBack:ddlNetwork", "ddlNetwork", "65")
        Assert.Equal("65", b.Text("lblNetworkPick"))
        b.Click("btnAddList", "txtNumber", "1234567")
        b.Click("btnAddList", "txtNumber", "7654321")
        ' The picked code is put before each number, so 65 and 1234567 give 651234567, and the
        ' number box is emptied after each add.
        Assert.Equal({"651234567", "657654321"}, Numbers(b))
        Assert.Equal("Total Contact: 2", b.Text("lblCountList"))
        Assert.Equal("", b.Text("txtNumber"))

        ' An empty value selects no item, yet the first entry goes, taking the count from 2 to 1.
        b.Click("btnRemove", "lstContactList", "")
        Assert.Equal({"657654321"}, Numbers(b))
        Assert.Equal("Total Contact: 1", b.Text("lblCountList"))
    End Sub

    <Fact>
    Public Sub AddListRefusesNoCountryNoNumberAndTheSameNumberTwice()
        Dim b As Browser = Browser.SignedIn("admin")
        b.Open(Page)
        b.Click("btnAddList", "txtNumber", "")
        Assert.Equal("Please key in the phone number.", b.Text("lblErrMsg"))
        b.Click("btnAddList", "txtNumber", "111")
        ' The repeat of 111 is refused with a message naming the prefixed number 60111, and the
        ' count stays at 1.
        b.Click("btnAddList", "txtNumber", "111")
        Assert.Equal("60111 has been added.", b.Text("lblErrMsg"))
        Assert.Equal("Total Contact: 1", b.Text("lblCountList"))
        ' "-" is the no-choice entry, so later adds fail until a country is picked again.
        b.Click("__doPostBack:ddlNetwork", "ddlNetwork", "-")
        b.Click("btnAddList", "txtNumber", "222")
        Assert.Equal("Please choose the country code.", b.Text("lblErrMsg"))
    End Sub

    <Fact>
    Public Sub SaveStoresTheGroupWithNewRecipientIdsAndAnOpenedGroupShowsIt()
        Dim name As String = NewGroupName()
        Dim b As Browser = SavedGroup(name, "1111", "2222")
        Assert.Equal("Group: " & name & " had been successfully saved!", b.Text("lblSuccessMsg"))
        Assert.Equal("", b.Text("lblErrMsg"))

        b.Open(Page & Uri.EscapeDataString(name))
        Dim saved = b.Items("lstContactList")
        Assert.Equal({"601111", "602222"}, saved.Select(Function(i) i.Value).ToArray())
        ' Save gives each number its own recipient id: SMS followed by seven digits.
        Assert.All(saved, Sub(i) Assert.Matches("^SMS\d{7}$", i.Key))
        Assert.NotEqual(saved(0).Key, saved(1).Key)
        ' An opened group's name is fixed: the name box is disabled, Save reads Update, and Delete
        ' is shown in place of New.
        Assert.Contains("disabled", Regex.Match(b.Html, "<input [^>]*txtGroupName[^>]*>").Value)
        Assert.Equal("Update", b.Text("btnAdd"))
        Assert.Equal("Delete", b.Text("btnDelete"))
        Assert.Null(b.Text("btnNew"))
    End Sub

    <Fact>
    Public Sub SaveRefusesNoNameNoNumbersAndANameThatExists()
        Dim name As String = NewGroupName()
        SavedGroup(name, "3333")
        Dim b As Browser = Browser.SignedIn("admin")
        b.Open(Page)
        ' The empty list is checked before the name, so a taken name first fails with the
        ' no-contacts message.
        b.Click("btnAdd", "txtGroupName", name)
        Assert.Equal("Please add contact list first!", b.Text("lblErrMsg"))
        b.Click("btnAddList", "txtNumber", "4444")
        ' A name of only spaces counts as none.
        b.Click("btnAdd", "txtGroupName", " ")
        Assert.Equal("Please key in group name first!", b.Text("lblErrMsg"))
        ' With a list and a name given, the clash with the existing group is the refusal left.
        b.Click("btnAdd", "txtGroupName", name)
        Assert.Equal("This group name already exist!", b.Text("lblErrMsg"))
    End Sub

    <Fact>
    Public Sub AUserWithoutTheRightSeesAGroupReadOnly()
        Dim name As String = NewGroupName()
        SavedGroup(name, "5555")
        ' guest signs in without the right that admin uses. The group still shows its number and
        ' name, while the editing controls are not rendered at all.
        Dim b As Browser = Browser.SignedIn("guest")
        b.Open(Page & Uri.EscapeDataString(name))
        Assert.Equal({"605555"}, Numbers(b))
        Assert.Equal(name, b.Text("txtGroupName"))
        For Each hidden As String In {"btnAdd", "btnDelete", "btnNew", "btnAddList", "btnRemove", "txtNumber", "ddlNetwork", "btnEHR"}
            ' Full field names end in "$" plus the ID and a quote, so no match means no such field
            ' on the page.
            Assert.DoesNotContain("$" & hidden & """", b.Html)
        Next
    End Sub

    <Fact>
    Public Sub UpdateKeepsTheStoredIdsAndGivesNewNumbersNewOnes()
        Dim name As String = NewGroupName()
        Dim b As Browser = SavedGroup(name, "6666", "7777")
        b.Open(Page & Uri.EscapeDataString(name))
        Dim before = b.Items("lstContactList")
        ' The option value is the recipient id, so this selects and removes 6666 by its stored id.
        b.Click("btnRemove", "lstContactList", before(0).Key)
        b.Click("btnAddList", "txtNumber", "8888")
        b.Click("btnAdd")
        Assert.Equal("Group: " & name & " had been successfully updated!", b.Text("lblSuccessMsg"))

        b.Open(Page & Uri.EscapeDataString(name))
        Dim after = b.Items("lstContactList")
        Assert.Equal({"607777", "608888"}, after.Select(Function(i) i.Value).ToArray())
        ' The kept number 7777 keeps the id it was saved with, while 8888 gets a fresh one not
        ' used before in this group.
        Assert.Equal(before(1).Key, after(0).Key)
        Assert.Matches("^SMS\d{7}$", after(1).Key)
        Assert.DoesNotContain(after(1).Key, before.Select(Function(i) i.Key))
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheGroupAndNewClearsTheForm()
        Dim name As String = NewGroupName()
        Dim b As Browser = SavedGroup(name, "9999")
        b.Open(Page & Uri.EscapeDataString(name))
        b.Click("btnDelete")
        Assert.Equal("Group: " & name & " had been successfully deleted!", b.Text("lblSuccessMsg"))
        b.Open(Page & Uri.EscapeDataString(name))
        ' Opening the deleted name finds no numbers.
        Assert.Empty(b.Items("lstContactList"))

        b.Open(Page)
        b.Click("btnAddList", "txtNumber", "1212")
        ' New discards the unsaved number and name, and puts the count and the country code back
        ' to 0 and 60.
        b.Click("btnNew", "txtGroupName", "Some name")
        Assert.Empty(b.Items("lstContactList"))
        Assert.Equal("", b.Text("txtGroupName"))
        Assert.Equal("Total Contact: 0", b.Text("lblCountList"))
        Assert.Equal("60", b.Text("lblNetworkPick"))
    End Sub
End Class
