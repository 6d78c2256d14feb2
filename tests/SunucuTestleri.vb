''' <summary>
''' Exercises the program's network features against local servers: error reports, update checks run
''' by hand and at startup, and web links. Each test drives Form1 inside Calistir with queued dialog
''' answers. Tests that change process-wide state (an environment variable, the registry or PATH)
''' put it back in a Finally. Results are read from the recorded dialog texts, the server's received
''' reports, the status label or a file.
''' </summary>
<Collection("UI")>
Public Class SunucuTestleri
    <Fact>
    Public Sub Hata_bildirimi_bos_aciklamayi_reddeder_doluyu_gonderir()
        ' The server is shared across tests, so counts are compared with this baseline rather than
        ' with zero.
        Dim onceki = UI.Sunucu.Raporlar.Count
        Calistir(Sub()
                     Using f = AnaForm.Ac()
                         f.HataBildirToolStripMenuItem1.PerformClick()
                     End Using
                 End Sub,
                 Sub(h) CType(h, HataBildirimForm).btnGonder.PerformClick(),
                 Dugme(DialogResult.OK),
                 Sub(h)
                     ' The padding checks that the description is trimmed before it is sent.
                     CType(h, HataBildirimForm).TxtHataaciklamasi.Text = "  Rapor boş çıkıyor  "
                     CType(h, HataBildirimForm).btnGonder.PerformClick()
                 End Sub,
                 Dugme(DialogResult.OK))
        ' Dialog 0 is the form on its first press, 1 the refusal, 2 the same form answered again
        ' after that message, and 3 the thanks.
        Assert.Contains("Lütfen hata açıklamasını", UI.Diyaloglar(1))
        Assert.StartsWith("Teşekkürler", UI.Diyaloglar(3))
        ' Exactly one more report shows that the empty attempt sent nothing.
        Assert.Equal(onceki + 1, UI.Sunucu.Raporlar.Count)
        Assert.Equal("Rapor boş çıkıyor", CStr(UI.Sunucu.Raporlar.Last()("aciklama")))
    End Sub

    ''' <summary>
    ''' Runs a manual update check against a server of its own that reports enYeniSurum. The result
    ''' passes through the local sonuc because VB lambdas cannot capture a ByRef parameter.
    ''' </summary>
    Private Shared Sub GuncellemeDene(enYeniSurum As String, cevap As DialogResult, ByRef durum As String)
        Dim sunucu = SunucuBaslat(enYeniSurum)
        Dim sonuc = ""
        Environment.SetEnvironmentVariable("HAFRIYAT_GUNCELLEME_URL", sunucu.Adres & "guncelleme")
        Try
            Calistir(Sub()
                         Using f = AnaForm.Ac()
                             f.GuncellemeKontrolüYapToolStripMenuItem.PerformClick()
                             ' The menu item is disabled while the check runs, so its return to
                             ' enabled marks the end of the check.
                             Bekle(Function() f.GuncellemeKontrolüYapToolStripMenuItem.Enabled)
                             sonuc = f.Hangiislemde.Text
                         End Using
                     End Sub, Dugme(cevap))
        Finally
            ' Points the URL back at the shared 9999.0 server, which the other tests expect.
            Environment.SetEnvironmentVariable("HAFRIYAT_GUNCELLEME_URL", UI.Sunucu.Adres & "guncelleme")
        End Try
        durum = sonuc
    End Sub

    <Fact>
    Public Sub Guncelleme_kontrolu_yeni_surumu_ve_guncelligi_bildirir()
        Dim durum = ""
        ' 9999.0 is newer than the program's v1.0.0, so the new-version dialog appears and is
        ' declined.
        GuncellemeDene("9999.0", DialogResult.No, durum)
        Assert.Contains("YENİ SÜRÜM MEVCUT", UI.Diyaloglar.Single())
        Assert.Contains("Sizin sürümünüz : v1.0.0  ← eski", UI.Diyaloglar.Single())
        Assert.Contains("v9999.0", durum)
        ' An equal version gives the up-to-date message instead.
        GuncellemeDene("1.0.0", DialogResult.OK, durum)
        Assert.EndsWith("Mevcut sürüm : v1.0.0", UI.Diyaloglar.Single())
        Assert.Contains("Güncel", durum)
    End Sub

    <Fact>
    Public Sub Acilista_guncelleme_ayari_kayda_yazilir_ve_acilista_denetler()
        Dim ayar = "", menu = "", durum = ""
        Try
            Calistir(Sub()
                         Using f = AnaForm.Ac()
                             f.AcilistaGuncellemeAyarToolStripMenuItem.PerformClick()
                             ' AnaForm.Ac stores YAPMA first, so reading YAP proves that the menu
                             ' click toggled the setting.
                             ayar = RegistryHelper.Oku("GuncellemeKontrolu")
                             menu = f.AcilistaGuncellemeAyarToolStripMenuItem.Text
                         End Using
                         Using g As New Form1()
                             g.Show()
                             ' A second Form1 reads the setting at startup and checks against the
                             ' shared 9999.0 server; the No answer declines that update.
                             Bekle(Function() g.Hangiislemde.Text.StartsWith("Güncelleme:"))
                             durum = g.Hangiislemde.Text
                         End Using
                     End Sub, Dugme(DialogResult.OK), Dugme(DialogResult.No))
        Finally
            ' Resets the startup check so that later forms do not run it.
            RegistryHelper.Kaydet("GuncellemeKontrolu", "YAPMA")
        End Try
        Assert.Equal("YAP", ayar)
        Assert.EndsWith("AÇIK", menu)
        Assert.Contains("YENİ SÜRÜM MEVCUT", UI.Diyaloglar(1))
        Assert.Contains("v9999.0", durum)
    End Sub

    <Fact>
    Public Sub Web_baglantilari_cmd_start_ile_acilir()
        Dim klasor = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName
        Dim kayit = Path.Combine(klasor, "acilan.txt")
        ' A recording xdg-open, to which the stand-in cmd of stubs/ hands the URL.
        File.WriteAllText(Path.Combine(klasor, "xdg-open"), $"#!/bin/sh{vbLf}echo ""$1"" >> '{kayit}'{vbLf}")
        ' The script must be executable to be found as a command on PATH.
        Process.Start("chmod", $"+x {klasor}/xdg-open").WaitForExit()
        Dim stubs = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs"))
        Dim eskiPath = Environment.GetEnvironmentVariable("PATH")
        ' The temporary folder comes first so that its recording xdg-open is found before any
        ' other, with the stubs folder next.
        Environment.SetEnvironmentVariable("PATH", $"{klasor}:{stubs}:{eskiPath}")
        Try
            Calistir(Sub()
                         Using f = AnaForm.Ac()
                             Cagir(f, "wwwzalvovia_LinkClicked", f.wwwzalvovia, New LinkLabelLinkClickedEventArgs(f.wwwzalvovia.Links(0)))
                             Cagir(f, "wwwwelvevel_LinkClicked", f.wwwwelvevel, New LinkLabelLinkClickedEventArgs(f.wwwwelvevel.Links(0)))
                             f.WwwzalvovianetToolStripMenuItem1.PerformClick()
                             f.WwwwelvevelcomToolStripMenuItem.PerformClick()
                         End Using
                     End Sub)
            Dim son = DateTime.Now.AddSeconds(10)
            ' The four launches finish on their own, so the test polls for up to 10 seconds until
            ' four URLs are recorded.
            While (Not File.Exists(kayit) OrElse File.ReadAllLines(kayit).Length < 4) AndAlso DateTime.Now < son
                Threading.Thread.Sleep(100)
            End While
        Finally
            Environment.SetEnvironmentVariable("PATH", eskiPath)
        End Try
        ' Sorted, because the launches may record in any order.
        Assert.Equal({"https://www.constructionfirm.example", "https://www.insaat.example", "https://www.softwarevendor.example", "https://www.yazilim.example"},
                     File.ReadAllLines(kayit).OrderBy(Function(u) u))
    End Sub
End Class
