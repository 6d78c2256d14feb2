' Keeps the last-entered form values as strings under one per-user registry key and reads them
' back. Every write goes through Kaydet, which shows an error dialog on failure. Every read goes
' through Oku, which returns an empty string instead of failing.
Imports Microsoft.Win32

Public Class RegistryHelper
    Private Const RegistryPath As String = "HKEY_CURRENT_USER\Software\ZalvoVia\HafriyatHesap"

    ' Registry'ye kaydet
    Public Shared Sub Kaydet(anahtar As String, deger As String)
        Try
            ' A Nothing or empty value is stored as an empty string, so Oku later returns "" for
            ' it.
            Registry.SetValue(RegistryPath, anahtar, If(String.IsNullOrEmpty(deger), "", deger))
        Catch ex As Exception
            MessageBox.Show($"Registry kayıt hatası: {ex.Message}", "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ' Registry'den oku
    Public Shared Function Oku(anahtar As String) As String
        Try
            ' GetValue yields Nothing when the key itself is absent and "" when only the value
            ' name is missing.
            Dim sonuc = Registry.GetValue(RegistryPath, anahtar, "")
            Return If(sonuc Is Nothing, "", sonuc.ToString())
        Catch ex As Exception
            ' Hata olursa boş string döndür
            Return ""
        End Try
    End Function

    ' Tüm verileri kaydet
    Public Shared Sub TumBilgileriKaydet(il As String, ilce As String, mimar As String, insaatMuh As String, haritaMuh As String, GuncellemeKontrolusonucu As String)
        Kaydet("SonIl", il)
        Kaydet("SonIlce", ilce)
        Kaydet("SonMimar", mimar)
        Kaydet("SonInsaatMuh", insaatMuh)
        Kaydet("SonHaritaMuh", haritaMuh)
        ' This save timestamp is written but never returned by TumBilgileriOku.
        Kaydet("SonKayitTarihi", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
        Kaydet("GuncellemeKontrolu", GuncellemeKontrolusonucu)
    End Sub

    ' Tüm verileri oku
    Public Shared Function TumBilgileriOku() As (il As String, ilce As String, mimar As String, insaatMuh As String, haritaMuh As String, GuncellemeKontrolu As String)
        Return (
            Oku("SonIl"),
            Oku("SonIlce"),
            Oku("SonMimar"),
            Oku("SonInsaatMuh"),
            Oku("SonHaritaMuh"),
            Oku("GuncellemeKontrolu")
        )
    End Function
End Class
