Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Npgsql
Imports Xunit

''' <summary>
''' A browser for the running site: keeps cookies, posts a page's form back with its hidden fields
''' and current values, as a browser does.
''' </summary>
Public Class Portal
    ''' <summary>
    ''' Taken from PORTAL_URL when set. The trailing slash matters because relative paths resolve
    ''' under this base address.
    ''' </summary>
    Public Shared ReadOnly BaseUrl As String = If(Environment.GetEnvironmentVariable("PORTAL_URL"), "http://127.0.0.1:8080/")
    Public Const FirstPassword As String = "Welcome-2026"
    Public Const NewPassword As String = "Portal-Pass-1"

    ''' <summary>
    ''' Shared with the handler, so the session cookie from sign-in goes with every later Get and
    ''' Post.
    ''' </summary>
    Public ReadOnly Cookies As New CookieContainer()
    Private ReadOnly m_Client As HttpClient
    ''' <summary>
    ''' Path and query of the last request made. Because HttpClient follows redirects by default,
    ''' this is the page a post redirected to.
    ''' </summary>
    Public Property Url As String
    Public Property Html As String = ""
    Public Property Status As HttpStatusCode
    Public Property Username As String

    Public Sub New()
        m_Client = New HttpClient(New HttpClientHandler With {.CookieContainer = Cookies}) With {.BaseAddress = New Uri(BaseUrl)}
    End Sub

    ''' <summary>
    ''' Blocks on the response and overwrites Status, Url and Html, then returns the same browser so
    ''' calls can be chained.
    ''' </summary>
    Private Function Receive(response As HttpResponseMessage) As Portal
        Status = response.StatusCode
        Url = response.RequestMessage.RequestUri.PathAndQuery
        Html = response.Content.ReadAsStringAsync().Result
        Return Me
    End Function

    Public Function [Get](path As String) As Portal
        Return Receive(m_Client.GetAsync(path).Result)
    End Function

    ''' <summary>The page's text without markup, white space folded.</summary>
    Public ReadOnly Property Text As String
        Get
            ' Scripts are removed first so their code does not leak into the text. Tags become
            ' spaces, runs of white space fold to one, and entities are decoded last so an encoded
            ' '<' is not stripped. For example, "<b>A</b>\n<i>B</i>" gives " A B ".
            Return WebUtility.HtmlDecode(Regex.Replace(Regex.Replace(Regex.Replace(Html, "<script.*?</script>", " ", RegexOptions.Singleline), "<[^>]+>", " "), "\s+", " "))
        End Get
    End Property

    Private Shared Function Attribute(tag As String, name As String) As String
        ' Needs white space before the name, so name= does not match data-name=. Only
        ' double-quoted values are read, and Nothing means the attribute is absent; FormFields
        ' relies on this for its defaults.
        Dim m = Regex.Match(tag, "\s" & name & "=""([^""]*)""", RegexOptions.IgnoreCase)
        Return If(m.Success, WebUtility.HtmlDecode(m.Groups(1).Value), Nothing)
    End Function

    ''' <summary>What a browser would post: hidden and text inputs, checked boxes, chosen options.</summary>
    Public Function FormFields() As Dictionary(Of String, String)
        Dim fields As New Dictionary(Of String, String)
        For Each m As Match In Regex.Matches(Html, "<input[^>]*>", RegexOptions.IgnoreCase)
            Dim name = Attribute(m.Value, "name")
            ' An input without a type counts as text, as in a browser.
            Dim type = If(Attribute(m.Value, "type"), "text").ToLowerInvariant()
            ' Buttons are left out because only the clicked one is posted, by Post. File inputs go
            ' in as file parts.
            If name Is Nothing OrElse {"submit", "button", "file", "image"}.Contains(type) Then Continue For
            ' A box counts as checked whenever its tag contains "checked" anywhere.
            If (type = "checkbox" OrElse type = "radio") AndAlso Not m.Value.Contains("checked") Then Continue For
            ' A checked box without a value posts "on", as browsers do.
            fields(name) = If(Attribute(m.Value, "value"), If(type = "checkbox", "on", ""))
        Next
        ' Only selects with a double-quoted name attribute are read.
        For Each m As Match In Regex.Matches(Html, "<select[^>]*name=""([^""]*)""[^>]*>(.*?)</select>", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
            Dim options = Regex.Matches(m.Groups(2).Value, "<option[^>]*>")
            Dim chosen = options.Cast(Of Match).FirstOrDefault(Function(o) o.Value.Contains("selected"))
            If m.Value.Contains("multiple") Then
                ' From a multiple list only the first selected option is kept. Post's multiple
                ' argument replaces it when all values are needed.
                If chosen IsNot Nothing Then fields(m.Groups(1).Value) = Attribute(chosen.Value, "value")
            ElseIf options.Count > 0 Then
                ' A single list with no selected option posts its first option, and an empty list
                ' posts nothing.
                fields(m.Groups(1).Value) = Attribute(If(chosen, options(0)).Value, "value")
            End If
        Next
        For Each m As Match In Regex.Matches(Html, "<textarea[^>]*name=""([^""]*)""[^>]*>(.*?)</textarea>", RegexOptions.Singleline)
            fields(m.Groups(1).Value) = WebUtility.HtmlDecode(m.Groups(2).Value)
        Next
        ' A name seen more than once keeps its last value.
        Return fields
    End Function

    ''' <summary>The full name of the control whose ID is id (its name, or its postback target, ends with $id).</summary>
    Public Function FieldName(id As String) As String
        ' Matches a name attribute, or a __doPostBack target quoted with ' or &#39;, that equals
        ' id or ends with $id. For example, txtUsername finds ctl00$Main$txtUsername. The first
        ' match in the page wins.
        Dim m = Regex.Match(Html, "(?:name=""|__doPostBack\((?:'|&#39;))((?:[\w$]*\$)?" & Regex.Escape(id) & ")(?:""|'|&#39;)")
        ' A missing control fails the test and names the page it was looked for on.
        Assert.True(m.Success, "No control " & id & " on " & Url)
        Return m.Groups(1).Value
    End Function

    ''' <summary>Posts the form back; values are keyed by control ID; button is the ID clicked.</summary>
    Public Function Post(button As String, Optional values As IDictionary(Of String, String) = Nothing,
                         Optional eventTarget As String = Nothing, Optional eventArgument As String = "",
                         Optional files As IDictionary(Of String, (Name As String, Content As Byte())) = Nothing,
                         Optional multiple As IDictionary(Of String, String()) = Nothing) As Portal
        Dim fields = FormFields()
        If values IsNot Nothing Then
            For Each pair In values
                ' Each value overwrites the field under the control's full name.
                fields(FieldName(pair.Key)) = pair.Value
            Next
        End If
        ' The clicked button is posted by name so the server can tell which one raised the
        ' postback.
        If button IsNot Nothing Then fields(FieldName(button)) = "clicked"
        If eventTarget IsNot Nothing Then
            ' Postbacks raised by links or auto-postback controls are sent through these two
            ' hidden fields instead.
            fields("__EVENTTARGET") = FieldName(eventTarget)
            fields("__EVENTARGUMENT") = eventArgument
        End If
        ' A list, unlike the dictionary, lets one name repeat, as a multiple list needs.
        Dim pairs = fields.Select(Function(f) New KeyValuePair(Of String, String)(f.Key, f.Value)).ToList()
        If multiple IsNot Nothing Then
            For Each pair In multiple
                Dim name = FieldName(pair.Key)
                ' The single value FormFields chose is dropped before adding one entry per value.
                pairs.RemoveAll(Function(p) p.Key = name)
                pairs.AddRange(pair.Value.Select(Function(v) New KeyValuePair(Of String, String)(name, v)))
            Next
        End If
        Dim action = Attribute(Regex.Match(Html, "<form[^>]*>").Value, "action")
        ' The form's action is resolved against the current page, so a relative action such as
        ' "./Page.aspx?x=1" posts back to the folder of the page now loaded.
        Dim target = New Uri(New Uri(BaseUrl.TrimEnd("/"c) & Url), action)
        ' Without files the form is URL-encoded; with a files dictionary, even an empty one, it is
        ' sent as multipart.
        If files Is Nothing Then Return Receive(m_Client.PostAsync(target, New FormUrlEncodedContent(pairs)).Result)

        Dim content As New MultipartFormDataContent()
        For Each pair In pairs
            content.Add(New StringContent(pair.Value), pair.Key)
        Next
        For Each pair In files
            ' Each file is sent under its control's full name with the given file name.
            content.Add(New ByteArrayContent(pair.Value.Content), FieldName(pair.Key), pair.Value.Name)
        Next
        Return Receive(m_Client.PostAsync(target, content).Result)
    End Function

    ''' <summary>A new portal administrator, copied from the seeded one, so with its first password.</summary>
    Public Shared Function NewAdmin() As String
        ' An 8-character random suffix keeps each test's administrator distinct.
        Dim username = "admin" & Guid.NewGuid().ToString("N").Substring(0, 8)
        ' Copies the seeded admin's hash, salt and format, so the new user signs in with the same
        ' first password, and sets change_password so sign-in leads to the change-password form.
        Db.Execute("INSERT INTO mt_admin_user (user_guid, username, pwd_hash, pwd_salt, pwd_format, change_password) " &
                   "SELECT gen_random_uuid(), @p0, pwd_hash, pwd_salt, pwd_format, true FROM mt_admin_user WHERE username = 'admin'", username)
        Return username
    End Function

    Public Function SignIn(username As String, password As String) As Portal
        ' The login page is loaded first so Post has its form and hidden fields to send back.
        [Get]("WebLogin.aspx")
        Return Post("btnSignIn", New Dictionary(Of String, String) From {{"txtUsername", username}, {"txtPassword", password}})
    End Function

    ''' <summary>A browser signed in as a new administrator who has changed the first password.</summary>
    Public Shared Function SignedIn() As Portal
        Dim browser As New Portal With {.Username = NewAdmin()}
        browser.SignIn(browser.Username, FirstPassword)
        ' Signing in with the first password lands on the change form. After the change the site
        ' must redirect to the tenant list, or the test fails here.
        browser.Post("btnChange", New Dictionary(Of String, String) From {{"txtChangePassword1", NewPassword}, {"txtChangePassword2", NewPassword}})
        Assert.EndsWith("/Tenants.aspx", browser.Url)
        Return browser
    End Function

    ''' <summary>Provisions a tenant through Default.aspx; returns its name and guid.</summary>
    Public Function Provision(Optional name As String = Nothing) As (Name As String, Guid As Guid)
        ' Without a name, a random one is used so tenants from different tests do not clash.
        name = If(name, "Tenant " & Guid.NewGuid().ToString("N").Substring(0, 8))
        [Get]("Default.aspx")
        Post("btnSubmit", ProvisionFields(name))
        ' The new tenant's GUID is read from the URL of the page the post ends on. On failure the
        ' message includes that page's text.
        Dim id = Regex.Match(Url, "ID=([0-9a-f-]{36})")
        Assert.True(id.Success, "Provisioning " & name & " ended on " & Url & ": " & Text)
        Return (name, New Guid(id.Groups(1).Value))
    End Function

    Public Shared Function ProvisionFields(name As String) As Dictionary(Of String, String)
        ' A fresh username for each call, since provisioning refuses one that is already taken.
        Dim user = "u" & Guid.NewGuid().ToString("N").Substring(0, 10)
        Return New Dictionary(Of String, String) From {
            {"txtTenantName", name}, {"lstTenantType", "1"}, {"txtUsername", user}, {"txtPassword", "Secret-123"}, {"txtConfirmPassword", "Secret-123"},
            {"txtFirstName", "Ann"}, {"txtLastName", "Lee"}, {"txtEmail", user & "@example.com"}}
    End Function
End Class

''' <summary>Reads (and for test set-up writes) the portal's PostgreSQL database.</summary>
Public Module Db
    ''' <summary>
    ''' Taken from PG_CONNECTION when set.
    ''' </summary>
    Private ReadOnly ConnectionString As String = If(Environment.GetEnvironmentVariable("PG_CONNECTION"), "Host=127.0.0.1;Port=5432;Username=portal;Password=portal;Database=portal_test")

    Private Function Command(connection As NpgsqlConnection, sql As String, args() As Object) As NpgsqlCommand
        Dim comm As New NpgsqlCommand(sql, connection)
        For i = 0 To args.Length - 1
            ' Arguments become parameters p0, p1, … in order, matching @p0, @p1 in the SQL.
            ' Nothing is sent as DBNull.
            comm.Parameters.AddWithValue("p" & i, If(args(i), DBNull.Value))
        Next
        Return comm
    End Function

    Public Function Scalar(sql As String, ParamArray args() As Object) As Object
        ' Each call opens and disposes its own connection. With no explicit transaction the
        ' statement commits at once. The result is the first column of the first row, or Nothing
        ' when there are no rows.
        Using connection As New NpgsqlConnection(ConnectionString)
            connection.Open()
            Return Command(connection, sql, args).ExecuteScalar()
        End Using
    End Function

    Public Sub Execute(sql As String, ParamArray args() As Object)
        ' Same connection handling as Scalar, for statements that return no rows.
        Using connection As New NpgsqlConnection(ConnectionString)
            connection.Open()
            Command(connection, sql, args).ExecuteNonQuery()
        End Using
    End Sub
End Module
