Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite
Imports Xunit

''' <summary>
''' Starts the site as serve.sh does, on a copy of web/ with a fresh database made from the
''' schema, on a free port of 127.0.0.1; stops it when the tests end.
''' </summary>
Public Class SiteFixture
	Implements IDisposable

	Public ReadOnly Root As String
	Public ReadOnly BaseUrl As String
	Private ReadOnly Server As Process

	Public Sub New()
		' The repository root is sought from three folders above the test binaries upward; web/ is
		' then copied to a GUID-named temp folder, and any .db files in the copy are deleted so
		' the site starts without a carried-over database.
		Dim repo As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", ".."))
		Do Until File.Exists(Path.Combine(repo, "serve.sh"))
			repo = Path.GetDirectoryName(repo)
		Loop
		Root = Path.Combine(Path.GetTempPath(), "melritec-" & Guid.NewGuid().ToString("N"))
		Process.Start("cp", "-r """ & Path.Combine(repo, "web") & """ """ & Root & """").WaitForExit()
		For Each db As String In Directory.GetFiles(Path.Combine(Root, "App_Data"), "*.db")
			File.Delete(db)
		Next
		' Port 0 makes the OS pick a free port; the listener is closed at once so serve.sh can
		' bind that port.
		Dim listener As New Sockets.TcpListener(IPAddress.Loopback, 0)
		listener.Start()
		Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
		listener.Stop()
		BaseUrl = "http://127.0.0.1:" & port & "/"
		' serve.sh receives the port, the copied web folder and SKIP_BUILD through environment
		' variables.
		Dim info As New ProcessStartInfo("bash", """" & Path.Combine(repo, "serve.sh") & """") With {.UseShellExecute = False}
		info.EnvironmentVariables("PORT") = port.ToString()
		info.EnvironmentVariables("WEB") = Root
		info.EnvironmentVariables("SKIP_BUILD") = "1"
		Server = Process.Start(info)
		Dim client As New HttpClient() With {.Timeout = TimeSpan.FromSeconds(120)}
		' Polls the sign-in handler once a second, up to 120 tries; refused connections throw and
		' are ignored, and the first 200 reply ends the constructor.
		For i As Integer = 1 To 120
			Try
				If client.GetAsync(BaseUrl & "ashx/login.ashx").Result.StatusCode = HttpStatusCode.OK Then Return
			Catch
			End Try
			Threading.Thread.Sleep(1000)
		Next
		' A constructor that throws hands no object to xUnit, so nothing else would dispose it;
		' the server and the copy are removed here before failing.
		Dispose()
		Throw New Exception("the site did not start")
	End Sub

	''' <summary>A value read straight from the site's database.</summary>
	Public Function Scalar(ByVal sql As String) As Object
		' Opens a new connection per call; ExecuteScalar returns the first column of the first
		' row, and SQLite integers come back as Long, which is why tests compare against values
		' such as 2L.
		Using conn As New SqliteConnection("Data Source=" & Path.Combine(Root, "App_Data", "MelriTec.db") & ";Version=3;Default Timeout=30"), cmd As SqliteCommand = conn.CreateCommand()
			conn.Open()
			cmd.CommandText = sql
			Return cmd.ExecuteScalar()
		End Using
	End Function

	Public Sub Exec(ByVal sql As String)
		Using conn As New SqliteConnection("Data Source=" & Path.Combine(Root, "App_Data", "MelriTec.db") & ";Version=3;Default Timeout=30"), cmd As SqliteCommand = conn.CreateCommand()
			conn.Open()
			cmd.CommandText = sql
			cmd.ExecuteNonQuery()
		End Using
	End Sub

	''' <summary>How many times tag occurs in page.</summary>
	Public Shared Function Count(ByVal page As String, ByVal tag As String) As Integer
		' Each removed occurrence shortens the text by the tag length: "<ul><ul></ul>" with "<ul"
		' loses six characters, giving two. An empty tag makes Replace throw.
		Return (page.Length - page.Replace(tag, "").Length) \ tag.Length
	End Function

	''' <summary>A new visitor with its own cookies.</summary>
	Public Function NewBrowser() As Browser
		Return New Browser(BaseUrl)
	End Function

	''' <summary>A visitor signed in through the storefront's sign-in.</summary>
	Public Function SignedIn(ByVal userName As String, ByVal password As String) As Browser
		Dim b As Browser = NewBrowser()
		' The handler answers "1" for a good sign-in; any other reply fails the calling test here.
		Assert.Equal("1", b.Post("ashx/login.ashx", "userName", userName, "userPwd", password))
		Return b
	End Function

	Public Sub Dispose() Implements IDisposable.Dispose
		' The server is stopped with SIGTERM and given up to twenty seconds before its folder is
		' removed.
		Process.Start("kill", "-TERM " & Server.Id).WaitForExit()
		Server.WaitForExit(20000)
		Process.Start("rm", "-rf """ & Root & """").WaitForExit()
	End Sub
End Class

<CollectionDefinition("Site")>
Public Class SiteCollection
	Implements ICollectionFixture(Of SiteFixture)
End Class

''' <summary>
''' A browser: keeps cookies, follows redirects, posts forms and WebForms postbacks.
''' </summary>
Public Class Browser
	Private ReadOnly Client As HttpClient
	''' <summary>
	''' Set by Read to the address after redirects; Postback resolves a form's relative action
	''' against it.
	''' </summary>
	Public LastUrl As String
	Public LastContentType As String

	Public Sub New(ByVal baseUrl As String)
		' The cookie container keeps session cookies between calls, so a sign-in lasts for the
		' browser's lifetime, and HttpClientHandler follows redirects by default.
		Client = New HttpClient(New HttpClientHandler() With {.CookieContainer = New CookieContainer()}) With {.BaseAddress = New Uri(baseUrl), .Timeout = TimeSpan.FromSeconds(120)}
	End Sub

	Public Function [Get](ByVal url As String) As String
		Return Read(Client.GetAsync(url).Result)
	End Function

	''' <summary>Posts name/value pairs as a form.</summary>
	Public Function Post(ByVal url As String, ByVal ParamArray pairs As String()) As String
		Dim fields As New List(Of KeyValuePair(Of String, String))
		' Pairs are read two at a time; an odd last element is ignored.
		For i As Integer = 0 To pairs.Length - 2 Step 2
			fields.Add(New KeyValuePair(Of String, String)(pairs(i), pairs(i + 1)))
		Next
		Return Read(Client.PostAsync(url, New FormUrlEncodedContent(fields)).Result)
	End Function

	''' <summary>Opens a page, then posts its form back with the page's own fields changed by the given pairs.</summary>
	Public Function Postback(ByVal url As String, ByVal ParamArray pairs As String()) As String
		' Rebuilds what a browser would submit, so hidden fields such as __VIEWSTATE travel back:
		' named inputs except buttons and unchecked boxes, textareas, and each select's selected
		' option or else its first; the given pairs then override these.
		Dim page As String = [Get](url)
		Dim fields As New Dictionary(Of String, String)
		For Each m As Match In Regex.Matches(page, "<input[^>]*>", RegexOptions.IgnoreCase)
			Dim name As String = Attr(m.Value, "name")
			Dim type As String = Attr(m.Value, "type").ToLower()
			If name Is Nothing OrElse type = "submit" OrElse type = "button" OrElse type = "image" Then Continue For
			If (type = "checkbox" OrElse type = "radio") AndAlso Not Regex.IsMatch(m.Value, "checked", RegexOptions.IgnoreCase) Then Continue For
			fields(WebUtility.HtmlDecode(name)) = WebUtility.HtmlDecode(If(Attr(m.Value, "value"), ""))
		Next
		For Each m As Match In Regex.Matches(page, "<textarea[^>]*name=""([^""]*)""[^>]*>(.*?)</textarea>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
			fields(WebUtility.HtmlDecode(m.Groups(1).Value)) = WebUtility.HtmlDecode(m.Groups(2).Value.TrimStart(ChrW(13), ChrW(10)))
		Next
		For Each m As Match In Regex.Matches(page, "<select[^>]*name=""([^""]*)""[^>]*>(.*?)</select>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
			Dim sel As Match = Regex.Match(m.Groups(2).Value, "<option[^>]*selected[^>]*>", RegexOptions.IgnoreCase)
			If Not sel.Success Then sel = Regex.Match(m.Groups(2).Value, "<option[^>]*>", RegexOptions.IgnoreCase)
			' An option without a value attribute posts an empty string.
			If sel.Success Then fields(WebUtility.HtmlDecode(m.Groups(1).Value)) = WebUtility.HtmlDecode(If(Attr(sel.Value, "value"), ""))
		Next
		For i As Integer = 0 To pairs.Length - 2 Step 2
			fields(pairs(i)) = pairs(i + 1)
		Next
		Dim action As Match = Regex.Match(page, "<form[^>]*action=""([^""]*)""", RegexOptions.IgnoreCase)
		' With no action attribute the form posts back to the page's own address.
		Dim target As String = If(action.Success, New Uri(New Uri(LastUrl), WebUtility.HtmlDecode(action.Groups(1).Value)).ToString(), LastUrl)
		Return Read(Client.PostAsync(target, New FormUrlEncodedContent(fields)).Result)
	End Function

	Private Shared Function Attr(ByVal tag As String, ByVal name As String) As String
		' Matches only name="..." in double quotes after whitespace; the name goes into the
		' pattern unescaped.
		Dim m As Match = Regex.Match(tag, "\s" & name & "=""([^""]*)""", RegexOptions.IgnoreCase)
		Return If(m.Success, m.Groups(1).Value, Nothing)
	End Function

	Private Function Read(ByVal response As HttpResponseMessage) As String
		LastUrl = response.RequestMessage.RequestUri.ToString()
		LastContentType = response.Content.Headers.ContentType.ToString()
		Dim body As String = response.Content.ReadAsStringAsync().Result
		' A 500 becomes an exception carrying the body with tags stripped, so the server's error
		' text shows in the failing test; other statuses just return their body.
		If response.StatusCode = HttpStatusCode.InternalServerError Then Throw New Exception("500 at " & LastUrl & ": " & Regex.Replace(body, "<[^>]*>", " "))
		Return body
	End Function
End Class
