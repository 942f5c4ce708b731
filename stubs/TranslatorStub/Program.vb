' Stand-in for the Microsoft Translator HTTP API, its token service and the update server, on
' 127.0.0.1 for runs and tests here. No package can translate here: it translates and detects
' with the small glossary in stubs/glossary.txt (one language a column), speaks through
' espeak-ng, and serves the version file as it is on disk.
' Usage: mono TranslatorStub.exe port client_id client_secret version_file glossary_file

Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

Module Program
    Private ClientId, ClientSecret, VersionFile As String
    Private Languages() As String
    Private ReadOnly Rows As New List(Of String())
    Private ReadOnly Tokens As New Dictionary(Of String, Date)
    Private ReadOnly Voices As New Dictionary(Of String, String) From {
        {"en", "en"}, {"ja", "ja"}, {"zh-CHS", "cmn"}, {"de", "de"}, {"fr", "fr"}, {"es", "es"}, {"ko", "ko"}}
    Private ReadOnly Unspaced() As String = {"ja", "zh-CHS", "ko"}

    Sub Main(ByVal args() As String)
        ClientId = args(1)
        ClientSecret = args(2)
        VersionFile = args(3)
        Dim lines() As String = File.ReadAllLines(args(4), Encoding.UTF8)
        Languages = lines(0).Split(ControlChars.Tab)
        For Each line As String In lines.Skip(1)
            Rows.Add(line.Split(ControlChars.Tab))
        Next
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("listening on 127.0.0.1:" & args(0))
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Dim status As Integer = 200
            Dim body() As Byte
            Try
                body = Answer(context.Request, status)
            Catch ex As Exception
                status = 500
                body = Encoding.UTF8.GetBytes(ex.Message)
            End Try
            Console.WriteLine(context.Request.HttpMethod & " " & context.Request.RawUrl & " " & status)
            context.Response.StatusCode = status
            context.Response.OutputStream.Write(body, 0, body.Length)
            context.Response.Close()
        Loop
    End Sub

    ' name=value pairs of a query or form body, read as a web server reads them: '+' stands for a space.
    Private Function Fields(ByVal text As String) As Dictionary(Of String, String)
        Dim result As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each pair As String In text.TrimStart("?"c).Split("&"c)
            Dim i As Integer = pair.IndexOf("="c)
            If i < 0 Then Continue For
            result(pair.Substring(0, i)) = Uri.UnescapeDataString(pair.Substring(i + 1).Replace("+", " "))
        Next
        Return result
    End Function

    Private Function Answer(ByVal request As HttpListenerRequest, ByRef status As Integer) As Byte()
        Dim path As String = request.Url.AbsolutePath.ToLowerInvariant()
        If path = "/clipboardtranslator/version.txt" Then Return File.ReadAllBytes(VersionFile)
        ' Only client_id and client_secret are checked here. The token service also requires
        ' grant_type client_credentials and a scope, which this stub accepts when missing or
        ' wrong.
        If path = "/v2/oauth2-13" AndAlso request.HttpMethod = "POST" Then
            Dim form = Fields(New StreamReader(request.InputStream).ReadToEnd())
            If Not form.ContainsKey("client_id") OrElse form("client_id") <> ClientId OrElse
               Not form.ContainsKey("client_secret") OrElse form("client_secret") <> ClientSecret Then
                status = 400
                Return Encoding.UTF8.GetBytes("{""error"":""invalid_client""}")
            End If
            Dim token As String = Guid.NewGuid().ToString("N")
            Tokens(token) = Date.UtcNow
            Return Encoding.UTF8.GetBytes("{""token_type"":""http://schemas.xmlsoap.org/ws/2009/11/swt-token-profile-1.0"",""access_token"":""" &
                                          token & """,""expires_in"":""600"",""scope"":""http://api.microsofttranslator.com""}")
        End If

        Dim auth As String = If(request.Headers("Authorization"), "")
        Dim issued As Date
        If Not auth.StartsWith("Bearer ") OrElse Not Tokens.TryGetValue(auth.Substring(7), issued) OrElse
           (Date.UtcNow - issued).TotalSeconds >= 600 Then
            status = 401
            Return Encoding.UTF8.GetBytes("invalid token")
        End If

        Dim query = Fields(request.Url.Query)
        Dim text As String = If(query.ContainsKey("text"), query("text"), "")
        Select Case path
            Case "/v2/http.svc/getlanguagesfortranslate"
                Return ArrayOfString(Languages)
            Case "/v2/http.svc/getlanguagesforspeak"
                Return ArrayOfString(Languages.Where(Function(l) Voices.ContainsKey(l)))
            Case "/v1/http.svc/getlanguagenames"
                Dim locale As Integer = Column(query("locale"))
                If locale < 0 Then Exit Select
                Return Encoding.UTF8.GetBytes(String.Concat(Rows.Take(Languages.Length).Select(Function(r) r(locale) & vbCrLf)))
            Case "/v2/http.svc/detect"
                Return XmlString(Detect(text))
            Case "/v2/http.svc/translate"
                ' An empty or unlisted from gives 400 here, while the service treats from as
                ' optional and detects the source language itself.
                Dim source As Integer = Column(query("from")), target As Integer = Column(query("to"))
                If source < 0 Or target < 0 Then Exit Select
                Return XmlString(Translate(text, source, target))
            Case "/v2/http.svc/speak"
                ' The format and options fields are ignored and the answer is always WAV, where
                ' the service can also return MP3 when asked.
                If Not Voices.ContainsKey(query("language")) Then Exit Select
                Return Speak(text, Voices(query("language")))
            Case Else
                status = 404
                Return Encoding.UTF8.GetBytes("not found")
        End Select
        status = 400
        Return Encoding.UTF8.GetBytes("unknown language")
    End Function

    Private Function Column(ByVal code As String) As Integer
        Return Array.FindIndex(Languages, Function(l) String.Equals(l, code, StringComparison.OrdinalIgnoreCase))
    End Function

    Private Function ArrayOfString(ByVal items As IEnumerable(Of String)) As Byte()
        Return Encoding.UTF8.GetBytes("<ArrayOfstring xmlns=""http://schemas.microsoft.com/2003/10/Serialization/Arrays"" xmlns:i=""http://www.w3.org/2001/XMLSchema-instance"">" &
                                      String.Concat(items.Select(Function(i) "<string>" & i & "</string>")) & "</ArrayOfstring>")
    End Function

    Private Function XmlString(ByVal value As String) As Byte()
        value = value.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;")
        Return Encoding.UTF8.GetBytes("<string xmlns=""http://schemas.microsoft.com/2003/10/Serialization/"">" & value & "</string>")
    End Function

    ' The glossary's phrases of the source column, longest first, as one pattern; Latin
    ' phrases match whole words only.
    Private Function Phrases(ByVal source As Integer, ByVal target As Integer) As Regex
        Dim words = Rows.Where(Function(r) r(source) <> "" And r(target) <> "").
                         Select(Function(r) Regex.Escape(r(source))).OrderByDescending(Function(w) w.Length)
        Dim pattern As String = "(?:" & String.Join("|", words) & ")"
        If Not Unspaced.Contains(Languages(source)) Then pattern = "(?<![\p{L}\p{N}])" & pattern & "(?![\p{L}\p{N}])"
        Return New Regex(pattern, RegexOptions.IgnoreCase)
    End Function

    Private Function Translate(ByVal text As String, ByVal source As Integer, ByVal target As Integer) As String
        If source = target Then Return text
        Return Phrases(source, target).Replace(text,
            Function(m)
                Dim word As String = Rows.First(Function(r) String.Equals(r(source), m.Value, StringComparison.OrdinalIgnoreCase))(target)
                If Char.IsUpper(m.Value(0)) Then word = Char.ToUpper(word(0)) & word.Substring(1)
                Return word
            End Function)
    End Function

    ' Kana is Japanese, Hangul Korean, other Han Chinese; Latin text is the language with the
    ' most glossary words in it (English when none).
    Private Function Detect(ByVal text As String) As String
        If Regex.IsMatch(text, "[\p{IsHiragana}\p{IsKatakana}]") Then Return "ja"
        If Regex.IsMatch(text, "[\p{IsHangulSyllables}\p{IsHangulJamo}]") Then Return "ko"
        If Regex.IsMatch(text, "\p{IsCJKUnifiedIdeographs}") Then Return "zh-CHS"
        Dim best As String = "en", most As Integer = 0
        For i As Integer = 0 To Languages.Length - 1
            If Unspaced.Contains(Languages(i)) Then Continue For
            Dim found As Integer = Phrases(i, i).Matches(text).Count
            If found > most Then
                best = Languages(i)
                most = found
            End If
        Next
        Return best
    End Function

    Private Function Speak(ByVal text As String, ByVal voice As String) As Byte()
        Dim info As New ProcessStartInfo("espeak-ng", "--stdin --stdout -v " & voice) With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True}
        Using espeak As Process = Process.Start(info), wav As New MemoryStream()
            Dim input() As Byte = Encoding.UTF8.GetBytes(text)
            espeak.StandardInput.BaseStream.Write(input, 0, input.Length)
            espeak.StandardInput.Close()
            espeak.StandardOutput.BaseStream.CopyTo(wav)
            espeak.WaitForExit()
            ' espeak-ng streams to a pipe with open-ended sizes in its 44-byte header: set the real ones.
            Dim bytes() As Byte = wav.ToArray()
            BitConverter.GetBytes(bytes.Length - 8).CopyTo(bytes, 4)
            BitConverter.GetBytes(bytes.Length - 44).CopyTo(bytes, 40)
            Return bytes
        End Using
    End Function
End Module
