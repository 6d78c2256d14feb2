' Sends a user's error report as JSON to an HTTP endpoint and tells the user how it went. Clicking
' the send button checks the description, disables the button, gathers machine name, user name,
' assembly version, local timestamp and the trimmed description into a dictionary, serializes it
' with Newtonsoft.Json and posts it through a shared HttpClient. The reply is judged first by
' status code, then by a "success" flag in its JSON body, and only a true flag closes the form.
' The button is restored in Finally unless the form is already disposed.
Imports System.Text
Imports System.Net.Http
Imports Newtonsoft.Json

Public Class HataBildirimForm

    ' Sabitler ve Yapılandırma
    ' The setting HAFRIYAT_HATA_URL (an environment variable) points it elsewhere.
    Private Shared ReadOnly PhpUrl As String = If(Environment.GetEnvironmentVariable("HAFRIYAT_HATA_URL"), "https://www.destek-ornek.example/destek/hatabildirimihafriyathesap.php")
    ''' <summary>
    ''' One client is shared by every instance and reused across sends; after 30 seconds PostAsync
    ''' throws, and the outer Catch shows it as a connection error.
    ''' </summary>
    Private Shared ReadOnly _httpClient As New HttpClient() With {
        .Timeout = TimeSpan.FromSeconds(30)
    }

    ' --- Form Yükleme ve Görsel Ayarlar ---
    Private Sub HataBildirimForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.StartPosition = FormStartPosition.CenterScreen

    End Sub

    ' Yardımcı: Yazılım sürümü
    Private Function YazilimSurumuAl() As String
        Try
            Dim asm = System.Reflection.Assembly.GetExecutingAssembly()
            Dim ver = asm.GetName().Version
            If ver IsNot Nothing Then Return ver.ToString()
        Catch
        End Try
        Return "1.0.0.0"
    End Function

    ' ESC kapat
    Private Sub HataBildirimForm_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub btnKAPAT_Click(sender As Object, e As EventArgs) Handles btnKAPAT.Click
        Me.Close()
    End Sub

    Private Async Sub BtnGonder_Click(sender As Object, e As EventArgs) Handles btnGonder.Click
        ' Whitespace-only text counts as empty, so nothing is sent.
        If String.IsNullOrWhiteSpace(TxtHataaciklamasi.Text) Then
            MessageBox.Show("Lütfen hata açıklamasını giriniz!", "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            TxtHataaciklamasi.Focus()
            Return
        End If

        ' Disabling the button stops a second click from starting a parallel post while the await
        ' is pending.
        btnGonder.Enabled = False
        Dim originalBtnText As String = btnGonder.Text
        btnGonder.Text = "Gönderiliyor..."

        Try
            ' Klasik Dictionary ile veri hazırlama
            Dim jsonData As New Dictionary(Of String, Object)()
            jsonData.Add("bilgisayarAdi", Environment.MachineName)
            jsonData.Add("kullaniciAdi", Environment.UserName)
            jsonData.Add("YazilimSurumu", YazilimSurumuAl())
            ' Local time with no zone, 24-hour clock, so a 2:05 PM send gives an hour part of
            ' "14:05".
            jsonData.Add("ZamanDamga", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
            jsonData.Add("aciklama", TxtHataaciklamasi.Text.Trim())

            ' Serileştirme
            Dim jsonString As String = JsonConvert.SerializeObject(jsonData)
            Dim content As New StringContent(jsonString, Encoding.UTF8, "application/json")

            ' Post
            Dim response As HttpResponseMessage = Await _httpClient.PostAsync(PhpUrl, content)

            ' The body is read before the status check so a server error can show its text.
            Dim responseText As String = Await response.Content.ReadAsStringAsync()

            If Not response.IsSuccessStatusCode Then
                MessageBox.Show("Sunucu Hatası!" & vbCrLf & "Kod: " & response.StatusCode.ToString() & vbCrLf & "Detay: " & responseText, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Return still runs Finally, so the button is re-enabled.
                Return
            End If

            Try
                ' PHP'den dönen JSON'u satırları kesmeden, tek parça olarak okuyoruz.
                Dim jsonResponse = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(responseText)

                ' A body of "null" yields Nothing here, and the resulting exception lands in the
                ' inner Catch as an invalid response; a missing key or false value goes to the
                ' Else branch.
                If jsonResponse.ContainsKey("success") AndAlso Convert.ToBoolean(jsonResponse("success")) = True Then
                    MessageBox.Show("Hata bildiriminiz başarıyla gönderildi!" & vbCrLf &
                    "En kısa sürede düzeltilecektir." & vbCrLf &
                    "Sizi üzmemize rağmen zaman ayırıp yazılımın" & vbCrLf &
                    "gelişimine katkıda bulunduğunuz için minnettarız.",
                    "Teşekkürler", MessageBoxButtons.OK, MessageBoxIcon.Information)

                    ' Başarılı olduysa formu kapat
                    Me.Close()
                Else
                    ' Kayıt başarısız olduysa veya success: false dönerse
                    MessageBox.Show("Sunucu başarısız yanıt döndü:" & vbCrLf & responseText, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

            Catch
                ' Eğer PHP JSON çevirmeye bile başaramadıysa 
                MessageBox.Show("Sunucudan geçersiz yanıt geldi:" & vbCrLf & responseText, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        Catch ex As Exception
            MessageBox.Show("Bağlantı Hatası:" & vbCrLf & ex.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Close on success can dispose the form before Finally runs, so the button is touched
            ' only if the form still exists.
            If Not Me.IsDisposed Then
                btnGonder.Enabled = True
                btnGonder.Text = originalBtnText
            End If
        End Try
    End Sub

End Class
