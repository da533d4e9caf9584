Imports System.Net
Imports System.Text.RegularExpressions
Imports Xunit

Public Class GroupListTests

    <Fact>
    Public Sub CancelLandsOnTheListWhereASavedGroupLinksToItsPage()
        ' The & checks that the name is HTML-encoded in the link text and in the link address.
        Dim name As String = "List & " & Guid.NewGuid.ToString("N").Substring(0, 10)
        Dim b As Browser = Browser.SignedIn("admin")
        ' Sign-in lands on the group list.
        Assert.EndsWith("/Form/PhoneBook/frmGroupList.aspx", b.Address.AbsolutePath)
        b.Open("Form/PhoneBook/frmgrouplistdetail.aspx?name=")
        b.Click("btnAddList", "txtNumber", "5151")
        b.Click("btnAdd", "txtGroupName", name)
        b.Click("btnCancel")

        Assert.EndsWith("/Form/PhoneBook/frmGroupList.aspx", b.Address.AbsolutePath)
        ' The new-group link carries an empty name.
        Assert.Contains("href=""frmgrouplistdetail.aspx?name=""", b.Html)
        Dim link As Match = Regex.Match(b.Html, "<a [^>]*href=""([^""]*)"">" & Regex.Escape(WebUtility.HtmlEncode(name)) & "</a>")
        Assert.True(link.Success)
        ' The href is relative to the PhoneBook folder and is HTML-decoded before use, so &amp;
        ' turns back into &.
        b.Open("Form/PhoneBook/" & WebUtility.HtmlDecode(link.Groups(1).Value))
        Assert.Equal(name, b.Text("txtGroupName"))
        Assert.Equal({"605151"}, b.Items("lstContactList").Select(Function(i) i.Value).ToArray())
    End Sub

End Class
