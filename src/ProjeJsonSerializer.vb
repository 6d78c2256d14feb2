Imports System.IO
Imports System.Text
Imports System.Text.Json
Imports System.Text.Json.Serialization
Imports System.Text.Encodings.Web

Public Class ProjeJsonSerializer

    ''' <summary>
    ''' Names are written in camelCase but read case-insensitively. Null properties are omitted, so
    ''' on load they take the constructor defaults.
    ''' </summary>
    Private Shared ReadOnly JsonOptions As New JsonSerializerOptions With {
        .WriteIndented = True,
        .DefaultIgnoreCondition = JsonIgnoreCondition.WhenWritingNull,
        .PropertyNamingPolicy = JsonNamingPolicy.CamelCase,
        .Encoder = JavaScriptEncoder.UnsafeRelaxedJsonEscaping,  ' Türkçe karakterleri Unicode yapmadan kaydet
        .PropertyNameCaseInsensitive = True
    }

    ''' <summary>
    ''' Hafriyat projesini Json dosyasına seryalize eder (Kaydeder)
    ''' </summary>
    ''' <param name="proje">Kaydedilecek proje</param>
    ''' <param name="filePath">Json dosya yolu</param>
    Public Shared Sub SerializeToFile(proje As HafriyatProjesi, filePath As String)
        Try
            Dim json As String = JsonSerializer.Serialize(proje, JsonOptions)
            ' Written as UTF-8 without a byte order mark.
            File.WriteAllText(filePath, json, New UTF8Encoding(False))
            Console.WriteLine($"Proje başarıyla kaydedildi: {filePath}")
        Catch ex As Exception
            ' Any failure is rethrown with the original exception kept as InnerException.
            Throw New Exception($"Proje kaydedilirken hata oluştu: {ex.Message}", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Json dosyasından hafriyat projesini derialize eder (Yükler)
    ''' </summary>
    ''' <param name="filePath">Json dosya yolu</param>
    ''' <returns>Yüklenen proje</returns>
    Public Shared Function DeserializeFromFile(filePath As String) As HafriyatProjesi
        Try
            ' A missing file returns Nothing instead of throwing, so callers must check for it.
            If Not File.Exists(filePath) Then
                Return Nothing
            End If

            Dim json As String = File.ReadAllText(filePath, Encoding.UTF8)
            ' A file holding only the JSON literal null also yields Nothing.
            Return JsonSerializer.Deserialize(Of HafriyatProjesi)(json, JsonOptions)
        Catch ex As Exception
            Throw New Exception($"Proje yüklenirken hata oluştu: {ex.Message}", ex)
        End Try
    End Function


End Class
