''' <summary>Starts the site with site.sh for the tests, and stops it after them.</summary>
Public Class Site
    Implements IDisposable

    Public Shared ReadOnly Address As String = "http://127.0.0.1:" & If(Environment.GetEnvironmentVariable("SITE_PORT"), "8089") & "/"

    Public Sub New()
        Run("start")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Run("stop")
    End Sub

    Private Shared Sub Run(ByVal command As String)
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(folder, "site.sh"))
            folder = Path.GetDirectoryName(folder.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Using script As Process = Process.Start(New ProcessStartInfo("bash", """" & Path.Combine(folder, "site.sh") & """ " & command) With {.UseShellExecute = False})
            script.WaitForExit()
            If script.ExitCode <> 0 Then Throw New InvalidOperationException("site.sh " & command & " failed")
        End Using
    End Sub

End Class

''' <summary>
''' What a user's browser does with the Ledger page: keeps the session cookie, and posts the page's
''' form back with its inputs as they stand, as __doPostBack or a submit button sends it.
''' </summary>
Public Class Browser

    Public Const Content As String = "ctl00$CPH_HelpDesk$"

    Private ReadOnly cookies As New CookieContainer()
    Public Html As String
    Public ContentType As String
    Public Disposition As String

    ''' <summary>Signs in as the user through the sign-in stand-in, which opens the page.</summary>
    Public Sub New(ByVal userId As Integer)
        Open("SignIn.ashx?userId=" & userId & "&parentLoginId=0", Nothing)
    End Sub

    Private Sub Open(ByVal path As String, ByVal form As String)
        Dim request As HttpWebRequest = WebRequest.Create(Site.Address & path)
        request.CookieContainer = cookies
        If form IsNot Nothing Then
            request.Method = "POST"
            request.ContentType = "application/x-www-form-urlencoded"
            Using writer As New StreamWriter(request.GetRequestStream())
                writer.Write(form)
            End Using
        End If
        Using response As HttpWebResponse = request.GetResponse(), reader As New StreamReader(response.GetResponseStream())
            ContentType = response.ContentType
            Disposition = response.Headers("Content-Disposition")
            Html = reader.ReadToEnd()
        End Using
    End Sub

    ''' <summary>
    ''' Posts back for the control named target (under the content placeholder) with the argument;
    ''' changes are pairs of an input's name under the placeholder and its new value, Nothing to
    ''' leave it out.
    ''' </summary>
    Public Sub PostBack(ByVal target As String, ByVal argument As String, ByVal ParamArray changes() As String)
        Dim fields As New Dictionary(Of String, String)
        For Each input As Match In Regex.Matches(Html, "<input [^>]*>")
            Dim name As String = Attribute(input.Value, "name")
            Dim type As String = Attribute(input.Value, "type")
            If name Is Nothing OrElse type = "submit" OrElse type = "button" OrElse (type = "radio" AndAlso Not input.Value.Contains("checked=")) Then Continue For
            fields(name) = If(Attribute(input.Value, "value"), "")
        Next
        For Each list As Match In Regex.Matches(Html, "<select name=""([^""]*)"".*?</select>", RegexOptions.Singleline)
            Dim selected As Match = Regex.Match(list.Value, "<option selected=""selected"" value=""([^""]*)""")
            If Not selected.Success Then selected = Regex.Match(list.Value, "<option value=""([^""]*)""")
            fields(WebUtility.HtmlDecode(list.Groups(1).Value)) = selected.Groups(1).Value
        Next
        fields("__EVENTTARGET") = If(target = "", "", Content & target)
        fields("__EVENTARGUMENT") = argument
        For i As Integer = 0 To changes.Length - 1 Step 2
            fields.Remove(Content & changes(i))
            If changes(i + 1) IsNot Nothing Then fields(Content & changes(i)) = changes(i + 1)
        Next
        Open("ShortLedger.aspx", String.Join("&", fields.Select(Function(field) WebUtility.UrlEncode(field.Key) & "=" & WebUtility.UrlEncode(field.Value))))
    End Sub

    ''' <summary>Presses the submit button, with the changes as in PostBack.</summary>
    Public Sub Click(ByVal button As String, ByVal ParamArray changes() As String)
        PostBack("", "", changes.Concat({button, "x"}).ToArray())
    End Sub

    ''' <summary>The text of the control, a label, link or text box, by its ID under the placeholder.</summary>
    Public Function Text(ByVal id As String) As String
        Dim tag As Match = Regex.Match(Html, "<(\w+)[^>]* id=""ctl00_CPH_HelpDesk_" & id & """[^>]*>([^<]*)")
        If Not tag.Success Then Return Nothing
        Return WebUtility.HtmlDecode(If(tag.Groups(1).Value = "input", Attribute(tag.Value, "value"), tag.Groups(2).Value))
    End Function

    Private Shared Function Attribute(ByVal tag As String, ByVal name As String) As String
        Dim found As Match = Regex.Match(tag, "\s" & name & "=""([^""]*)""")
        Return If(found.Success, WebUtility.HtmlDecode(found.Groups(1).Value), Nothing)
    End Function

End Class
