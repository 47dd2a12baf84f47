Imports System.Net
Imports Newtonsoft.Json.Linq

' Stand-in for the dorvatra Timer service, on the address given as its argument. It answers the
' calls dorvatraTimerApi makes: the addresses it knows are in emails.txt beside it, and the email
' with a code is printed to its output instead of being sent.
Module Service
    Private ReadOnly codes As New Dictionary(Of String, String)
    Private ReadOnly tokens As New HashSet(Of String)
    Private ReadOnly random As New Random

    Sub Main(args As String())
        Dim emails = File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "emails.txt")).Select(Function(line) line.Trim().ToLower()).ToList()
        Dim listener As New HttpListener
        listener.Prefixes.Add(args(0))
        listener.Start()
        Console.WriteLine("Listening on " & args(0))
        Do
            Dim context = listener.GetContext()
            Dim body = JObject.Parse(New StreamReader(context.Request.InputStream).ReadToEnd())
            Dim email = CStr(body("email"))?.Trim().ToLower()
            Dim token = CStr(body("token"))
            Dim answer As Object = Nothing
            Select Case context.Request.Url.AbsolutePath.Split("/"c).Last()
                Case "request-code"
                    If emails.Contains(email) Then
                        Dim code = New String(Enumerable.Range(0, 6).Select(Function(i) "ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789"(random.Next(36))).ToArray())
                        codes(email) = code
                        Console.WriteLine("To: " & email & Environment.NewLine & "Subject: dorvatra Timer :: Validation :: " & code)
                        answer = New JObject
                    End If
                Case "validate-code"
                    If email IsNot Nothing AndAlso codes.ContainsKey(email) AndAlso codes(email) = CStr(body("code")) Then
                        codes.Remove(email)
                        token = Guid.NewGuid().ToString("N")
                        tokens.Add(token)
                        answer = New JObject From {{"token", token}}
                    End If
                Case "validate-token"
                    If token IsNot Nothing AndAlso tokens.Contains(token) Then answer = New JObject
                Case "activity"
                    If token IsNot Nothing AndAlso tokens.Contains(token) Then
                        Console.WriteLine("Activity: " & CStr(body("activity")) & " " & CStr(body("path")) & " at " & CDate(body("time")).ToString("o"))
                        answer = New JObject
                    End If
            End Select
            If answer Is Nothing Then Console.WriteLine("Refused: " & context.Request.Url.AbsolutePath)
            context.Response.StatusCode = If(answer Is Nothing, 401, 200)
            Dim bytes = Text.Encoding.UTF8.GetBytes(If(answer, New JObject).ToString())
            context.Response.OutputStream.Write(bytes, 0, bytes.Length)
            context.Response.Close()
        Loop
    End Sub
End Module
