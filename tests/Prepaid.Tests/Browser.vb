''' <summary>
''' A small browser for WebForms pages: keeps cookies (the session), and posts a page's form back
''' with what a browser would send, its hidden fields, texts, checked radios and selected options,
''' plus the fields a test sets (a clicked button, a typed text, a picked option).
''' </summary>
Public Class Browser
    ''' <summary>
    ''' The handler's CookieContainer belongs to this instance only, so each Browser is one ASP.NET
    ''' session. Cookies set by one page are sent to the next, and a new Browser starts with none.
    ''' </summary>
    Private ReadOnly mClient As HttpClient
    Private ReadOnly mBase As Uri
    ''' <summary>
    ''' Url is the page that the last Get requested, and Post sends the form back to it. Html is the
    ''' body of the last response, and Post reads its form fields from it. A Post therefore has to
    ''' come after a Get.
    ''' </summary>
    Public Url As Uri
    Public Html As String

    Public Sub New(ByVal baseUrl As String)
        mClient = New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()})
        mClient.Timeout = TimeSpan.FromMinutes(3)
        mBase = New Uri(baseUrl)
    End Sub

    Public Function [Get](ByVal path As String) As String
        Url = New Uri(mBase, path)
        Return Read(mClient.GetAsync(Url).Result)
    End Function

    ''' <summary>Posts the current page's form back with the given fields set or replaced.</summary>
    Public Function Post(ByVal ParamArray fields() As String) As String
        Dim form As New Dictionary(Of String, List(Of String))
        ' A field is sent the way a browser sends it. Hidden and text inputs are always sent, and
        ' radios and checkboxes only when checked. Submit buttons are never sent here, so the only
        ' button posted is the one the test names.
        For Each m As Match In Regex.Matches(Html, "<input\b[^>]*>")
            Dim type = Attr(m.Value, "type"), name = Attr(m.Value, "name")
            ' Inputs with no name and disabled inputs are left out of the form.
            If name Is Nothing OrElse m.Value.Contains("disabled=") Then Continue For
            If type = "hidden" OrElse type = "text" OrElse ((type = "radio" OrElse type = "checkbox") AndAlso m.Value.Contains("checked=")) Then
                Add(form, name, If(Attr(m.Value, "value"), ""))
            End If
        Next
        ' Singleline lets .*? run across line breaks between the opening and closing select tags.
        For Each m As Match In Regex.Matches(Html, "<select\b([^>]*)>(.*?)</select>", RegexOptions.Singleline)
            Dim name = Attr(m.Groups(1).Value, "name")
            If m.Groups(1).Value.Contains("disabled=") Then Continue For
            Dim options = Regex.Matches(m.Groups(2).Value, "<option\b[^>]*>")
            For Each o As Match In options
                ' Each selected option adds one value, so a multiple list can post several values
                ' under the same name.
                If o.Value.Contains("selected=") Then Add(form, name, Attr(o.Value, "value"))
            Next
            ' A single select with nothing marked selected falls back to its first option. A
            ' multiple list with nothing selected posts nothing.
            If Not form.ContainsKey(name) AndAlso options.Count > 0 AndAlso Not m.Groups(1).Value.Contains("multiple") Then
                Add(form, name, Attr(options(0).Value, "value"))
            End If
        Next
        ' Fields come in name/value pairs. A field named here replaces every parsed value for that
        ' name; for example, "ShowMode","RadioButton1" overrides whichever radio the page had
        ' checked. An odd count makes fields(i + 1) throw.
        For i = 0 To fields.Length - 1 Step 2
            form(fields(i)) = New List(Of String) From {fields(i + 1)}
        Next
        Dim body As New Text.StringBuilder
        ' Pairs are encoded in the dictionary's insertion order, and a name with several values is
        ' repeated.
        For Each pair In form
            For Each value In pair.Value
                body.Append(If(body.Length = 0, "", "&")).Append(WebUtility.UrlEncode(pair.Key)).Append("="c).Append(WebUtility.UrlEncode(value))
            Next
        Next
        Dim content As New StringContent(body.ToString(), Text.Encoding.UTF8, "application/x-www-form-urlencoded")
        Return Read(mClient.PostAsync(Url, content).Result)
    End Function

    Private Function Read(ByVal response As HttpResponseMessage) As String
        ' Html is stored before the status check, so a failing status reports both the code and
        ' the page body.
        Html = response.Content.ReadAsStringAsync().Result
        Assert.True(response.StatusCode = HttpStatusCode.OK, CInt(response.StatusCode) & " " & Html)
        Return Html
    End Function

    Private Shared Sub Add(ByVal form As Dictionary(Of String, List(Of String)), ByVal name As String, ByVal value As String)
        If Not form.ContainsKey(name) Then form(name) = New List(Of String)
        form(name).Add(value)
    End Sub

    Private Shared Function Attr(ByVal tag As String, ByVal name As String) As String
        ' Only double-quoted attributes that follow whitespace are matched. Nothing is returned
        ' when the attribute is absent, and Post relies on that to skip unnamed inputs and to send
        ' "" for an input with no value.
        Dim m = Regex.Match(tag, "\s" & name & "=""([^""]*)""")
        Return If(m.Success, WebUtility.HtmlDecode(m.Groups(1).Value), Nothing)
    End Function
End Class
