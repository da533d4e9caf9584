Imports Xunit

Public Class GroupPageTests

    <Fact>
    Public Sub AVisitorNotSignedInIsSentToSignIn()
        Dim b As New Browser
        ' Without the session that sign-in sets, the request ends at login.aspx.
        b.Open("Form/PhoneBook/frmgrouplistdetail.aspx?name=")
        Assert.EndsWith("/login.aspx", b.Address.AbsolutePath)
    End Sub

    <Fact>
    Public Sub ANewGroupFormShowsTheCountriesWithMalaysiaChosen()
        Dim b As Browser = Browser.SignedIn("admin")
        b.Open("Form/PhoneBook/frmgrouplistdetail.aspx?name=")
        ' Malaysia (60) is listed and preselected, and the label shows 60 before any pick; a new
        ' form starts with no contacts and no error.
        Assert.Contains(New KeyValuePair(Of String, String)("60", "Malaysia (60)"), b.Items("ddlNetwork"))
        Assert.Contains("<option selected=""selected"" value=""60"">Malaysia (60)</option>", b.Html)
        Assert.Equal("60", b.Text("lblNetworkPick"))
        Assert.Equal("Total Contact: 0", b.Text("lblCountList"))
        Assert.Equal("", b.Text("lblErrMsg"))
    End Sub

End Class
