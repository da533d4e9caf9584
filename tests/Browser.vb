Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions

' Reaches the running site as a browser does: keeps its cookies, follows redirects and posts a
' page's form back with its fields, as they stand, and the button that is clicked.
Public Class Browser

    Public Shared ReadOnly Site As New Uri(If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:8080/"))
    Private Client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer}) With {.Timeout = TimeSpan.FromMinutes(5)}
    Public Html As String = ""
    Public Address As Uri

    Public Shared Function SignedIn(ByVal userID As String) As Browser
        Dim b As New Browser
        b.Open("login.aspx")
        b.Click("btnLogin", "txtUserID", userID)
        Return b
    End Function

    ' Another window of the same browser, sharing its cookies.
    Public Function OpenWindow(ByVal path As String) As Browser
        Dim w As New Browser With {.Client = Client}
        w.Open(path)
        Return w
    End Function

    Public Sub Open(ByVal path As String)
        Take(Client.GetAsync(New Uri(Site, path)).Result)
    End Sub

    ' Posts the form back with the given field values (short control IDs and values, in pairs);
    ' a button "" posts back with no button, as the windows do to their opener.
    Public Sub Click(ByVal button As String, ParamArray fieldValues() As String)
        Post(FormFields(button, fieldValues), Nothing)
    End Sub

    Public Sub Upload(ByVal button As String, ByVal fileField As String, ByVal file As String)
        Dim content As New MultipartFormDataContent
        For Each field In FormFields(button, {})
            content.Add(New StringContent(field.Value), field.Key)
        Next
        content.Add(New ByteArrayContent(IO.File.ReadAllBytes(file)), FullName(fileField), IO.Path.GetFileName(file))
        Post(Nothing, content)
    End Sub

    ' The full name of the check box in the table row that shows the text.
    Public Function CheckBoxInRow(ByVal rowText As String) As String
        Return Regex.Match(Html, "<tr>((?!</tr>).)*name=""([^""]*)""((?!</tr>).)*>" & Regex.Escape(rowText) & "<", RegexOptions.Singleline).Groups(2).Value
    End Function

    Private Function FormFields(ByVal button As String, ByVal fieldValues() As String) As Dictionary(Of String, String)
        Dim fields As New Dictionary(Of String, String)
        For Each tag As Match In Regex.Matches(Html, "<input [^>]*>")
            Dim type As String = Attr(tag.Value, "type"), name As String = Attr(tag.Value, "name")
            If name <> "" AndAlso (type = "hidden" OrElse type = "text" OrElse (type = "checkbox" AndAlso tag.Value.Contains("checked"))) Then fields(name) = Attr(tag.Value, "value")
        Next
        For Each sel As Match In Regex.Matches(Html, "<select [^>]*name=""([^""]+)""[^>]*>(.*?)</select>", RegexOptions.Singleline)
            Dim chosen As Match = Regex.Match(sel.Groups(2).Value, "<option selected=""selected"" value=""([^""]*)""")
            If chosen.Success Then fields(sel.Groups(1).Value) = WebUtility.HtmlDecode(chosen.Groups(1).Value)
        Next
        For i As Integer = 0 To fieldValues.Length - 1 Step 2
            fields(FullName(fieldValues(i))) = fieldValues(i + 1)
        Next
        If button.StartsWith("__doPostBack:") Then
            fields("__EVENTTARGET") = FullName(button.Substring(13))
        ElseIf button <> "" Then
            fields(FullName(button)) = "x"
        End If
        Return fields
    End Function

    Private Sub Post(ByVal fields As Dictionary(Of String, String), ByVal content As HttpContent)
        Dim action As String = WebUtility.HtmlDecode(Regex.Match(Html, "<form [^>]*action=""([^""]*)""").Groups(1).Value)
        Take(Client.PostAsync(New Uri(Address, action), If(content, New FormUrlEncodedContent(fields))).Result)
    End Sub

    ' The text of a control: a label's text, a text box's value.
    Public Function Text(ByVal id As String) As String
        Dim tag As Match = Regex.Match(Html, "<(span|input)[^>]* id=""[^""]*" & id & """[^>]*>([^<]*)")
        If Not tag.Success Then Return Nothing
        Return WebUtility.HtmlDecode(If(tag.Groups(1).Value = "input", Attr(tag.Value, "value"), tag.Groups(2).Value))
    End Function

    ' The options of a list, as value and text.
    Public Function Items(ByVal id As String) As List(Of KeyValuePair(Of String, String))
        Dim sel As String = Regex.Match(Html, "<select [^>]*id=""[^""]*" & id & """[^>]*>(.*?)</select>", RegexOptions.Singleline).Groups(1).Value
        Return Regex.Matches(sel, "<option[^>]* value=""([^""]*)"">([^<]*)</option>").Cast(Of Match).Select(
            Function(m) New KeyValuePair(Of String, String)(WebUtility.HtmlDecode(m.Groups(1).Value), WebUtility.HtmlDecode(m.Groups(2).Value))).ToList()
    End Function

    Private Function FullName(ByVal id As String) As String
        Dim m As Match = Regex.Match(Html, "name=""((?:[^""]*\$)?" & Regex.Escape(id) & ")""")
        Return If(m.Success, WebUtility.HtmlDecode(m.Groups(1).Value), id)
    End Function

    Private Sub Take(ByVal response As HttpResponseMessage)
        Html = response.Content.ReadAsStringAsync().Result
        Address = response.RequestMessage.RequestUri
        If Not response.IsSuccessStatusCode Then Throw New Exception(CInt(response.StatusCode) & " at " & Address.ToString & ": " & Html)
    End Sub

    Private Shared Function Attr(ByVal tag As String, ByVal name As String) As String
        Return WebUtility.HtmlDecode(Regex.Match(tag, " " & name & "=""([^""]*)""").Groups(1).Value)
    End Function

End Class
