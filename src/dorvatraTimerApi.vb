Imports System.Net.Http
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

' Client of the dorvatra Timer service at My.Settings.ServiceUrl. Every call answers True or
' False: a refusal, or a service that can't be reached, gives False and never throws.
Public Class dorvatraTimerApi
    Private Shared ReadOnly client As New HttpClient
    Private token As String = ""

    ' Hands in a stored token.
    Public Sub Jwt(token As String)
        Me.token = If(token, "")
    End Sub

    ' Reads the current token back.
    Public Function Jwt() As String
        Return token
    End Function

    Public Function RequestCode(email As String) As Boolean
        Return send("request-code", New With {email}) IsNot Nothing
    End Function

    ' On success the token the service returns is kept.
    Public Function ValidateCode(email As String, code As String) As Boolean
        Dim answer = send("validate-code", New With {email, code})
        If answer Is Nothing Then Return False
        token = JObject.Parse(answer).Value(Of String)("token")
        Return True
    End Function

    Public Function ValidateJWT() As Boolean
        Return send("validate-token", New With {token}) IsNot Nothing
    End Function

    Public Function ReportActivity(path As String, activity As String) As Boolean
        Return send("activity", New With {token, path, activity, .time = DateTime.UtcNow}) IsNot Nothing
    End Function

    ' Posts the body as JSON; the answer's text, or Nothing when refused or unreachable.
    Private Function send(action As String, body As Object) As String
        Try
            Dim content As New StringContent(JsonConvert.SerializeObject(body), Encoding.UTF8, "application/json")
            Dim response = client.PostAsync(My.Settings.ServiceUrl & action, content).Result
            If Not response.IsSuccessStatusCode Then Return Nothing
            Return response.Content.ReadAsStringAsync().Result
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
End Class
