' Stand-in for the AjaxControlToolkit package, which no registry here serves: just the
' FilteredTextBoxExtender members that the pages set. It filters for real, in the browser:
' the target text box keeps only digits (Numbers) and the ValidChars (Custom).
Imports System.Web
Imports System.Web.UI

<Flags()>
Public Enum FilterTypes
    Custom = 1
    Numbers = 2
End Enum

Public Class FilteredTextBoxExtender
    Inherits Control

    Public Property TargetControlID As String
    Public Property FilterType As FilterTypes
    Public Property ValidChars As String = ""

    Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
        Dim allowed As String = ""
        If (FilterType And FilterTypes.Numbers) = FilterTypes.Numbers Then allowed = "0123456789"
        If (FilterType And FilterTypes.Custom) = FilterTypes.Custom Then allowed &= ValidChars
        Dim target As Control = NamingContainer.FindControl(TargetControlID)
        writer.Write("<script type=""text/javascript"">(function () { var box = document.getElementById('" &
            HttpUtility.JavaScriptStringEncode(target.ClientID) & "'), ok = '" & HttpUtility.JavaScriptStringEncode(allowed) & "';" &
            " if (!box) return; box.addEventListener('input', function () { var v = '';" &
            " for (var i = 0; i < box.value.length; i++) { if (ok.indexOf(box.value.charAt(i)) >= 0) v += box.value.charAt(i); }" &
            " if (v !== box.value) box.value = v; }); })();</script>")
    End Sub
End Class
