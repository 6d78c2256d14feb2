' Writes objects as JSON, with camel-case property names, to a REST endpoint built from a base URL
' and a path. PutData replaces the data at the path with an HTTP PUT and reports success as a
' Boolean. PostData sends an HTTP POST and returns the generated key from the response's name
' field. Both turn any exception into False or Nothing, and the async wrappers run them on the
' thread pool.
Imports System.Net
Imports System.IO
Imports System.Text
Imports System.Text.Json
Imports System.Threading.Tasks
Public Class FirebaseService
    ' The setting HAFRIYAT_FIREBASE_URL (an environment variable) points it elsewhere.
    Private ReadOnly baseUrl As String = If(Environment.GetEnvironmentVariable("HAFRIYAT_FIREBASE_URL"), "https://your-project-id-default-rtdb.firebaseio.com/")
    Private ReadOnly jsonOptions As New JsonSerializerOptions With {.PropertyNamingPolicy = JsonNamingPolicy.CamelCase, .WriteIndented = False}

    Public Function PutData(path As String, data As Object) As Boolean
        Try
            Dim json As String = JsonSerializer.Serialize(data, jsonOptions)
            ' The path is appended directly, so baseUrl needs its trailing slash; for example,
            ' path users/5 requests users/5.json under it.
            Dim url As String = $"{baseUrl}{path}.json"

            Using client As New WebClient()
                client.Encoding = Encoding.UTF8
                client.Headers(HttpRequestHeader.ContentType) = "application/json"
                client.UploadString(url, "PUT", json)
            End Using

            Return True
        Catch ex As Exception
            ' Network, HTTP and serialization errors all give False, and no detail is kept.
            Return False
        End Try
    End Function

    Public Function PostData(path As String, data As Object) As String
        Try
            Dim json As String = JsonSerializer.Serialize(data, jsonOptions)
            Dim url As String = $"{baseUrl}{path}.json"

            Using client As New WebClient()
                client.Encoding = Encoding.UTF8
                client.Headers(HttpRequestHeader.ContentType) = "application/json"
                Dim responseJson As String = client.UploadString(url, "POST", json)
                Dim responseData = JsonSerializer.Deserialize(Of Dictionary(Of String, Object))(responseJson)
                ' A response without a name key gives Nothing, the same result as a failure.
                If responseData IsNot Nothing AndAlso responseData.ContainsKey("name") Then
                    Return responseData("name").ToString()
                End If
                Return Nothing
            End Using
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Async Function PutDataAsync(path As String, data As Object) As Task(Of Boolean)
        ' Task.Run moves the blocking WebClient call off the caller's thread; the result and error
        ' handling are those of PutData.
        Return Await Task.Run(Function() PutData(path, data))
    End Function

    Public Async Function PostDataAsync(path As String, data As Object) As Task(Of String)
        Return Await Task.Run(Function() PostData(path, data))
    End Function

End Class
