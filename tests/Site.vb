Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml.Linq
Imports MySqlConnector
Imports Xunit

' The tests share one database: one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The site that ./run.sh test starts on 127.0.0.1 ($PORT, 8080 by default), and its database.
Public Module Site
    Public ReadOnly Root As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))
    Public ReadOnly Address As String = "http://127.0.0.1:" & If(Environment.GetEnvironmentVariable("PORT"), "8080")
    Private ReadOnly ConnectionString As String = XDocument.Load(Path.Combine(Root, "src", "web.config")).Descendants("add").
        First(Function(add) add.Attribute("name").Value = "EMR").Attribute("connectionString").Value

    ' Every table as db/seed.sql has it.
    Public Sub Reseed()
        Query(File.ReadAllText(Path.Combine(Root, "db", "seed.sql")))
    End Sub

    ' The first value the query returns; Nothing for none or NULL.
    Public Function Query(sql As String, ParamArray values() As Object) As Object
        Using connection As New MySqlConnection(ConnectionString), command As New MySqlCommand(sql, connection)
            For Each value In values
                command.Parameters.Add(New MySqlParameter With {.Value = value})
            Next
            connection.Open()
            Dim result = command.ExecuteScalar()
            Return If(TypeOf result Is DBNull, Nothing, result)
        End Using
    End Function

    Public Function Summary(column As String, dsSlno As Integer) As Object
        Return Query("SELECT " & column & " FROM discharge_summary WHERE DS_SLNO = ?", dsSlno)
    End Function
End Module

' One user's browser on the page: its own cookies, so its own Session.
Public Class Browser
    Private Shared ReadOnly InputTag As New Regex("<input\s[^>]*>")
    Private Shared ReadOnly Attribute As New Regex("(\w+)=""([^""]*)""")
    Private ReadOnly Client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer, .AllowAutoRedirect = False}) With {.BaseAddress = New Uri(Address)}
    Private PageUrl As String

    ' The page as last opened.
    Public Property Html As String

    ' Signs in through the sign-in stand-in, as a user of hospital H1.
    Public Sub New(userCode As String, userName As String)
        Send(New HttpRequestMessage(HttpMethod.Get, $"/SignIn.ashx?UserCode={userCode}&UserName={userName}&HoCode=H1&ReturnUrl=/"))
    End Sub

    ' Opens the page for admission ipNo (CVSLNO 1, TRSLNo 5) with doCode approving; switches such as "&Surgeon=Y" follow.
    Public Function Open(ipNo As String, Optional doCode As String = "DR01", Optional switches As String = "") As Browser
        PageUrl = $"/EMR/DischargeApproval.aspx?IPNO={ipNo}&CVSLNO=1&TRSLNo=5&Pt_No=PT{ipNo.Substring(2)}&DoCode={doCode}{switches}"
        Html = Send(New HttpRequestMessage(HttpMethod.Get, PageUrl))
        Return Me
    End Function

    ' The UpdatePanel's async post of a button, with fields changed (name, value, ...; Nothing unticks); returns the delta.
    Public Function AsyncPost(button As String, ParamArray changes() As String) As String
        Dim fields = Form(changes)
        fields("ScriptManager2") = "updatepanel2|" & button
        fields("__ASYNCPOST") = "true"
        fields(button) = Field(button)("value")
        Dim request = Post(fields)
        request.Headers.Add("X-MicrosoftAjax", "Delta=true")
        Return Send(request)
    End Function

    ' A full post-back raised by a control, as __doPostBack sends it.
    Public Function PostBack(target As String) As String
        Dim fields = Form({})
        fields("__EVENTTARGET") = target
        Return Send(Post(fields))
    End Function

    ' The page method, as the page's script calls it.
    Public Function ValidateUpdateDocSign(docode As String, password As String, dsslno As String) As String
        Dim json = $"{{""paramData"":{{""docode"":""{docode}"",""password"":""{password}"",""dsslno"":""{dsslno}""}}}}"
        Return Send(New HttpRequestMessage(HttpMethod.Post, "/EMR/DischargeApproval.aspx/ValidateUpdateDocSign") With {
                    .Content = New StringContent(json, Encoding.UTF8, "application/json")})
    End Function

    ' The attributes of the input of that name.
    Public Function Field(name As String) As Dictionary(Of String, String)
        Return Inputs().First(Function(input) input.ContainsKey("name") AndAlso input("name") = name)
    End Function

    Public Function IsChecked(name As String) As Boolean
        Return Field(name).ContainsKey("checked")
    End Function

    Public Function IsDisabled(name As String) As Boolean
        Return Field(name).ContainsKey("disabled")
    End Function

    ' The name prefix ("rptDepartment$ctl01$") of the list row whose hidden field holds that value.
    Public Function Row(hidden As String, value As String) As String
        Dim name = Inputs().First(Function(input) input.ContainsKey("name") AndAlso input("name").EndsWith("$" & hidden) AndAlso input("value") = value)("name")
        Return name.Substring(0, name.Length - hidden.Length)
    End Function

    Private Function Inputs() As IEnumerable(Of Dictionary(Of String, String))
        Return InputTag.Matches(Html).Cast(Of Match).Select(
            Function(tag)
                Dim attributes As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                For Each pair As Match In Attribute.Matches(tag.Value)
                    If Not attributes.ContainsKey(pair.Groups(1).Value) Then attributes.Add(pair.Groups(1).Value, WebUtility.HtmlDecode(pair.Groups(2).Value))
                Next
                Return attributes
            End Function)
    End Function

    ' What the browser posts: every enabled input, a box only when ticked, no buttons; then the changes.
    Private Function Form(changes() As String) As Dictionary(Of String, String)
        Dim fields As New Dictionary(Of String, String)
        For Each control In Inputs()
            Dim type = control("type").ToLowerInvariant()
            If Not control.ContainsKey("name") OrElse control.ContainsKey("disabled") OrElse type = "submit" OrElse type = "button" Then Continue For
            Dim box = type = "checkbox" OrElse type = "radio"
            If box AndAlso Not control.ContainsKey("checked") Then Continue For
            fields(control("name")) = If(control.ContainsKey("value"), control("value"), If(box, "on", ""))
        Next
        For i = 0 To changes.Length - 1 Step 2
            If changes(i + 1) Is Nothing Then fields.Remove(changes(i)) Else fields(changes(i)) = changes(i + 1)
        Next
        Return fields
    End Function

    Private Function Post(fields As Dictionary(Of String, String)) As HttpRequestMessage
        Return New HttpRequestMessage(HttpMethod.Post, PageUrl) With {.Content = New FormUrlEncodedContent(fields)}
    End Function

    Private Function Send(request As HttpRequestMessage) As String
        Using response = Client.SendAsync(request).Result
            Return response.Content.ReadAsStringAsync().Result
        End Using
    End Function
End Class
