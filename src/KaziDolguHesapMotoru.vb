Public Class KaziDolguHesapMotoru
    
    ''' <summary>
    ''' Kazı ve dolgu hacimlerini ortalama kot farkı yöntemiyle hesaplar.
    ''' </summary>
    ''' <param name="noktalar">Vektörel nokta listesi</param>
    ''' <param name="olcek">Çizim ölçeği (örn: 250 = 1:250)</param>
    ''' <param name="blokTemelAltKotlari">Her blok için temel alt toplam kot (Dictionary: blokAdi -> kot)</param>
    ''' <returns>Kazı ve dolgu hesap sonuçları</returns>
    Public Shared Function Hesapla(noktalar As List(Of NoktaBilgisi), olcek As Double, blokTemelAltKotlari As Dictionary(Of String, Double)) As KaziDolguSonuc
        ' The result is created outside the Try so a partly filled result is still returned when a
        ' step throws. The caller never sees the exception, only the text in DebugBilgisi.
        Dim sonuc As New KaziDolguSonuc() With {
            .KullanilanOlcek = olcek,
            .DebugBilgisi = ""
        }
        
        Try
            ' 1. Arsa ve bina alanlarını ayır
            Dim arsaNoktalari As List(Of NoktaBilgisi) = noktalar.Where(Function(n) n.NoktaTipi = "Arsa").ToList()
            ' NoktaTipi is compared exactly and case-sensitively against "Arsa" and "Bina"; points
            ' of any other type take no part in any area or volume.
            Dim binaNoktalari As List(Of NoktaBilgisi) = noktalar.Where(Function(n) n.NoktaTipi = "Bina").ToList()
            
            ' 2. Arsa alanını hesapla (m² cinsinden - çizim biriminden gerçek birime çevir)
            sonuc.ArsaAlani = AlanHesapla(arsaNoktalari) * (olcek * olcek)
            
            ' 3. Bina alanlarını hesapla (blok bazında)
            sonuc.BinaAlanlari = New Dictionary(Of String, Double)
            ' These are set before the block steps so that a failure earlier than step 5 still
            ' leaves empty dictionaries. Step 5 replaces both.
            sonuc.BlokKaziMiktarlari = New Dictionary(Of String, Double)
            sonuc.BlokDolguMiktarlari = New Dictionary(Of String, Double)
            sonuc.ToplamBinaAlani = 0
            
            ' Points keep their list order inside each group, so each block's points must follow
            ' its outline for the shoelace area to be right.
            Dim binaGruplari = binaNoktalari.GroupBy(Function(n) n.BlokAdi)
            For Each grup In binaGruplari
                ' Area scales with the square of the drawing scale. A 0.04 x 0.04 drawing square
                ' has area 0.0016; at olcek 250 that is 0.0016 * 62500 = 100 m².
                Dim alan As Double = AlanHesapla(grup.ToList()) * (olcek * olcek)
                sonuc.BinaAlanlari(grup.Key) = alan
                sonuc.ToplamBinaAlani += alan
            Next
            
            ' 4. Arsa bahçe hacim hesabı (toplam hacim = bahçe alanı * ortalama kot farkı)
            Dim bahçeSonuc = BahceHacimHesapla(arsaNoktalari, binaNoktalari, sonuc.ArsaAlani, sonuc.ToplamBinaAlani)
            sonuc.ArsaKaziHacmi = bahçeSonuc.Item1
            sonuc.ArsaDolguHacmi = bahçeSonuc.Item2
            
            ' 5. Bina hacim hesabı (her blok için alan * kot farkı)
            Dim binaSonuc = BinaHacimHesapla(binaNoktalari, blokTemelAltKotlari, sonuc.BinaAlanlari)
            sonuc.ToplamBinaKaziHacmi = binaSonuc.Item1
            sonuc.ToplamBinaDolguHacmi = binaSonuc.Item2
            sonuc.BlokKaziMiktarlari = binaSonuc.Item3
            sonuc.BlokDolguMiktarlari = binaSonuc.Item4
            
            ' 6. Toplam hacimleri hesapla
            sonuc.ToplamKazi = sonuc.ArsaKaziHacmi + sonuc.ToplamBinaKaziHacmi
            sonuc.ToplamDolgu = sonuc.ArsaDolguHacmi + sonuc.ToplamBinaDolguHacmi
            ' A positive value means cut exceeds fill; a negative value means fill exceeds cut.
            sonuc.NetKaziDolgu = sonuc.ToplamKazi - sonuc.ToplamDolgu
            
            sonuc.DebugBilgisi = $"Arsa Alanı: {sonuc.ArsaAlani:F2}, Bina Alanı: {sonuc.ToplamBinaAlani:F2}"
            
        Catch ex As Exception
            ' Only the message is kept. Values assigned before the failure remain, and the rest
            ' stay at zero.
            sonuc.DebugBilgisi &= vbCrLf & "Hata: " & ex.Message
        End Try
        
        Return sonuc
    End Function
    
    ''' <summary>
    ''' Poligonun alanını hesaplar (Shoelace formülü kullanarak).
    ''' </summary>
    Private Shared Function AlanHesapla(noktalar As List(Of NoktaBilgisi)) As Double
        ' Fewer than three points enclose no area, so an empty or two-point set gives zero area.
        If noktalar.Count < 3 Then Return 0
        
        Dim alan As Double = 0
        Dim n = noktalar.Count
        
        For i As Integer = 0 To n - 1
            ' The modulo pairs the last point with the first, which closes the polygon.
            Dim j = (i + 1) Mod n
            alan += noktalar(i).X * noktalar(j).Y - noktalar(j).X * noktalar(i).Y
        Next
        
        ' Abs makes the result independent of winding direction. The unit square
        ' (0,0),(1,0),(1,1),(0,1) sums to 2, giving 1.
        alan = Math.Abs(alan) / 2
        Return alan
    End Function
    
    ''' <summary>
    ''' Bahçe kazı ve dolgu hacimlerini hesaplar.
    ''' </summary>
    Private Shared Function BahceHacimHesapla(arsaNoktalari As List(Of NoktaBilgisi), binaNoktalari As List(Of NoktaBilgisi), arsaAlani As Double, binaAlani As Double) As (Double, Double)
        ' Average throws on an empty sequence, so this guard must come first.
        If arsaNoktalari.Count = 0 Then Return (0, 0)
        
        ' Ortalama kot hesapla
        Dim ortalamaTabii As Double = arsaNoktalari.Average(Function(n) n.TabiiZeminKotu)
        ' These are plain point averages with no area weighting. Natural levels 101 and 102 with
        ' grading levels 100 and 100 give a difference of 1.5.
        Dim ortalamaTesviye As Double = arsaNoktalari.Average(Function(n) n.TesviyeKotu)
        
        ' Kot farkı
        Dim kotFarki As Double = ortalamaTabii - ortalamaTesviye
        
        ' Bahçe alanı (arsa alanından bina alanlarını çıkar - ölçek düzeltmesi zaten arsaAlani'nde uygulanmış)
        Dim bahceAlani As Double = Math.Max(0, arsaAlani - binaAlani)
        
        ' Hacim hesabı
        If kotFarki > 0 Then
            ' The whole garden is either cut or fill, never both. A garden of 400 m² with a
            ' difference of 1.5 gives 600 m³ of cut. A zero difference goes to the fill branch
            ' with 0.
            Return (bahceAlani * kotFarki, 0) ' Kazı
        Else
            Return (0, bahceAlani * Math.Abs(kotFarki)) ' Dolgu
        End If
    End Function
    
    ''' <summary>
    ''' Bina kazı ve dolgu hacimlerini hesaplar.
    ''' </summary>
    Private Shared Function BinaHacimHesapla(binaNoktalari As List(Of NoktaBilgisi), blokTemelAltKotlari As Dictionary(Of String, Double), binaAlanlari As Dictionary(Of String, Double)) As (Double, Double, Dictionary(Of String, Double), Dictionary(Of String, Double))
        Dim toplamKazi As Double = 0
        Dim toplamDolgu As Double = 0
        Dim blokKazi As New Dictionary(Of String, Double)
        Dim blokDolgu As New Dictionary(Of String, Double)
        
        ' Her blok için hesaplama yap
        Dim blokGruplari = binaNoktalari.GroupBy(Function(n) n.BlokAdi)
        
        ' A block missing from blokTemelAltKotlari falls back to its own average natural level, so
        ' its difference is zero and it records 0 cut and 0 fill.
        For Each grup In blokGruplari
            Dim blokAdi As String = grup.Key
            Dim blokNoktalari As IEnumerable(Of NoktaBilgisi) = grup
            
            ' Ortalama blok taban kotu
            Dim blokTabanKotu As Double = blokNoktalari.Average(Function(n) n.TabiiZeminKotu)
            
            ' Temel alt kotu (projeden gelir veya ortalamadan alınır)
            Dim temelAltKotu As Double = If(blokTemelAltKotlari.ContainsKey(blokAdi), blokTemelAltKotlari(blokAdi), blokTabanKotu)
            
            ' Kot farkı (pozitif = kazı, negatif = dolgu)
            Dim kotFarki As Double = blokTabanKotu - temelAltKotu
            
            ' Blok alanı
            Dim blokAlani As Double = If(binaAlanlari.ContainsKey(blokAdi), binaAlanlari(blokAdi), 0)
            
            ' Hacim hesabı
            If kotFarki > 0 Then
                ' Example: a block of 200 m² with average natural level 100.0 and foundation level
                ' 97.0 gives 600 m³ of cut.
                blokKazi(blokAdi) = blokAlani * kotFarki
                ' Dolgu yok (0 olarak kaydet)
                blokDolgu(blokAdi) = 0
                toplamKazi += blokAlani * kotFarki
            Else
                ' Kazı yok (0 olarak kaydet)
                blokKazi(blokAdi) = 0
                ' Both dictionaries receive an entry for every block, which lets the report pair
                ' each block's cut with its fill.
                blokDolgu(blokAdi) = blokAlani * Math.Abs(kotFarki)
                toplamDolgu += blokAlani * Math.Abs(kotFarki)
            End If
        Next
        
        Return (toplamKazi, toplamDolgu, blokKazi, blokDolgu)
    End Function
    
End Class
