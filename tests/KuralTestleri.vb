''' <summary>
''' Checks the cut-and-fill engine, the form's scale and unit parsers and the project loader against
''' results worked by hand. Every shape is a square whose points share one pair of levels, so each
''' expected volume is an area times a level difference. The form's private parsers are reached
''' through Cagir inside Calistir, on the UI thread.
''' </summary>
<Collection("UI")>
Public Class KuralTestleri
    Private Shared Function Nokta(tip As String, blok As String, x As Double, y As Double, tzk As Double, tk As Double) As NoktaBilgisi
        Return New NoktaBilgisi With {.NoktaTipi = tip, .BlokAdi = blok, .X = x, .Y = y, .TabiiZeminKotu = tzk, .TesviyeKotu = tk}
    End Function

    ''' <summary>A square outline of the given type, all points with the same levels.</summary>
    Private Shared Function Kare(tip As String, blok As String, x0 As Double, kenar As Double, tzk As Double, tk As Double) As List(Of NoktaBilgisi)
        ' x0 is used as both the x and y offset, so a square runs from (x0, x0) to (x0+kenar,
        ' x0+kenar): side 10 at 0 has area 100, and side 4 at 2 has area 16 and lies inside it.
        Return {(0, 0), (1, 0), (1, 1), (0, 1)}.Select(Function(k) Nokta(tip, blok, x0 + k.Item1 * kenar, x0 + k.Item2 * kenar, tzk, tk)).ToList()
    End Function

    <Fact>
    Public Sub Bahce_dogal_zemin_tesviyeden_yuksekse_kazi_alcaksa_dolgu()
        ' Ground 101 over grade 100 on (100 - 16) gives 84 of cut, so the building footprint is
        ' left out of the plot volume.
        Dim kazi = KaziDolguHesapMotoru.Hesapla(Kare("Arsa", "", 0, 10, 101, 100).Concat(Kare("Bina", "A Blok", 2, 4, 100, 100)).ToList(), 1, New Dictionary(Of String, Double))
        Assert.Equal({84.0, 0.0}, {kazi.ArsaKaziHacmi, kazi.ArsaDolguHacmi})
        ' With no block, ground 99.5 under grade 100 gives 100 * 0.5 = 50 of fill; the net is cut
        ' minus fill.
        Dim dolgu = KaziDolguHesapMotoru.Hesapla(Kare("Arsa", "", 0, 10, 99.5, 100), 1, New Dictionary(Of String, Double))
        Assert.Equal({0.0, 50.0}, {dolgu.ArsaKaziHacmi, dolgu.ArsaDolguHacmi})
        Assert.Equal(-50.0, dolgu.NetKaziDolgu)
    End Sub

    <Fact>
    Public Sub Blok_temel_alt_kotuna_gore_kazi_ya_da_dolgu_takSiz_blok_hacimsiz()
        Dim noktalar = Kare("Bina", "A Blok", 0, 4, 100, 100).Concat(Kare("Bina", "B Blok", 10, 2, 100, 100)).Concat(Kare("Bina", "C Blok", 20, 5, 100, 100)).ToList()
        ' A Blok (area 16, footing 97) gives 3 * 16 = 48 of cut and C Blok (area 25, footing 101)
        ' gives 25 of fill. B Blok has no footing, yet it still gets zero entries in both
        ' dictionaries.
        Dim sonuc = KaziDolguHesapMotoru.Hesapla(noktalar, 1, New Dictionary(Of String, Double) From {{"A Blok", 97}, {"C Blok", 101}})
        Assert.Equal(48.0, sonuc.BlokKaziMiktarlari("A Blok"))
        Assert.Equal({0.0, 0.0}, {sonuc.BlokKaziMiktarlari("B Blok"), sonuc.BlokDolguMiktarlari("B Blok")})
        Assert.Equal(25.0, sonuc.BlokDolguMiktarlari("C Blok"))
        Assert.Equal({48.0, 25.0}, {sonuc.ToplamKazi, sonuc.ToplamDolgu})
    End Sub

    <Fact>
    Public Sub Alanlar_olcegin_karesiyle_buyur()
        ' Scale 2.5 multiplies areas by 6.25: plot 625, block 100. Plot cut is (625 - 100) * 1 =
        ' 525. Block cut is 100 * (100 - 99), measured from natural ground 100 down to footing 99.
        Dim sonuc = KaziDolguHesapMotoru.Hesapla(Kare("Arsa", "", 0, 10, 101, 100).Concat(Kare("Bina", "A Blok", 2, 4, 100, 99)).ToList(), 2.5, New Dictionary(Of String, Double) From {{"A Blok", 99}})
        Assert.Equal({625.0, 100.0}, {sonuc.ArsaAlani, sonuc.ToplamBinaAlani})
        Assert.Equal(525.0 + 100.0, sonuc.ToplamKazi)
    End Sub

    <Fact>
    Public Sub Olcek_bos_ise_1_x_ise_200_sayi_degilse_ya_da_pozitif_degilse_1()
        Dim sonuclar As New List(Of Double)
        Calistir(Sub()
                     Using f As New Form1()
                         ' The padded " 2.5 " shows that input is trimmed; zero and negatives fall
                         ' back to 1 as unparsable text does.
                         For Each metin In {"", "X", " 2.5 ", "0", "-3", "abc"}
                             f.txtOlcek.Text = metin
                             sonuclar.Add(CDbl(Cagir(f, "GetOlcek")))
                         Next
                     End Using
                 End Sub)
        Assert.Equal({1.0, 200.0, 2.5, 1.0, 1.0, 1.0}, sonuclar)
    End Sub

    <Fact>
    Public Sub Birim_katsayisi_mm_cm_m_buyuk_kucuk_harf_duyarsiz_bilinmeyen_metre()
        Dim sonuclar As New List(Of Double)
        Calistir(Sub()
                     Using f As New Form1()
                         For Each birim In {"mm", "Cm", "M", "inch"}
                             sonuclar.Add(CDbl(Cagir(f, "GetBirimCevrimKatsayisi", birim)))
                         Next
                     End Using
                 End Sub)
        Assert.Equal({0.001, 0.01, 1.0, 1.0}, sonuclar)
    End Sub

    <Fact>
    Public Sub Proje_dosyasi_yoksa_Nothing_listeleri_eksikse_bos_listelerle_yuklenir()
        ' A fresh GUID name gives a path that does not exist, which must load as Nothing.
        Assert.Null(ProjeJsonSerializer.DeserializeFromFile(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".hproje")))
        Dim yol = Path.GetTempFileName()
        ' The keys differ in case from the properties and every list is absent, so names match
        ' case-insensitively and defaults fill the rest.
        File.WriteAllText(yol, "{""projeAdi"": ""Eski"", ""OLCEK"": ""250""}")
        Dim proje = ProjeJsonSerializer.DeserializeFromFile(yol)
        Assert.Equal({"Eski", "250", "A Blok"}, {proje.ProjeAdi, proje.Olcek, proje.MevcutBinaBlokAdi})
        Assert.Empty(proje.ArsaNoktaX)
        Assert.Empty(proje.BinaBloklari)
        Assert.Empty(proje.NoktaBilgileri)
        Assert.Empty(proje.BlokTextPositionsKeys)
        Assert.Null(proje.DXFData)
    End Sub
End Class
