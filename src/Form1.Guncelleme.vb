' Asks a remote endpoint whether the running version is current, then reports the answer through
' message boxes and the status text of Hangiislemde, and can open the download page in a browser.
' CheckForUpdatesAsync sends the local version as a query parameter and reads an optional set of
' JSON keys. It returns True only when the server reports a newer version. Silent mode suppresses
' the wait cursor and the informational and error dialogs, but the new-version prompt is shown in
' either mode. The IslemTipi enum at the end is independent of the update check.
Imports System.CodeDom
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Net.Http
Imports System.Net.NetworkInformation
Imports System.Text
Imports System.Text.Json
Imports System.Text.Json.Serialization
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Microsoft.Win32
Imports System.Threading
Imports System.Threading.Thread


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Güncelleme"

    Public Async Function CheckForUpdatesAsync(sessizMod As Boolean, Optional guncelIseBildir As Boolean = True) As Task(Of Boolean)
        ' The cursor is captured before any change so the Finally block can put it back.
        Dim eskiImlec = Me.Cursor
        If Not sessizMod Then
            Me.Cursor = Cursors.WaitCursor
            Hangiislemde.Text = "Güncellemeler kontrol ediliyor..."
        End If

        Try
            ' Keeps only the text before the first space, so a product version such as "2.1.0
            ' (test)" is sent as "2.1.0".
            Dim mevcutVersiyon = Application.ProductVersion.Split(" "c)(0).Trim()
            ' The setting HAFRIYAT_GUNCELLEME_URL (an environment variable) points it elsewhere.
            Dim url = If(Environment.GetEnvironmentVariable("HAFRIYAT_GUNCELLEME_URL"), "https://updates.example/Yazilim/HafriyatHesap/HafriyatHesapguncellik.php") &
                  "?versiyon=" & Uri.EscapeDataString(mevcutVersiyon)

            Dim json As String
            Using http As New HttpClient()
                ' Exceeding this 15-second limit makes GetStringAsync throw TaskCanceledException,
                ' which the matching Catch below reports as a timeout.
                http.Timeout = TimeSpan.FromSeconds(15)
                ' Sunucu tarafında analiz için istemci kimliği
                http.DefaultRequestHeaders.UserAgent.ParseAdd("HafriyatHesap-Updater/1.0")
                ' A non-success HTTP status throws HttpRequestException here, so only a successful
                ' body reaches the JSON parsing.
                json = Await http.GetStringAsync(url)
            End Using

            ' Yanıt yapısı (PHP tarafında):
            '   { "guncel": bool,
            '     "versiyon": "sürüm",
            '     "link": "https://...",
            '     "mesaj": "Yenilikler vs.",
            '     "zorunlu": bool,              ' güvenlik düzeltmesi vs.
            '     "tarih": "2026-04-01" }
            Dim guncel = False
            Dim yeniVersiyon = ""
            Dim indirmeLinki = ""
            Dim mesaj = ""
            Dim zorunlu = False
            Dim tarih = ""

            Using doc = JsonDocument.Parse(json)
                Dim root = doc.RootElement

                ' Sunucu hatası veya geçersiz istek durumu
                If root.TryGetProperty("hata", Nothing) Then
                    ' A "hata" key ends the check with False whatever its value is. The status
                    ' text is left as it was, and the cursor is still restored by Finally.
                    Dim hataMesaji = ""
                    If root.TryGetProperty("mesaj", Nothing) Then hataMesaji = root.GetProperty("mesaj").GetString()
                    If Not sessizMod Then
                        MessageBox.Show("Sunucu isteği reddetti:" & vbCrLf & hataMesaji, "Güncelleme Kontrolü",
                                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                    Return False
                End If

                ' Missing keys keep the defaults above, so a reply without "guncel" counts as a
                ' new version. A value of the wrong JSON type throws InvalidOperationException,
                ' which the general Catch handles.
                If root.TryGetProperty("guncel", Nothing) Then guncel = root.GetProperty("guncel").GetBoolean()
                If root.TryGetProperty("versiyon", Nothing) Then yeniVersiyon = root.GetProperty("versiyon").GetString()
                If root.TryGetProperty("link", Nothing) Then indirmeLinki = root.GetProperty("link").GetString()
                If root.TryGetProperty("mesaj", Nothing) Then mesaj = root.GetProperty("mesaj").GetString()
                If root.TryGetProperty("zorunlu", Nothing) Then zorunlu = root.GetProperty("zorunlu").GetBoolean()
                If root.TryGetProperty("tarih", Nothing) Then tarih = root.GetProperty("tarih").GetString()
            End Using

            If guncel Then
                ' Zaten güncel
                If guncelIseBildir AndAlso Not sessizMod Then
                    MessageBox.Show("Yazılımınız güncel." & vbCrLf & vbCrLf & "Mevcut sürüm : v" & mevcutVersiyon,
                                "Güncelleme Kontrolü", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                Hangiislemde.Text = $"Güncelleme: Güncel (v{mevcutVersiyon})"
                ' Returns False because there is nothing to install, even though the check
                ' succeeded.
                Return False
            Else
                ' Yeni sürüm var. Kullanıcıya seçim sun.
                Hangiislemde.Text = $"Güncelleme: Yeni sürüm mevcut (v{yeniVersiyon})"

                Dim bilgi = "⚠ YENİ SÜRÜM MEVCUT ⚠" & vbCrLf & vbCrLf &
                        "Sizin sürümünüz : v" & mevcutVersiyon & "  ← eski" & vbCrLf &
                        "Sunucudaki sürüm : v" & yeniVersiyon & "  ← yeni" & vbCrLf
                If zorunlu Then
                    bilgi &= vbCrLf & "🔴 BU GÜNCELLEME ZORUNLUDUR." & vbCrLf & "Devam etmek için indirmeniz gerekir."
                End If
                If Not String.IsNullOrEmpty(mesaj) Then
                    ' Puts a bullet in front of every CRLF-separated line, so "A" & vbCrLf & "B"
                    ' becomes "• A" & vbCrLf & "• B". Lines separated by a bare LF are not split.
                    bilgi &= vbCrLf & vbCrLf & "Yenilikler:" & vbCrLf & "• " & mesaj.Replace(vbCrLf, vbCrLf & "• ")
                End If
                If Not String.IsNullOrEmpty(tarih) Then
                    bilgi &= vbCrLf & vbCrLf & "Yayın tarihi: " & tarih
                End If
                bilgi &= vbCrLf & vbCrLf & "İndirme sayfasını açmak ister misiniz?"

                ' Zorunlu güncelleme ise sadece "Evet/Hayır" yerine daha acil bir butonla uyar
                Dim buttons As MessageBoxButtons = If(zorunlu, MessageBoxButtons.OKCancel, MessageBoxButtons.YesNo)
                Dim mesajBasligi = If(zorunlu, "ZORUNLU GÜNCELLEME", "Güncelleme Mevcut")
                Dim ikon = If(zorunlu, MessageBoxIcon.Warning, MessageBoxIcon.Question)
                Dim cevap = MessageBox.Show(bilgi, mesajBasligi, buttons, ikon)

                ' OK is the affirmative button in the mandatory dialog and Yes in the optional
                ' one. Any other answer means no download.
                Dim indirme = If(zorunlu, cevap = DialogResult.OK, cevap = DialogResult.Yes)
                Dim indirmeUri As Uri = Nothing
                ' Only an absolute http or https link is opened. An empty, relative or
                ' other-scheme link is skipped without a message, and the method still returns
                ' True.
                If indirme AndAlso Not String.IsNullOrEmpty(indirmeLinki) AndAlso
                   Uri.TryCreate(indirmeLinki, UriKind.Absolute, indirmeUri) AndAlso
                   (indirmeUri.Scheme = Uri.UriSchemeHttps OrElse indirmeUri.Scheme = Uri.UriSchemeHttp) Then
                    Try
                        ' İndirme sayfasını tarayıcıda aç
                        Dim psi As New ProcessStartInfo(indirmeUri.AbsoluteUri) With {
                            .UseShellExecute = True
                        }
                        ' UseShellExecute set to True lets the shell hand the URL to the default
                        ' browser. Without it, Process.Start would try to run the URL as an
                        ' executable.
                        Process.Start(psi)
                        ' The application exits only after the browser launch succeeded. If the
                        ' user declines a mandatory update, or the link is rejected or fails to
                        ' open, the program keeps running.
                        Hangiislemde.Text = $"Güncelleme indiriliyor (v{yeniVersiyon})"

                        ' Zorunlu ise uygulamayı kapat
                        If zorunlu Then Application.Exit()
                    Catch ex As Exception
                        MessageBox.Show("İndirme bağlantısı açılamadı:" & vbCrLf & ex.Message,
                                            "Hata", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End Try
                End If
                ' True means the server announced a newer version, whether or not the download
                ' page was opened.
                Return True
            End If

        Catch ex As HttpRequestException
            ' Connection failures and non-success HTTP statuses land here.
            If Not sessizMod Then
                MessageBox.Show("Güncelleme sunucusuna bağlanılamadı." & vbCrLf & vbCrLf &
                            "İnternet bağlantınızı kontrol edin.", "Bağlantı Hatası",
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            Hangiislemde.Text = "Güncelleme: Bağlantı hatası"
            Return False
        Catch ex As TaskCanceledException
            ' This comes after HttpRequestException and before the general Exception, so a timeout
            ' gets its own message.
            If Not sessizMod Then
                MessageBox.Show("Güncelleme sunucusu yanıt vermedi. Daha sonra tekrar deneyin.",
                            "Zaman Aşımı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            Hangiislemde.Text = "Güncelleme: Zaman aşımı"
            Return False
        Catch ex As JsonException
            ' Raised by JsonDocument.Parse when the body is not valid JSON.
            If Not sessizMod Then
                MessageBox.Show("Sunucudan geçersiz yanıt alındı.",
                            "Sunucu Yanıt Hatası", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            Hangiislemde.Text = "Güncelleme: Geçersiz yanıt"
            Return False
        Catch ex As Exception
            If Not sessizMod Then
                MessageBox.Show("Güncelleme kontrolü sırasında hata:" & vbCrLf & ex.Message,
                            "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Hangiislemde.Text = "Güncelleme: Hata"
            Return False
        Finally
            ' The cursor is restored only in the mode that changed it, on every path including the
            ' early Return statements.
            If Not sessizMod Then
                Me.Cursor = eskiImlec
            End If
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Each member has an explicit Integer value from 0 to 3, so conversions to and from Integer
    ''' depend on these declarations and not on member order.
    ''' </summary>
    Private Enum IslemTipi As Integer
        NOKTAA_EKLEME = 0
        NOKTAA_SILME = 1
        KOT_GUNCELLEME = 2
        NOKTAA_TASIMA = 3
    End Enum

End Class
