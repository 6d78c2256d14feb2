Imports Newtonsoft.Json

Partial Public Class Form1
    Inherits Form

#Region "Event Handler Metodları"

    ''' <summary>
    ''' Belirli bir worldPoint'in hangi bloğun içinde kaldığını kontrol eder.
    ''' </summary>
    Private Function FindClickedBlok(worldPoint As PointF, centerX As Double, centerY As Double) As (Boolean, String)
        ' Tüm bina bloklarını kontrol et
        For Each kvp In binaBloklari
            ' Blocks with fewer than three points are skipped. The first block in key order whose
            ' bounding box holds the click wins, so overlapping boxes resolve alphabetically.
            If kvp.Value.Count > 2 Then
                Dim screenPoints = kvp.Value.Select(Function(p) WorldToScreen(p, centerX, centerY)).ToArray()

                ' Ekran koordinatında bloğun içine tıklandı mı kontrol et
                Dim clickPoint = WorldToScreen(worldPoint, centerX, centerY)

                ' Basit bir bounding box kontrolü
                Dim minX = screenPoints.Min(Function(p) p.X)
                Dim maxX = screenPoints.Max(Function(p) p.X)
                Dim minY = screenPoints.Min(Function(p) p.Y)
                Dim maxY = screenPoints.Max(Function(p) p.Y)

                ' The test is against the axis-aligned bounding box, not the polygon itself, so
                ' clicks in a concave notch or near a slanted edge still count as inside.
                If clickPoint.X >= minX AndAlso clickPoint.X <= maxX AndAlso clickPoint.Y >= minY AndAlso clickPoint.Y <= maxY Then
                    Return (True, kvp.Key)
                End If
            End If
        Next

        Return (False, "")
    End Function

    ''' <summary>
    ''' Mouse hareket ettiğinde yapılacak işlemler (taşıma için)
    ''' </summary>
    Private Sub Panel_Vaziyet_MouseMove(sender As Object, e As MouseEventArgs) Handles Panel_Vaziyet.MouseMove
        If isDragging Then
            ' Mouse sürükleniyorsa, ekranı kaydır
            offsetX += (e.X - lastMousePos.X) / scaleFactor
            offsetY -= (e.Y - lastMousePos.Y) / scaleFactor
            ' The reference point is updated on every move so the next delta is measured from
            ' here, not from where the drag started.
            lastMousePos = e.Location
            Panel_Vaziyet.Invalidate()
        ElseIf isTasiMode AndAlso Not String.IsNullOrEmpty(tasinanNesneTipi) Then
            ' Taşıma modu aktifse blok yazısı fareyi takip eder
            Dim centerX As Double = Panel_Vaziyet.Width / 2
            Dim centerY As Double = Panel_Vaziyet.Height / 2
            Dim worldPoint = ScreenToWorld(New PointF(e.X, e.Y), centerX, centerY)
            ' ANA BLOK YAZISININ POZISYONUNU GÜNCELLE (yeni yöntem)
            If blokTextWorldPositions.ContainsKey(tasinanBlokAdi) Then
                blokTextWorldPositions(tasinanBlokAdi) = worldPoint
            End If
            Panel_Vaziyet.Invalidate()
        ElseIf isArsaMode OrElse isBinaMode Then
            Dim centerX As Double = Panel_Vaziyet.Width / 2
            Dim centerY As Double = Panel_Vaziyet.Height / 2
            Dim worldPoint = ScreenToWorld(New PointF(e.X, e.Y), centerX, centerY)
            ' The snap target is recomputed on every move in point-adding modes and becomes
            ' Nothing when no point lies within tolerance.
            currentSnapPoint = FindClosestSnapPoint(worldPoint)
            Panel_Vaziyet.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Mouse düğmesi bırakıldığında yapılacak işlemler
    ''' </summary>
    Private Sub Panel_Vaziyet_MouseUp(sender As Object, e As MouseEventArgs) Handles Panel_Vaziyet.MouseUp
        ' Only the left button ends a label move. isDragging is cleared below for any button.
        If isTasiMode AndAlso Not String.IsNullOrEmpty(tasinanNesneTipi) AndAlso e.Button = MouseButtons.Left Then
            ' Taşıma işlemi biter (isimler serbest bırakılır)
            Hangiislemde.Text = $"Taşıma tamamlandı: {tasinanBlokAdi}"
            ' Taşıma değişkenlerini sıfırla
            tasinanNesneTipi = ""
            tasinanBlokAdi = ""
            tasinanBaslangicNoktasi = PointF.Empty
            Panel_Vaziyet.Invalidate()
        End If

        isDragging = False
    End Sub

    ''' <summary>
    ''' Fare tekerleği ile yakınlaştırma/uzaklaştırma yapıldığında yapılacak işlemler
    ''' </summary>
    Private Sub Panel_Vaziyet_MouseWheel(sender As Object, e As MouseEventArgs)
        ' The old scale is captured before the change because ScaleBlockTextPositions needs both
        ' values. One step in followed by one step out restores the previous scale, apart from
        ' floating-point rounding.
        Dim oldScaleFactor = scaleFactor
        ' Fare tekerleği ile yakınlaştırma/uzaklaştırma
        If e.Delta > 0 Then
            scaleFactor *= 1.2
        Else
            scaleFactor /= 1.2
        End If

        ' Blok isim yazılarının konumlarını ölçeklemeye göre güncelle
        ScaleBlockTextPositions(oldScaleFactor, scaleFactor)

        Panel_Vaziyet.Invalidate()
    End Sub

    ''' <summary>
    ''' Verilen çalışma noktasına en yakın snap noktasını bulur.
    ''' </summary>
    Private Function FindClosestSnapPoint(worldPoint As PointF) As PointF?
        ' With no snap points there is nothing to snap to. Otherwise ties keep the earliest point
        ' in the list.
        If snapPoints.Count = 0 Then Return Nothing

        Dim closestPoint As PointF = snapPoints(0)
        Dim minDistance As Single = GetDistance(worldPoint, closestPoint)

        For i As Integer = 1 To snapPoints.Count - 1
            Dim distance As Single = GetDistance(worldPoint, snapPoints(i))
            If distance < minDistance Then
                minDistance = distance
                closestPoint = snapPoints(i)
            End If
        Next

        ' World mesafesini ekran pikseline çevir
        Dim screenDistance As Double = minDistance * scaleFactor

        If screenDistance <= snapTolerance Then
            Return closestPoint
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' İki nokta arasındaki mesafeyi hesaplar.
    ''' </summary>
    Private Function GetDistance(p1 As PointF, p2 As PointF) As Single
        Return CSng(Math.Sqrt((p1.X - p2.X) ^ 2 + (p1.Y - p2.Y) ^ 2))
    End Function

    ''' <summary>
    ''' Verilen dünya noktasına en yakın nokta bilgisini bulur.
    ''' </summary>
    Private Function FindClickedNokta(worldPoint As PointF, centerX As Double, centerY As Double) As (Boolean, String, Integer)
        ' Arsa noktalarını kontrol et
        For i As Integer = 0 To arsaNoktalari.Count - 1
            Dim arsaNoktasi = arsaNoktalari(i)
            Dim arsaScreen = WorldToScreen(arsaNoktasi, centerX, centerY)
            Dim tiklanan = WorldToScreen(worldPoint, centerX, centerY)

            ' The 8 px radius is measured on screen, so the world-unit hit area shrinks as the
            ' user zooms in.
            If GetDistance(arsaScreen, tiklanan) <= 8 Then ' 8 piksel tolerans
                Return (True, "Arsa", i)
            End If
        Next

        ' Bina noktalarını kontrol et; bulunan noktanın bloğu mevcut blok olur
        For Each blok In binaBloklari
            For i As Integer = 0 To blok.Value.Count - 1
                Dim binaNoktasi = blok.Value(i)
                Dim binaScreen = WorldToScreen(binaNoktasi, centerX, centerY)
                Dim tiklanan = WorldToScreen(worldPoint, centerX, centerY)

                If GetDistance(binaScreen, tiklanan) <= 8 Then ' 8 piksel tolerans
                    mevcutBinaBlokAdi = blok.Key
                    Return (True, "Bina", i)
                End If
            Next
        Next

        Return (False, "", -1)
    End Function

    ''' <summary>
    ''' Seçilen nokta için nokta editör formunu gösterir.
    ''' </summary>
    Private Sub ShowNoktaEditor(tip As String, index As Integer)
        Dim noktaListesi = If(tip = "Arsa", arsaNoktalari, binaBloklari(mevcutBinaBlokAdi))
        Dim noktaAdi = If(tip = "Arsa", $"Arsa {index + 1}", $"{mevcutBinaBlokAdi} {index + 1}. Nokta")

        ' Yerel nokta ve nokta bilgisi
        Dim nokta = noktaListesi(index)
        ' A record matches on type, block name and exact X/Y equality. A point moved even slightly
        ' no longer finds its record, and two identical coordinates in one block share a record.
        Dim noktaBilgisi = noktaBilgileri.FirstOrDefault(Function(n) n.NoktaTipi = tip AndAlso
                                                                n.BlokAdi = If(tip = "Bina", mevcutBinaBlokAdi, "") AndAlso
                                                                n.X = nokta.X AndAlso
                                                                n.Y = nokta.Y)

        ' Nokta bilgisi yoksa oluştur
        If noktaBilgisi Is Nothing Then
            noktaBilgisi = New NoktaBilgisi() With {
            .NoktaAdi = noktaAdi,
            .X = nokta.X,
            .Y = nokta.Y,
            .TabiiZeminKotu = 100,
            .TesviyeKotu = 100,
            .NoktaTipi = tip,
            .BlokAdi = If(tip = "Bina", mevcutBinaBlokAdi, "")
        }
        End If

        ' Nokta editörü formunu aç
        Using noktaForm As New KotGirisForm(noktaAdi, 100, 100)
            noktaForm.TabiiZeminKotu = noktaBilgisi.TabiiZeminKotu
            noktaForm.TesviyeKotu = noktaBilgisi.TesviyeKotu

            If noktaForm.ShowDialog() = DialogResult.OK Then
                ' Önceki değerler
                Dim oncekiTabiiZeminKotu = noktaBilgisi.TabiiZeminKotu
                Dim oncekiTesviyeKotu = noktaBilgisi.TesviyeKotu

                noktaBilgisi.TabiiZeminKotu = noktaForm.TabiiZeminKotu
                noktaBilgisi.TesviyeKotu = noktaForm.TesviyeKotu
                ' A new record is only kept once its levels are given; a cancelled dialog adds none.
                If Not noktaBilgileri.Contains(noktaBilgisi) Then noktaBilgileri.Add(noktaBilgisi)

                ' Geçmişe kaydet
                noktaGecmisi.Push((IslemTipi.KOT_GUNCELLEME, tip, nokta, index, noktaBilgisi, Nothing, (oncekiTabiiZeminKotu, oncekiTesviyeKotu)))

                ' Arayüzü güncelle
                NoktaTablosunuDoldur()
                HesaplamalariGuncelle()
                Panel_Vaziyet.Invalidate()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Hesaplamaları günceller.
    ''' </summary>
    Private Sub HesaplamalariGuncelle()
        ' Clearing first keeps an earlier error message from staying visible after a successful
        ' recalculation.
        txt_DEBUGER.Clear()
        ' With no points the totals are set to zero and the engine is not called.
        If noktaBilgileri.Count = 0 Then
            TxtKaziMiktari.Text = "0.00 m³"
            TxtDolguMiktari.Text = "0.00 m³"
            Return
        End If

        ' This method runs after every point edit. Errors are written to the debug box instead of
        ' opening a dialog, and unlike btnHesapla it does not require any foundation levels.
        Try
            ' Ölçeği al
            Dim olcek As Double = GetOlcek()

            ' KaziDolguHesapMotoru kullanarak hesaplamaları yap (temel alt kotu ile)
            Dim sonuc As KaziDolguSonuc = KaziDolguHesapMotoru.Hesapla(noktaBilgileri, olcek, blokTemelAltKotlari)

            TxtKaziMiktari.Text = $"{sonuc.ToplamKazi:F2} m³"
            TxtDolguMiktari.Text = $"{sonuc.ToplamDolgu:F2} m³"

            ' Detaylı sonucu debug textbox'ın Tag'ine sakla
            txt_DEBUGER.Tag = sonuc.ToString()
        Catch ex As Exception
            txt_DEBUGER.Text = $"Hesaplama hatası: {ex.Message}"
        End Try
    End Sub

    ''' <summary>
    ''' Arsa noktası ekleme moduna geçirir.
    ''' </summary>
    Private Sub btnArsaNoktaEkle_Click(sender As Object, e As EventArgs) Handles btnArsaNoktaEkle.Click
        ' Parcel and building modes are exclusive, and entering a mode clears the selection.
        isArsaMode = True
        isBinaMode = False
        seciliNoktaIndex = -1

        Hangiislemde.Text = "Arsa noktası ekleme modu aktif. Sağ tıklayarak nokta ekleyin. En az 3 nokta ekledikten sonra otomatik kapalı alan oluşturulacak."
    End Sub

    ''' <summary>
    ''' Bina noktası ekleme moduna geçirir.
    ''' </summary>
    Private Sub btnBinaNoktaEkle_Click(sender As Object, e As EventArgs) Handles btnBinaNoktaEkle.Click
        isBinaMode = True
        isArsaMode = False
        seciliNoktaIndex = -1

        ' Mevcut blok isimlerini bul
        Dim mevcutBloklar As New List(Of String)
        ' Cancelling or failing the block choice below leaves both point modes off, because
        ' isArsaMode was already cleared.
        If binaBloklari IsNot Nothing AndAlso binaBloklari.Count > 0 Then
            mevcutBloklar = binaBloklari.Keys.ToList()
        End If

        ' Eğer hiç blok yoksa, otomatik A Blok oluştur
        If mevcutBloklar.Count = 0 Then
            ' İlk bloğu otomatik "A Blok" olarak oluştur
            If Not binaBloklari.ContainsKey("A Blok") Then
                binaBloklari.Add("A Blok", New List(Of PointF)())
            End If
            mevcutBinaBlokAdi = "A Blok"
            Hangiislemde.Text = "İlk blok 'A Blok' olarak oluşturuldu. Bina noktası ekleme modu aktif."

        ElseIf mevcutBloklar.Count = 1 Then
            ' Tek blok varsa, o bloğu otomatik seç
            mevcutBinaBlokAdi = mevcutBloklar(0)
            Hangiislemde.Text = $"Bina noktası ekleme modu aktif ({mevcutBinaBlokAdi}). Sağ tıklayarak nokta ekleyin."

        Else
            ' Birden fazla blok varsa, BlokSecimForm aç
            Try
                Using blokForm As New BlokSecimForm(mevcutBloklar)
                    If blokForm.ShowDialog() = DialogResult.OK Then
                        mevcutBinaBlokAdi = blokForm.SecilenBlok
                        MessageBox.Show($"Bina noktası ekleme modu aktif ({mevcutBinaBlokAdi}). Sağ tıklayarak nokta ekleyin.", "Bilgi", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        ' Kullanıcı iptal etti
                        isBinaMode = False
                        Return
                    End If
                End Using
            Catch ex As Exception
                MessageBox.Show($"Blok seçiminde hata: {ex.Message}", "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
                isBinaMode = False
                Return
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Farenin sağ tuşu ile tıklandığında nokta ekleme işlemini yapar.
    ''' </summary>
    Private Sub AddNokta(point As PointF)
        If isArsaMode Then
            AddArsaNoktasi(point)
        ElseIf isBinaMode Then
            AddBinaNoktasi(point)
        End If
    End Sub

    ''' <summary>
    ''' Arsa noktası ekler.
    ''' </summary>
    Private Sub AddArsaNoktasi(point As PointF)
        ' The point is added before the dialog so the list count gives its 1-based name, for
        ' example "Arsa 3" for the third point. A cancel removes it again from the end.
        arsaNoktalari.Add(point)
        Dim noktaIndex = arsaNoktalari.Count

        ' Kot giriş formu açılır
        Dim noktaAdi = $"Arsa {noktaIndex}"
        Using kotForm As New KotGirisForm(noktaAdi, 100, 100)
            If kotForm.ShowDialog() = DialogResult.OK Then
                ' Nokta bilgilerini ekle
                Dim yeniNokta As New NoktaBilgisi() With {
                    .NoktaAdi = noktaAdi,
                    .X = point.X,
                    .Y = point.Y,
                    .TabiiZeminKotu = kotForm.TabiiZeminKotu,
                    .TesviyeKotu = kotForm.TesviyeKotu,
                    .NoktaTipi = "Arsa",
                    .BlokAdi = ""
                }
                noktaBilgileri.Add(yeniNokta)

                ' Geçmişe kaydet
                If noktaGecmisi Is Nothing Then
                    noktaGecmisi = New Stack(Of (IslemTipi, String, PointF, Integer, NoktaBilgisi, NoktaBilgisi, (Double, Double)))
                End If
                ' Count - 1 is the zero-based index of the point just added.
                noktaGecmisi.Push((IslemTipi.NOKTAA_EKLEME, "Arsa", point, arsaNoktalari.Count - 1, Nothing, yeniNokta, Nothing))

                NoktaTablosunuDoldur()
                HesaplamalariGuncelle()
            Else
                ' Kullanıcı vazgeçerse, eklenen noktayı geri al
                arsaNoktalari.RemoveAt(arsaNoktalari.Count - 1)
            End If
        End Using

        Panel_Vaziyet.Invalidate()
    End Sub

    ''' <summary>
    ''' Bina noktası ekler.
    ''' </summary>
    Private Sub AddBinaNoktasi(point As PointF)
        ' Bina noktasını mevcut bloğa ekle
        If Not binaBloklari.ContainsKey(mevcutBinaBlokAdi) Then
            binaBloklari.Add(mevcutBinaBlokAdi, New List(Of PointF)())
        End If

        Dim mevcutBlok = binaBloklari(mevcutBinaBlokAdi)
        mevcutBlok.Add(point)

        ' Numbering is 1-based within the current block, so each block starts again at "1. Nokta".
        Dim noktaIndex = mevcutBlok.Count
        Dim noktaAdi = $"{mevcutBinaBlokAdi} {noktaIndex}. Nokta"

        ' Kot giriş formu açılır
        Using kotForm As New KotGirisForm(noktaAdi, 100, 100)
            If kotForm.ShowDialog() = DialogResult.OK Then
                ' Nokta bilgilerini ekle
                Dim yeniNokta As New NoktaBilgisi() With {
                    .NoktaAdi = noktaAdi,
                    .X = point.X,
                    .Y = point.Y,
                    .TabiiZeminKotu = kotForm.TabiiZeminKotu,
                    .TesviyeKotu = kotForm.TesviyeKotu,
                    .NoktaTipi = "Bina",
                    .BlokAdi = mevcutBinaBlokAdi
                }
                noktaBilgileri.Add(yeniNokta)

                ' Geçmişe kaydet
                If noktaGecmisi Is Nothing Then
                    noktaGecmisi = New Stack(Of (IslemTipi, String, PointF, Integer, NoktaBilgisi, NoktaBilgisi, (Double, Double)))
                End If
                noktaGecmisi.Push((IslemTipi.NOKTAA_EKLEME, "Bina", point, mevcutBlok.Count - 1, Nothing, yeniNokta, Nothing))

                NoktaTablosunuDoldur()
                HesaplamalariGuncelle()
            Else
                ' Kullanıcı vazgeçerse, eklenen noktayı geri al
                mevcutBlok.RemoveAt(mevcutBlok.Count - 1)
            End If
        End Using

        Panel_Vaziyet.Invalidate()
    End Sub

    ''' <summary>
    ''' Yakınlaştırma butonuna tıklandığında yapılacak işlemler
    ''' </summary>
    Private Sub btnZoomIn_Click(sender As Object, e As EventArgs) Handles btnZoomIn.Click
        Dim oldScaleFactor = scaleFactor
        ' Yakınlaştırma
        scaleFactor *= 1.2

        ScaleBlockTextPositions(oldScaleFactor, scaleFactor)

        Panel_Vaziyet.Invalidate()
    End Sub

    ''' <summary>
    ''' Uzaklaştırma butonuna tıklandığında yapılacak işlemler
    ''' </summary>
    Private Sub btnZoomOut_Click(sender As Object, e As EventArgs) Handles btnZoomOut.Click
        Dim oldScaleFactor = scaleFactor
        ' Uzaklaştırma
        scaleFactor /= 1.2

        ' Blok isim yazılarının konumlarını ölçeklemeye göre güncelle
        ScaleBlockTextPositions(oldScaleFactor, scaleFactor)

        Panel_Vaziyet.Invalidate()
    End Sub

    ''' <summary>
    ''' Yakınlaştırmayı sıfırla butonuna tıklandığında yapılacak işlemler
    ''' </summary>
    Private Sub btnZoomExtends_Click(sender As Object, e As EventArgs) Handles btnZoomExtends.Click
        ZOOMEXTENDS()
    End Sub

    ''' <summary>
    ''' Ölçek değiştiğinde blok isim yazılarının konumlarını yeniden hesaplar
    ''' </summary>
    Private Sub ScaleBlockTextPositions(eskiScale As Double, yeniScale As Double)
        If blokTextPositions.Count = 0 Then Return
        Try
            ' Ölçek oranını hesapla
            Dim scaleRatio As Double = yeniScale / eskiScale
            ' Panel merkezi koordinatlarını al (offset'leri kullanarak)
            Dim centerX As Double = -offsetX ' Panel merkezi X
            Dim centerY As Double = -offsetY ' Panel merkezi Y
            ' Dictionary'yi güncelle
            Dim updatedPositions As New Dictionary(Of String, PointF)
            For Each kvp In blokTextPositions
                ' Merkeze göre mesafeyi hesapla
                Dim originalPos = kvp.Value
                Dim relativeX = originalPos.X - centerX
                Dim relativeY = originalPos.Y - centerY
                ' Ölçekle
                Dim scaledX As Double = centerX + (relativeX * scaleRatio)
                Dim scaledY As Double = centerY + (relativeY * scaleRatio)
                updatedPositions.Add(kvp.Key, New PointF(CSng(scaledX), CSng(scaledY)))
            Next

            ' Ana dictionary'yi clear ve kopyala
            blokTextPositions.Clear()
            For Each kvp In updatedPositions
                blokTextPositions.Add(kvp.Key, kvp.Value)
            Next

        Catch ex As Exception
            Hangiislemde.Text = $"Ölçekleme hatası: {ex.Message}"
        End Try
    End Sub

    ''' <summary>
    ''' Hesaplama düğmesine tıklandığında yapılacak işlemler
    ''' </summary>
    Private Sub btnHesapla_Click(sender As Object, e As EventArgs) Handles btnHesapla.Click
        If noktaBilgileri.Count = 0 Then
            MessageBox.Show("Hesaplama yapabilmek için en az bir nokta eklemelisiniz.", "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Try
            ' Ölçeği al
            Dim olcek As Double = GetOlcek()

            ' Önce en az bir blok için temel alt kotu girilmiş mi kontrol et
            If blokTemelAltKotlari.Count = 0 Then
                MessageBox.Show("Lütfen önce bloklar için temel alt kotu giriniz.", "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If

            ' KaziDolguHesapMotoru kullanarak hesaplamaları yap (temel alt kotu ile)
            Dim sonuc As KaziDolguSonuc = KaziDolguHesapMotoru.Hesapla(noktaBilgileri, olcek, blokTemelAltKotlari)

            TxtKaziMiktari.Text = $"{sonuc.ToplamKazi:F2} m³"
            TxtDolguMiktari.Text = $"{sonuc.ToplamDolgu:F2} m³"
            txt_DEBUGER.Tag = sonuc.ToString()

            ' The dialog shows the same text that is stored in the Tag.
            MessageBox.Show(CStr(txt_DEBUGER.Tag), "Hesaplama Sonuçları", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show($"Hesaplama sırasında hata oluştu: {ex.Message}", "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Temizle düğmesine tıklandığında yapılacak işlemler
    ''' </summary>
    Private Sub btnTemizle_Click(sender As Object, e As EventArgs) Handles btnTemizle.Click
        Hangiislemde.Text = "Çizim ekranı temizlensin mi diye soruluyor. Eminseniz 'EVET', değilseniz 'HAYIR' butonuna basın."

        Dim result = MessageBox.Show("Çizim ekranı temizlenecek. Emin misiniz?", "Onay", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)

        If result = DialogResult.Yes Then
            dgNOKTALAR.Rows.Clear()

            noktaBilgileri.Clear()
            arsaNoktalari.Clear()
            ' Sadece user input noktalarını temizle, var olan çizim verisini koru

            ' binaBloklari'yi temizle ve sadece A Blok'u tut
            binaBloklari.Clear()
            binaBloklari.Add("A Blok", New List(Of PointF)())
            mevcutBinaBlokAdi = "A Blok"

            TxtKaziMiktari.Clear()
            TxtDolguMiktari.Clear()
            seciliNoktaIndex = -1
            Panel_Vaziyet.Invalidate()

            Hangiislemde.Text = "Arsa ve bina noktaları temizlendi. DXF çizimi korundu."
        Else
            Return
        End If
    End Sub

    ''' <summary>
    ''' Blok ekleme düğmesine tıklandığında yapılacak işlemler
    ''' </summary>
    Private Sub btnYeniBlokEkle_Click(sender As Object, e As EventArgs) Handles btnYeniBlokEkle.Click
        Dim blokAdi = InputBox("Yeni bina bloğu adını girin:", "Blok Ekle", $"{GetNextBlokHarfi()} Blok")

        ' InputBox returns an empty string on cancel, so an empty answer adds nothing.
        If Not String.IsNullOrEmpty(blokAdi) Then
            If binaBloklari.ContainsKey(blokAdi) Then
                MessageBox.Show("Bu isimde bir blok zaten var!", "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If

            binaBloklari.Add(blokAdi, New List(Of PointF)())
            mevcutBinaBlokAdi = blokAdi
            MessageBox.Show($"{blokAdi} bloğu eklendi. Bina noktası ekleme modunda bu blok seçili durumda.", "Bilgi", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub


    ''' <summary>
    ''' Rapor düğmesine tıklandığında yapılacak işlemler
    ''' </summary>
    Private Sub btnRapor_Click(sender As Object, e As EventArgs) Handles btnRapor.Click
        If noktaBilgileri.Count = 0 Then
            MessageBox.Show("Rapor oluşturabilmek için en az bir nokta eklemelisiniz.", "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Try
            ' Rapor formunu aç (temel alt kotları, blok isim pozisyonları ve ölçekli gönder)
            Using raporForm As New RaporForm(noktaBilgileri, dxfData, blokTemelAltKotlari, dxfBirim, GetOlcek(), blokTextWorldPositions)
                raporForm.ShowDialog()
            End Using
        Catch ex As Exception
            MessageBox.Show($"Rapor oluşturulurken hata oluştu: {ex.Message}", "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region "Yardımcı Metodlar"

    ''' <summary>
    ''' Sonraki blok harfini belirler (mevcut bloklara göre).
    ''' </summary>
    Private Function GetNextBlokHarfi() As String
        If binaBloklari.Count = 0 Then
            Return "A"
        End If

        ' SortedDictionary keys are ordered by name, so Last is the alphabetically greatest block,
        ' not the most recently added one. For example, with "A Blok" and "C Blok" the next letter
        ' is "D".
        Dim lastBlokAdi As String = binaBloklari.Keys.Last()
        Dim lastHarf As Char = lastBlokAdi.Split(" "c)(0)(0)

        ' A first letter of 'Z', or any character outside 'A'–'Y' (lowercase included), wraps to
        ' "A". btnYeniBlokEkle rejects the result if that name already exists.
        If lastHarf >= "A"c AndAlso lastHarf < "Z"c Then
            Return Chr(Asc(lastHarf) + 1)
        Else
            Return "A" ' Z sonrası A'ya dön
        End If
    End Function

    ''' <summary>
    ''' Blok için temel alt kotu girilmesini sağlar.
    ''' </summary>
    Private Sub BlokTemelAltKotuGir(blokAdi As String)
        Dim onceki As Double = 0
        If blokTemelAltKotlari.ContainsKey(blokAdi) Then
            onceki = blokTemelAltKotlari(blokAdi)
        End If

        Dim input = InputBox($"{blokAdi} için temel alt kotunu girin:", "Temel Alt Kotu", onceki.ToString("F2"))
        ' An empty answer leaves any existing level unchanged, and an unset block defaults to 0 in
        ' the prompt. Parsing and the F2 default both use the current culture, so the shown value
        ' parses back.
        If Not String.IsNullOrEmpty(input) Then
            Dim deger As Double
            If Double.TryParse(input, deger) Then
                blokTemelAltKotlari(blokAdi) = deger
                Panel_Vaziyet.Invalidate() ' Çizimi yenile
                MessageBox.Show($"{blokAdi} temel alt kotu {deger:F2} olarak ayarlandı.", "Bilgi", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("Geçerli bir sayısal değer giriniz.", "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub

    ''' <summary>
    ''' DXF birimlerini metre cinsine çevirir.
    ''' </summary>
    Private Function GetBirimCevrimKatsayisi(birim As String) As Double
        ' The unit name is compared case-insensitively, and any unit other than mm, cm or m is
        ' treated as metres.
        Select Case birim.ToLower()
            Case "mm"
                Return 0.001 ' mm -> m
            Case "cm"
                Return 0.01  ' cm -> m
            Case "m"
                Return 1.0   ' m -> m (değişmez)
            Case Else
                Return 1.0   ' Varsayılan olarak 1 kabul et
        End Select
    End Function

#End Region

End Class
