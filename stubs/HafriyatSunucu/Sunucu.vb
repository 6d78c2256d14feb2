' Stand-in for the three servers that HafriyatHesap calls and that can't be reached here, on one
' local port:
'   /firebase/PATH.json  the Firebase Realtime Database (FirebaseService): PUT stores the JSON body
'                        at PATH, POST adds it under a new key, GET returns what is stored; SKT is
'                        always refused.
'   /guncelleme          the update-check page (Form1.CheckForUpdatesAsync), ?versiyon=...
'   /hata                the bug-report page (HataBildirimForm), a JSON report with aciklama.
' Start: mono HafriyatSunucu.exe PORT NEWEST_VERSION
Imports System.Net
Imports System.Text
Imports Newtonsoft.Json.Linq

Public Class Sunucu
    Private ReadOnly dinleyici As New HttpListener()
    Public ReadOnly Adres As String
    Private ReadOnly enYeniSurum As Version
    Private ReadOnly baslamaTarihi As String = Date.Today.ToString("yyyy-MM-dd")
    Private ReadOnly veriler As New JObject()
    ''' <summary>The bug reports received, in the order they came.</summary>
    Public ReadOnly Raporlar As New List(Of JObject)

    Public Sub New(port As Integer, enYeniSurum As String)
        Adres = $"http://127.0.0.1:{port}/"
        Me.enYeniSurum = Version.Parse(enYeniSurum)
        dinleyici.Prefixes.Add(Adres)
    End Sub

    Public Shared Sub Main(args As String())
        Dim sunucu As New Sunucu(CInt(args(0)), args(1))
        sunucu.Baslat()
        Console.WriteLine($"HafriyatSunucu {sunucu.Adres} (en yeni sürüm {args(1)})")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Public Sub Baslat()
        dinleyici.Start()
        Task.Run(AddressOf Dinle)
    End Sub

    Private Async Function Dinle() As Task
        While dinleyici.IsListening
            Dim baglam = Await dinleyici.GetContextAsync()
            Dim durum = 200
            Dim yanit As JToken
            Try
                Dim govde = New StreamReader(baglam.Request.InputStream, Encoding.UTF8).ReadToEnd()
                Dim yol = baglam.Request.Url.AbsolutePath
                If yol.StartsWith("/firebase/") AndAlso yol.EndsWith(".json") Then
                    Dim parcalar = yol.Substring(10, yol.Length - 15).Split({"/"c}, StringSplitOptions.RemoveEmptyEntries)
                    If parcalar.FirstOrDefault() = "SKT" Then
                        durum = 401
                        yanit = New JObject From {{"error", "Permission denied"}}
                    Else
                        yanit = Firebase(baglam.Request.HttpMethod, parcalar, govde)
                    End If
                ElseIf yol = "/guncelleme" Then
                    yanit = Guncelleme(baglam.Request.QueryString("versiyon"))
                ElseIf yol = "/hata" Then
                    yanit = HataRaporu(govde)
                Else
                    durum = 404
                    yanit = New JObject From {{"error", "Not found"}}
                End If
            Catch ex As Exception
                durum = 400
                yanit = New JObject From {{"error", ex.Message}}
            End Try
            Dim bayt = Encoding.UTF8.GetBytes(yanit.ToString(Newtonsoft.Json.Formatting.None))
            baglam.Response.StatusCode = durum
            baglam.Response.ContentType = "application/json; charset=utf-8"
            baglam.Response.OutputStream.Write(bayt, 0, bayt.Length)
            baglam.Response.Close()
        End While
    End Function

    Private Function Firebase(yontem As String, parcalar As String(), govde As String) As JToken
        SyncLock veriler
            If yontem = "GET" Then
                Dim dugum As JToken = veriler
                For Each p In parcalar
                    dugum = If(TryCast(dugum, JObject)?(p), JValue.CreateNull())
                Next
                Return dugum.DeepClone()
            End If
            Dim deger = JToken.Parse(govde)
            Dim ust As JObject = veriler
            For Each p In parcalar.Take(parcalar.Length - If(yontem = "PUT", 1, 0))
                If TypeOf ust(p) IsNot JObject Then ust(p) = New JObject()
                ust = CType(ust(p), JObject)
            Next
            If yontem = "PUT" Then
                ' With no path segments, as for /firebase/.json, Last throws and the request gets
                ' 400, whereas Firebase lets a PUT replace the root.
                ust(parcalar.Last()) = deger
                Return deger
            End If
            ' PATCH and DELETE, which the Firebase REST API accepts, end here as 400 errors,
            ' because only GET, PUT and POST are handled.
            If yontem <> "POST" Then Throw New InvalidOperationException($"{yontem} bilinmiyor")
            ' Firebase push keys are 20-character, time-ordered IDs; here a key is a dash, the UTC
            ' tick count in hex and the child count in hex, so its length differs from a real one.
            Dim anahtar = "-" & DateTime.UtcNow.Ticks.ToString("x") & ust.Count.ToString("x")
            ust(anahtar) = deger
            Return New JObject From {{"name", anahtar}}
        End SyncLock
    End Function

    Private Function Guncelleme(versiyon As String) As JToken
        If String.IsNullOrEmpty(versiyon) Then
            Return New JObject From {{"hata", True}, {"mesaj", "versiyon parametresi eksik"}}
        End If
        Return New JObject From {
            {"guncel", Version.Parse(versiyon.Split("-"c)(0)) >= enYeniSurum},
            {"versiyon", enYeniSurum.ToString()},
            {"link", Adres & "indir/HafriyatHesap-" & enYeniSurum.ToString() & ".zip"},
            {"mesaj", $"HafriyatHesap v{enYeniSurum} yayında."},
            {"zorunlu", False},
            {"tarih", baslamaTarihi}
        }
    End Function

    Private Function HataRaporu(govde As String) As JToken
        Dim rapor = JObject.Parse(govde)
        If String.IsNullOrWhiteSpace(CStr(rapor("aciklama"))) Then
            Return New JObject From {{"success", False}, {"mesaj", "aciklama eksik"}}
        End If
        SyncLock Raporlar
            Raporlar.Add(rapor)
        End SyncLock
        Console.WriteLine("Hata bildirimi: " & CStr(rapor("aciklama")))
        Return New JObject From {{"success", True}}
    End Function
End Class
