' Handles the form's startup and the whole project and drawing lifecycle: creating, opening,
' clearing and quitting projects, and importing a DXF drawing. Opening a project goes through
' ProjeyiYukle, which confirms with the user, deserializes the file, wipes current state with
' ProjeyiTemizle and then refills the shared form fields, tables and view. A DXF import goes the
' other way: LoadDXFFile parses group code/value pairs into the entities list,
' CalculateDrawingBounds sizes the drawing, and the entities are copied into dxfData so the
' project file can hold them. ConvertDXFDataToEntities rebuilds entities from a loaded dxfData,
' and ExtractSnapPoints runs after either path so snapping matches the current entities.
Imports System.IO
Imports Newtonsoft.Json

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once at startup, so the plain Add of the "A Blok" key below cannot collide with an
    ''' existing key; ProjeyiTemizle clears the dictionary before adding the same key again.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The date check runs only when Domain does not contain "ORNEKALAN"; otherwise gectimi
        ' keeps whatever value it already had.
        If InStr(Domain, "ORNEKALAN") = 0 Then
            SonKullanmaTarihi()
        End If

        ' When gectimi is True, the calculate button, the point grid and the report button are
        ' disabled; nothing else in this method is disabled.
        If gectimi = True Then
            btnHesapla.Enabled = False
            dgNOKTALAR.Enabled = False
            btnRapor.Enabled = False
        End If

        ' Panele Mouse scroll eklentisi (Smart Mouse Wheel Zoom)
        AddHandler Panel_Vaziyet.MouseWheel, AddressOf Panel_Vaziyet_MouseWheel

        ' Entities listesini başlat
        entities = New List(Of DXEntity)

        ' Bina blokları sistemini başlat
        binaBloklari.Add("A Blok", New List(Of System.Drawing.PointF))
        ' mevcutBinaBlokAdi is kept in step with a key of binaBloklari, here the block just added;
        ' ProjeyiTemizle sets the same pair.
        mevcutBinaBlokAdi = "A Blok"

        ' Undo/Redo sistemlerini başlat
        noktaGecmisi = New Stack(Of (IslemTipi, String, System.Drawing.PointF, Integer, NoktaBilgisi, NoktaBilgisi, (Double, Double)))()

        ' Çift tamponlara ayarla
        SetDoubleBuffered(Panel_Vaziyet)

        ' SplitPanel genişliğini ayarla
        SplitPanelGenisliginiAyarla()

        ' Menü güncelleme metni
        MenuGuncellemeMetniniGuncelle()

        ' Açılış Güncelleme Kontrolü yapılacak mı?
        If AcilistaGuncellemeKontroluYapilacakMi() Then
            ' UI hazır olduktan sonra güncelleme kontrolü yap
            BeginInvoke(New Action(Sub() CheckForUpdatesAsync(False, False)))
        End If
    End Sub

    Private Sub SonKullanmaTarihi()

        ' bugun is today at midnight, so if expirationDate is today gectimi stays False; it turns
        ' True only from the following day, e.g. expiry on day D and today D+1 gives True.
        Dim bugun As Date = DateTime.Today
        ' SKT() supplies the date compared against today; the value is also kept in the
        ' expirationDate field.
        expirationDate = SKT()

        If bugun > expirationDate Then

            gectimi = True
        Else
            gectimi = False
        End If

    End Sub

    Private Sub YeniToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles YeniToolStripMenuItem.Click
        Try
            ' Kullanıcıya uyarı ver
            Dim result As DialogResult = MessageBox.Show(
                "Yeni proje oluşturmak istiyor musunuz? Kaydedilmemiş değişiklikler kaybolacak.",
                "Yeni Proje",
                MessageBoxButtons.YesNo,
                MessageBoxIcon.Question)

            ' ProjeyiTemizle resets data, grid and view but leaves mevcutProjeDosyasi untouched,
            ' so the path is emptied separately; ZOOMEXTENDS then fits the 0..100 default bounds
            ' that ProjeyiTemizle set.
            If result = DialogResult.Yes Then
                ' Projeyi tamamen temizle
                ProjeyiTemizle()

                ' Mevcut dosya yolunu sıfırla
                mevcutProjeDosyasi = String.Empty

                ' Form başlığını güncelle
                Me.Text = "Hafriyat Hesap  Ver. " & My.Application.Info.Version.ToString() & " - Yeni Proje"

                ' Panel'i yenile
                Panel_Vaziyet.Invalidate()

                ' ZOOMEXTENDS
                ZOOMEXTENDS()

                ' Status bar güncelle
                Hangiislemde.Text = "Yeni proje oluşturuldu. Tüm veriler temizlendi."

            End If

        Catch ex As Exception
            MessageBox.Show($"Yeni proje oluşturulurken hata: {ex.Message}", "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub AcToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles AcToolStripMenuItem1.Click
        ' This prompt looks only at noktaBilgileri; ProjeyiYukle asks again when a path or points
        ' exist, so a user with points may confirm twice.
        Try
            ' Kaydedilmemiş değişiklik kontrolü
            If noktaBilgileri.Count > 0 Then
                Dim result As DialogResult = MessageBox.Show(
                    "Kaydedilmemiş değişiklikler var. Yine de devam etmek istiyor musunuz?",
                    "Kaydedilmemiş Değişiklikler",
                    MessageBoxButtons.YesNo,
                    MessageBoxIcon.Warning)

                If result = DialogResult.No Then
                    Return
                End If
            End If

            ' Dosya açma dialogu
            Using openDialog As New OpenFileDialog()
                ' The project extension is listed first so it is the default filter, and
                ' DefaultExt is appended when the user types a name without an extension.
                openDialog.Filter = $"Hafriyat Projesi (*{projeDosyaUzantisi})|*{projeDosyaUzantisi}|Tüm Dosyalar (*.*)|*.*"
                openDialog.Title = "Proje Aç"
                openDialog.DefaultExt = projeDosyaUzantisi

                If openDialog.ShowDialog() = DialogResult.OK Then
                    ' The already-open check, the replace prompt and all loading are done by
                    ' ProjeyiYukle, which catches its own errors.
                    ProjeyiYukle(openDialog.FileName)
                End If
            End Using

        Catch ex As Exception
            MessageBox.Show($"Proje açılırken hata oluştu: {ex.Message}",
                          "Açma Hatası", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub FarkliKaydetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FarkliKaydetToolStripMenuItem.Click
        ' Yeni dosya yolu sormak için mevcutProjeDosyasi'nı temizle
        mevcutProjeDosyasi = String.Empty

        ' Diğer kaydet işlemlerini yap
        KaydetToolStripMenuItem_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Bound to both the menu item and Btn_CIKIS; Application.Exit closes every open form after
    ''' Yes, and No leaves the program running.
    ''' </summary>
    Private Sub CIKToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CIKToolStripMenuItem.Click, Btn_CIKIS.Click

        ' Kullanıcıya uyarı ver
        Dim result As DialogResult = MessageBox.Show(
            "Programdan çıkmak istiyor musunuz?",
            "Çıkış",
            MessageBoxButtons.YesNo,
            MessageBoxIcon.Question)

        If result = DialogResult.Yes Then

            ' Programı tamamen kapat
            Application.Exit()

        End If
    End Sub

    ' Projeyi yükle
    Friend Sub ProjeyiYukle(dosyaYolu As String)
        ' Order matters: confirm, check the file, deserialize, and only then clear, so a missing
        ' or unreadable file returns with the current project untouched. An exception raised after
        ' ProjeyiTemizle is reported by the Catch with the project already partly replaced.
        Try
            ' 1. UYARI SİSTEMİ - Aktif proje varsa
            If Not String.IsNullOrEmpty(mevcutProjeDosyasi) OrElse noktaBilgileri.Count > 0 Then

                ' Aynı dosya mı kontrol et
                If String.Equals(mevcutProjeDosyasi, dosyaYolu, StringComparison.OrdinalIgnoreCase) Then
                    ' The path comparison ignores case, so reopening the same file under different
                    ' casing stops here without clearing anything.
                    MessageBox.Show("Bu proje zaten açık.", "Bilgi",
                              MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

                ' Uyarı göster
                Dim result As DialogResult = MessageBox.Show(
                    "Şu an açık bir proje var:" & vbCrLf &
                    $"  {If(String.IsNullOrEmpty(mevcutProjeDosyasi), "(kaydedilmemiş yeni proje)", mevcutProjeDosyasi)}" & vbCrLf & vbCrLf &
                    "Yeni proje açılacak:" & vbCrLf &
                    $"  {dosyaYolu}" & vbCrLf & vbCrLf &
                    "Mevcut projedeki kaydedilmemiş değişiklikler KAYBOLACAK. Devam edilsin mi?",
                    "Proje Değiştir",
                    MessageBoxButtons.YesNo,
                    MessageBoxIcon.Warning,
                    MessageBoxDefaultButton.Button2)  ' Default: Hayır

                ' MessageBoxDefaultButton.Button2 makes No the default, so pressing Enter cancels;
                ' any answer but Yes keeps the current data.
                If result <> DialogResult.Yes Then
                    Hangiislemde.Text = "Proje açma işlemi kullanıcı tarafından iptal edildi."
                    Exit Sub  ' İptal edildi
                End If

            End If

            ' 2. DOSYA VARLIK KONTROLÜ
            If Not File.Exists(dosyaYolu) Then
                MessageBox.Show("Dosya bulunamadı!", "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' 3. JSON DESERIALIZE
            Dim proje = ProjeJsonSerializer.DeserializeFromFile(dosyaYolu)

            ' A Nothing result from DeserializeFromFile is treated as an invalid file; exceptions
            ' it throws reach the Catch below.
            If proje Is Nothing Then
                MessageBox.Show("Geçersiz proje dosyası!", "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' 4. MEVCUT PROJEYİ TEMİZLE (SADECE USER DATA)
            ProjeyiTemizle()

            ' 5. MEVCUT DOSYA YOLUNU KAYDET
            mevcutProjeDosyasi = dosyaYolu

            ' 6. Verileri yükle
            noktaBilgileri = proje.NoktaBilgileri
            ' dxfBirim is restored but birimCevrimKatsayisi is not recomputed here; stored drawing
            ' coordinates are used exactly as saved.
            dxfBirim = proje.DxfBirim
            txtOlcek.Text = proje.Olcek

            ' The active block name comes straight from the file and is not checked against the
            ' blocks loaded below.
            mevcutBinaBlokAdi = proje.MevcutBinaBlokAdi

            arsaNoktalari.Clear()
            ' ArsaNoktaX and ArsaNoktaY are parallel lists driven by the X count; each pair is
            ' narrowed to Single with CSng, and a Y list shorter than X throws and ends the load
            ' in the Catch.
            For i As Integer = 0 To proje.ArsaNoktaX.Count - 1
                arsaNoktalari.Add(New PointF(CSng(proje.ArsaNoktaX(i)), CSng(proje.ArsaNoktaY(i))))
            Next

            ' ProjeyiTemizle seeded "A Blok"; clearing again lets the file's blocks replace that
            ' seed, so a project with no blocks ends with an empty dictionary.
            binaBloklari.Clear()

            For Each blok In proje.BinaBloklari
                Dim noktalar = blok.NoktalariGetir()
                ' Dictionary.Add throws on a duplicate block name, which aborts the load through
                ' the Catch; the same holds for the foundation levels below.
                binaBloklari.Add(blok.BlokAdi, noktalar)
            Next


            blokTemelAltKotlari.Clear()
            For Each kotData In proje.BlokTemelAltKotlari
                blokTemelAltKotlari.Add(kotData.BlokAdi, kotData.TemelAltKotu)
            Next

            ' DXF verilerini yükle
            dxfData = proje.DXFData

            ' Blok text pozisyonlarını yükle
            blokTextWorldPositions.Clear()
            ' Keys, X and Y are three parallel lists matched by index; a missing Keys list skips
            ' the loop, while X or Y shorter than Keys, or a repeated key, throws.
            If proje.BlokTextPositionsKeys IsNot Nothing AndAlso proje.BlokTextPositionsKeys.Count > 0 Then
                For i As Integer = 0 To proje.BlokTextPositionsKeys.Count - 1
                    Dim key = proje.BlokTextPositionsKeys(i)
                    Dim x = proje.BlokTextPositionsX(i)
                    Dim y = proje.BlokTextPositionsY(i)
                    blokTextWorldPositions.Add(key, New PointF(x, y))
                Next
            End If

            ' Proje bilgilerini yükle
            If Not String.IsNullOrEmpty(proje.Il) Then
                ' Il and Ilce are applied only when non-empty, so an empty value keeps the current
                ' selection.
                ProjeBilgileri.cmbIl.SelectedItem = proje.Il
            End If
            If Not String.IsNullOrEmpty(proje.Ilce) Then
                ProjeBilgileri.cmbIlce.SelectedItem = proje.Ilce
            End If
            ProjeBilgileri.txtMahalle.Text = proje.Mahalle
            ProjeBilgileri.txtPaftaNo.Text = proje.PaftaNo
            ProjeBilgileri.txtAdaNo.Text = proje.AdaNo
            ProjeBilgileri.txtParselNo.Text = proje.ParselNo
            MuellfBilgileri.txtMalsahibi.Text = proje.MalSahibi
            MuellfBilgileri.TxtMimar.Text = proje.Mimar
            MuellfBilgileri.txtINSMUH.Text = proje.InsaatMuhendisi
            MuellfBilgileri.txtHARITAMUH.Text = proje.HaritaMuhendisi

            YukleProjeBilgileri(proje)
            YukleMuellifBilgileri(proje)

            ' DXF bounds değerlerini doğru şekilde set et
            ' DXF verilerini entities'e dönüştür ve bounds set et
            If dxfData IsNot Nothing Then
                ' With stored drawing data, entities are rebuilt from it and the bounds are taken
                ' from the values saved with it rather than recalculated.
                entities.Clear()
                ConvertDXFDataToEntities()

                ' "0,0 sorunu" - bounds set et
                dxfMinX = dxfData.MinX
                dxfMaxX = dxfData.MaxX
                dxfMinY = dxfData.MinY
                dxfMaxY = dxfData.MaxY
            Else
                ' DXF yoksa default bounds kullan (0,0 sorunu önlemek için)
                ' Tipik bir proje boyutu: 0,0'dan 100,100'e
                dxfMinX = 0.0
                ' Without drawing data the view uses a 0..100 square, the same defaults as
                ' ProjeyiTemizle and CalculateDrawingBounds, so zooming has a non-empty range.
                dxfMaxX = 100.0
                dxfMinY = 0.0
                dxfMaxY = 100.0
            End If

            ' Snap noktalarını çıkar
            ExtractSnapPoints()

            ' Form başlığını güncelle
            Me.Text = "Hafriyat Hesap  Ver. " & My.Application.Info.Version.ToString() & " - " & dosyaYolu

            ' Nokta tablosunu doldur
            NoktaTablosunuDoldur()

            ' Hesaplamaları güncelle
            HesaplamalariGuncelle()

            ' ZOOMEXTENDS
            ZOOMEXTENDS()
            ' ZOOMEXTENDS runs after bounds, table and calculations are refreshed; Invalidate then
            ' queues a repaint with the new view.
            Panel_Vaziyet.Invalidate()

            Hangiislemde.Text = $"Proje başarıyla yüklendi: {proje.ProjeAdi}"

            ' Başarı mesajı
            MessageBox.Show($"Proje başarıyla yüklendi: {proje.ProjeAdi}" & vbCrLf &
                          $"Nokta Sayısı: {noktaBilgileri.Count}" & vbCrLf &
                          $"Blok Sayısı: {binaBloklari.Count}" & vbCrLf &
                          $"Kayıt Tarihi: {proje.KayitTarihi:dd.MM.yyyy HH:mm}",
                          "Yükleme Başarılı", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            MessageBox.Show($"Proje yüklenirken hata oluştu: {ex.Message}",
                          "Yükleme Hatası", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ' DXF verilerini Entity (Varlık) yapısına dönüştür
    Private Sub ConvertDXFDataToEntities()
        ' Reverse of the copy at the end of LoadDXFFile: dxfData holds only lines, circles and
        ' polylines, so only those entity types come back.
        If dxfData Is Nothing Then Exit Sub

        ' Entities listesini temizle
        entities.Clear()

        ' Lines (Çizgiler) → Entity
        For Each line In dxfData.Lines
            Dim dxEntity As New DXEntity() With {.Type = EntityType.LINE}
            ' A stored line becomes a two-point entity, start then end, the same
            ' Points(0)/Points(1) order LoadDXFFile reads when storing.
            dxEntity.Points.Add(New PointD(line.StartX, line.StartY))
            dxEntity.Points.Add(New PointD(line.EndX, line.EndY))
            entities.Add(dxEntity)
        Next

        ' Circles (Çemberler) → Entity
        For Each circle In dxfData.Circles
            Dim dxEntity As New DXEntity() With {.Type = EntityType.CIRCLE}
            dxEntity.CenterX = circle.CenterX
            dxEntity.CenterY = circle.CenterY
            dxEntity.Radius = circle.Radius
            entities.Add(dxEntity)
        Next

        ' Polylines → Entity
        For Each polyline In dxfData.Polylines
            Dim dxEntity As New DXEntity() With {.Type = EntityType.POLYLINE}

            ' Her noktayı ekle
            For Each point In polyline.Points
                ' Polyline points widen from Single back to Double here, so precision dropped when
                ' storing is not recovered.
                dxEntity.Points.Add(New PointD(point.X, point.Y))
            Next

            entities.Add(dxEntity)
        Next
    End Sub

    ' Projeyi temizle
    Private Sub ProjeyiTemizle()
        ' 1. User data'yı temizle
        noktaBilgileri.Clear()
        ' Clears user geometry, grid fields, modes, drawing data and view; blokTextWorldPositions
        ' and mevcutProjeDosyasi are not touched, and ProjeyiYukle clears the former itself.
        arsaNoktalari.Clear()
        binaBloklari.Clear()

        ' Bina blokları dictionary'sini "A Blok" ile initialize et
        ' Form1_Load'ta yapılıyor, ama yükleme sırasında cleared oluyor
        ' Bu yüzden yeniden initialize etmek gerekli
        binaBloklari.Add("A Blok", New List(Of System.Drawing.PointF))

        blokTemelAltKotlari.Clear()
        mevcutBinaBlokAdi = "A Blok"

        ' 2. GUI control'leri temizle
        dgNOKTALAR.Rows.Clear()
        TxtKaziMiktari.Clear()
        TxtDolguMiktari.Clear()
        txtOlcek.Clear()

        ' 3. Seçim ve modları sıfırla
        seciliNoktaIndex = -1
        isArsaMode = False
        isBinaMode = False

        ' 4. DXF verilerini temizle ve default değerleri set et
        entities.Clear()
        ' An empty DXFData rather than Nothing, so code reading dxfData finds empty lists;
        ' ProjeyiYukle may later replace it with the file's value, which can be Nothing.
        dxfData = New DXFData()

        ' 0,0 bounds sorunu - Default değerler set et
        dxfMinX = 0.0
        dxfMaxX = 100.0
        dxfMinY = 0.0
        dxfMaxY = 100.0
        snapPoints.Clear()
        currentSnapPoint = Nothing

        ' ScaleFactor'ü de default değere sıfırla
        scaleFactor = 1.0
        ' scaleFactor 1 and zero offsets return the view transform to its starting values until
        ' ZOOMEXTENDS fits it to the bounds.
        offsetX = 0.0
        offsetY = 0.0

        ' 5. Panel'i yenile
        Panel_Vaziyet.Invalidate()

        ' 6. Durum bilgisi
        Hangiislemde.Text = "Proje tamamen temizlendi - DXF verileri de silindi"
    End Sub

    ' DXF yükle butonu
    Private Sub btnDXFYukle_Click(sender As Object, e As EventArgs) Handles btnDXFYukle.Click

        ' ZOOMEXTENDS at the end runs after every outcome, including a cancelled dialog or a
        ' failed import.
        Hangiislemde.Text = "DXF import ediliyor..."

        Using openFileDialog As New OpenFileDialog()
            openFileDialog.Filter = "DXF files (*.dxf)|*.dxf|All files (*.*)|*.*"
            openFileDialog.Title = "DXF Dosyası Seçin"

            If openFileDialog.ShowDialog() = DialogResult.OK Then
                Try
                    ' Birim seçim dialogunu göster
                    Using birimForm As New DXFBirimSecimForm()
                        If birimForm.ShowDialog() = DialogResult.OK Then
                            ' Seçilen birimi kaydet
                            dxfBirim = birimForm.SecilenBirim
                            ' The factor is stored before LoadDXFFile because the parser passes
                            ' birimCevrimKatsayisi to ProcessDXFData for every code/value pair.
                            birimCevrimKatsayisi = GetBirimCevrimKatsayisi(dxfBirim)
                            ' DXF dosyasını yükle
                            LoadDXFFile(openFileDialog.FileName)
                            ' Snap points are rebuilt from the new entities; LoadDXFFile emptied
                            ' snapPoints at its start.
                            ExtractSnapPoints()
                            Panel_Vaziyet.Invalidate()
                            Hangiislemde.Text = "DXF import edildi. "

                            MessageBox.Show($"DXF dosyası başarıyla yüklendi.{vbCrLf}" &
                                          $"Dosya Birimi: {dxfBirim}{vbCrLf}" &
                                          $"Varlıklar: {entities.Count}{vbCrLf}" &
                                          $"Birim Dönüşüm Katsayısı: {birimCevrimKatsayisi}",
                                          "Bilgi", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Else
                            ' Cancelling the unit dialog skips LoadDXFFile, so entities, dxfData
                            ' and bounds stay as they were.
                            MessageBox.Show("DXF dosyası yükleme iptal edildi.", "Bilgi", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Hangiislemde.Text = "DXF import iptal edildi. "
                        End If
                    End Using
                Catch ex As Exception
                    MessageBox.Show($"DXF dosyası yüklenirken hata oluştu: {ex.Message}",
                                  "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End Using


        ZOOMEXTENDS()

    End Sub

    ' DXF dosyasını oku
    Private Sub LoadDXFFile(filePath As String)
        ' Emptying entities and snapPoints first makes a new import replace the previous drawing
        ' instead of adding to it.
        entities.Clear()
        snapPoints.Clear()

        ' Bounds start at opposite extremes so the first UpdateDrawingBounds call sets all four;
        ' if no entity contributes, dxfMinX is still MaxValue and CalculateDrawingBounds falls
        ' back to 0..100.
        dxfMinX = Double.MaxValue
        dxfMinY = Double.MaxValue
        dxfMaxX = Double.MinValue
        dxfMaxY = Double.MinValue

        ' Encoding.Default is used, so text outside ASCII is read with the machine's default
        ' encoding.
        Using reader As New StreamReader(filePath, System.Text.Encoding.Default)
            Dim line As String
            Dim currentEntity As DXEntity = Nothing
            Dim readingEntity As Boolean = False
            Dim currentCode As String = ""
            Dim currentValue As String = ""

            ' DXF text is a stream of group code/value line pairs; blank lines are skipped, and a
            ' line that parses as an integer is taken as a code with the next line read at once as
            ' its value, so a value such as 10 is consumed as a value rather than a code.
            While Not reader.EndOfStream
                line = reader.ReadLine()?.Trim()
                If String.IsNullOrEmpty(line) Then Continue While

                ' Kod satırı mı? (sayı kontrolü)
                Dim codeNum As Integer = 0
                If Integer.TryParse(line, codeNum) Then
                    currentCode = line
                    ' A code on the last line has no value line and is dropped.
                    If Not reader.EndOfStream Then
                        currentValue = reader.ReadLine()?.Trim()
                        ' ProcessDXFData receives the pair together with the open entity and the
                        ' readingEntity flag.
                        ProcessDXFData(currentCode, currentValue, currentEntity, readingEntity, birimCevrimKatsayisi)
                    End If
                End If
            End While

            ' Son entity'yi ekle
            If readingEntity AndAlso currentEntity IsNot Nothing Then
                ' The entity still open when the stream ends is added here, since no later pair
                ' follows it.
                entities.Add(currentEntity)
            End If
        End Using

        CalculateDrawingBounds()

        ' dxfData keeps the drawing for the project file, ZOOMEXTENDS and the report.
        dxfData = New DXFData() With {.MinX = dxfMinX, .MaxX = dxfMaxX, .MinY = dxfMinY, .MaxY = dxfMaxY}
        ' Only LINE, CIRCLE and POLYLINE entities are copied into dxfData, and a line only with at
        ' least two points; other types such as ARC and POINT stay in entities for this session
        ' but are not part of dxfData.
        For Each entity In entities
            Select Case entity.Type
                Case EntityType.LINE
                    If entity.Points.Count >= 2 Then dxfData.Lines.Add(New DXLine With {.StartX = entity.Points(0).X, .StartY = entity.Points(0).Y, .EndX = entity.Points(1).X, .EndY = entity.Points(1).Y})
                Case EntityType.CIRCLE
                    dxfData.Circles.Add(New DXCircle With {.CenterX = entity.CenterX, .CenterY = entity.CenterY, .Radius = entity.Radius})
                Case EntityType.POLYLINE
                    ' Polyline vertices narrow from Double to Single with CSng.
                    dxfData.Polylines.Add(New DXPolyline With {.Points = entity.Points.Select(Function(p) New PointF(CSng(p.X), CSng(p.Y))).ToList()})
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Grows the bounding box to include (x, y); e.g. a box 0..10 by 0..5 and the point (12, -1)
    ''' give 0..12 by -1..5.
    ''' </summary>
    Private Sub UpdateDrawingBounds(ByVal x As Double, ByVal y As Double)
        dxfMinX = Math.Min(dxfMinX, x)
        dxfMinY = Math.Min(dxfMinY, y)
        dxfMaxX = Math.Max(dxfMaxX, x)
        dxfMaxY = Math.Max(dxfMaxY, y)
    End Sub

    Private Sub CalculateDrawingBounds()
        For Each entity In entities
            Select Case entity.Type
                Case EntityType.LINE
                    For Each p In entity.Points
                        UpdateDrawingBounds(p.X, p.Y)
                    Next
                ' Arcs and points add only their centre; a circle also adds two diagonal corners,
                ' e.g. centre (10, 20) radius 5 adds (15, 25) and (5, 15), covering its full
                ' extent.
                Case EntityType.CIRCLE, EntityType.ARC, EntityType.POINT
                    UpdateDrawingBounds(entity.CenterX, entity.CenterY)
                    If entity.Type = EntityType.CIRCLE Then
                        UpdateDrawingBounds(entity.CenterX + entity.Radius, entity.CenterY + entity.Radius)
                        UpdateDrawingBounds(entity.CenterX - entity.Radius, entity.CenterY - entity.Radius)
                    End If
                Case EntityType.POLYLINE
                    For Each p In entity.Points
                        UpdateDrawingBounds(p.X, p.Y)
                    Next
            End Select
        Next

        ' Varsayılan değerler
        If dxfMinX = Double.MaxValue Then
            ' dxfMinX still at MaxValue means no entity added a point; all four bounds then get
            ' the 0..100 defaults.
            dxfMinX = 0
            dxfMinY = 0
            dxfMaxX = 100
            dxfMaxY = 100
        End If
    End Sub

    ' ExtractSnapPoints metodu - Snap noktalarını çıkar
    Private Sub ExtractSnapPoints()
        ' Snap candidates are line ends, circle, arc and point centres, and polyline vertices,
        ' converted to Single; circles and arcs give no points on their outline, and shared
        ' endpoints appear once per entity.
        snapPoints.Clear()

        For Each entity In entities
            Select Case entity.Type
                Case EntityType.LINE
                    For Each p In entity.Points
                        snapPoints.Add(New PointF(CSng(p.X), CSng(p.Y)))
                    Next
                Case EntityType.CIRCLE, EntityType.ARC, EntityType.POINT
                    snapPoints.Add(New PointF(CSng(entity.CenterX), CSng(entity.CenterY)))
                Case EntityType.POLYLINE
                    For Each p In entity.Points
                        snapPoints.Add(New PointF(CSng(p.X), CSng(p.Y)))
                    Next
            End Select
        Next
    End Sub

End Class
