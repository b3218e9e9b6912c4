<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

'Drives the running site as a browser does: keeps the cookies, follows redirects, and posts the page's form back with its hidden fields
Public Class Browser
    Public Const Site As String = "http://127.0.0.1:8080/"
    ''' <summary>
    ''' Each Browser has one client and one cookie container, so the authentication cookie set at
    ''' sign-in goes out with every later request; HttpClientHandler follows redirects by default.
    ''' </summary>
    Private ReadOnly client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer})
    ''' <summary>
    ''' Url is the address of the last response, and relative addresses in Open and PostBack resolve
    ''' against it.
    ''' </summary>
    Public Property Url As New Uri(Site)
    ''' <summary>
    ''' Html is the body of the last response, and every reader below parses it.
    ''' </summary>
    Public Property Html As String = ""

    Public Shared Function SignIn(ByVal staffCode As String, ByVal password As String, Optional ByVal langID As Integer = 1) As Browser
        ' The target is empty, so the server learns of the click from btnSignIn's name and value
        ' among the fields; langID becomes a string in the field list.
        Return New Browser().Open("logout.aspx").PostBack("", "txtStaffCode", staffCode, "txtPassword", password, "ddlLang", langID, "btnSignIn", "Sign in")
    End Function

    Public Function Open(ByVal address As String) As Browser
        Return Send(New HttpRequestMessage(HttpMethod.Get, New Uri(Url, address)))
    End Function

    'Posts the form as it stands, with __EVENTTARGET set to the control, and the fields given as name, value, ...
    Public Function PostBack(ByVal target As String, ByVal ParamArray nameValues() As String) As Browser
        Dim form As New Dictionary(Of String, String)
        ' Only inputs that have a name, are not disabled and are of type text, hidden or password
        ' are carried, and a missing type counts as text. Checkboxes and buttons are never
        ' scraped, so a test must pass them in nameValues, as the tests do with "chk" and
        ' "btnSignIn".
        For Each m As Match In Regex.Matches(Html, "<input ([^>]*)>")
            Dim a As Dictionary(Of String, String) = Attributes(m.Groups(1).Value)
            If a.ContainsKey("name") AndAlso Not a.ContainsKey("disabled") AndAlso {"text", "hidden", "password"}.Contains(If(a.ContainsKey("type"), a("type"), "text")) Then
                form(a("name")) = If(a.ContainsKey("value"), a("value"), "")
            End If
        Next
        ' Each enabled select sends the value Selected finds by its id. The Dictionary indexer
        ' throws KeyNotFoundException if the tag has no name or id.
        For Each m As Match In Regex.Matches(Html, "<select ([^>]*)>", RegexOptions.Singleline)
            Dim a As Dictionary(Of String, String) = Attributes(m.Groups(1).Value)
            If Not a.ContainsKey("disabled") Then
                form(a("name")) = Selected(a("id"))
            End If
        Next
        ' This is set after the scraped fields so it replaces the page's own __EVENTTARGET hidden
        ' field. The given pairs come next, so they win over both.
        form("__EVENTTARGET") = target
        ' The arguments are read as name, value pairs; an odd count throws
        ' IndexOutOfRangeException on i + 1.
        For i As Integer = 0 To nameValues.Length - 1 Step 2
            form(nameValues(i)) = nameValues(i + 1)
        Next
        ' In markup, & in the action attribute is written as &amp;, so it is decoded before it is
        ' resolved against Url.
        Dim action As String = WebUtility.HtmlDecode(Regex.Match(Html, "<form [^>]*action=""([^""]*)""").Groups(1).Value)
        Return Send(New HttpRequestMessage(HttpMethod.Post, New Uri(Url, action)) With {.Content = New FormUrlEncodedContent(form)})
    End Function

    'The text inside the element of that id
    Public Function Text(ByVal id As String) As String
        ' The lazy match stops at the first "</", so for nested markup it returns the text before
        ' the first inner closing tag; with no match it returns "".
        Return Regex.Match(Html, "id=""" & id & """[^>]*>(.*?)</", RegexOptions.Singleline).Groups(1).Value
    End Function

    'The opening tag of the element of that id
    Public Function Tag(ByVal id As String) As String
        Return Regex.Match(Html, "<[^<>]* id=""" & id & """[^>]*>").Value
    End Function

    Public Function Field(ByVal name As String) As String
        ' The element is found by its id even though the parameter is called name, and the result
        ' is "" when the tag has no value attribute.
        Return WebUtility.HtmlDecode(Regex.Match(Tag(name), "value=""([^""]*)""").Groups(1).Value)
    End Function

    'The option values of the select, and the texts shown
    Public Function Options(ByVal id As String) As List(Of String)
        Return OptionTags(id).Select(Function(m) WebUtility.HtmlDecode(m.Groups(1).Value)).ToList
    End Function

    Public Function OptionTexts(ByVal id As String) As List(Of String)
        Return OptionTags(id).Select(Function(m) WebUtility.HtmlDecode(m.Groups(2).Value)).ToList
    End Function

    'The selected option's value, else the first's, as a browser sends it
    Public Function Selected(ByVal id As String) As String
        Dim tags As List(Of Match) = OptionTags(id)
        Dim chosen As Match = tags.FirstOrDefault(Function(m) m.Value.Contains("selected="))
        ' If no option carries selected=, the first option's value is used. With no options at
        ' all, the null-conditional gives Nothing.
        Return WebUtility.HtmlDecode(If(chosen, tags.FirstOrDefault)?.Groups(1).Value)
    End Function

    'The address in the script that opens another page
    Public Function WindowOpened() As String
        ' Only the first window.open call in the page is read.
        Return Regex.Match(Html, "window\.open\('([^']*)'").Groups(1).Value
    End Function

    Private Function OptionTags(ByVal id As String) As List(Of Match)
        Dim body As String = Regex.Match(Html, "<select [^>]*id=""" & id & """[^>]*>(.*?)</select>", RegexOptions.Singleline).Groups(1).Value
        ' Only options with a quoted value attribute count, and an option's text stops at the
        ' first "<".
        Return Regex.Matches(body, "<option [^>]*value=""([^""]*)""[^>]*>([^<]*)<").Cast(Of Match).ToList
    End Function

    Private Shared Function Attributes(ByVal tag As String) As Dictionary(Of String, String)
        ' Only quoted attributes are read, and for a repeated name the first one wins. A flag such
        ' as disabled is seen only when written as disabled="...".
        Return Regex.Matches(tag, "([\w-]+)=""([^""]*)""").Cast(Of Match).GroupBy(Function(m) m.Groups(1).Value).ToDictionary(Function(g) g.Key, Function(g) WebUtility.HtmlDecode(g.First.Groups(2).Value))
    End Function

    Private Function Send(ByVal request As HttpRequestMessage) As Browser
        ' The call blocks on the task. EnsureSuccessStatusCode throws on a non-success final
        ' response, which fails the test, and Url takes the final address after redirects, so
        ' tests can check where a redirect landed.
        Using response As HttpResponseMessage = client.SendAsync(request).Result
            response.EnsureSuccessStatusCode()
            Url = response.RequestMessage.RequestUri
            Html = response.Content.ReadAsStringAsync().Result
        End Using
        Return Me
    End Function
End Class

'The site's database, for what a test sets up or reads back
Public Module Database
    ''' <summary>
    ''' The module keeps one CDBUtil, but each call below opens its own connection and closes it at
    ''' the end of its Using block.
    ''' </summary>
    Public ReadOnly objDB As New POSMySQL.POSControl.CDBUtil

    Public Function Value(ByVal sql As String, ByVal ParamArray values() As Object) As Object
        Using objCnn As MySqlConnection = objDB.EstablishConnection()
            ' Returns the first column of the first row and throws when the query returns no rows.
            Return objDB.List(sql, objCnn, values).Rows(0)(0)
        End Using
    End Function

    Public Sub Execute(ByVal sql As String, ByVal ParamArray values() As Object)
        Using objCnn As MySqlConnection = objDB.EstablishConnection()
            objDB.Execute(sql, objCnn, values)
        End Using
    End Sub
End Module
