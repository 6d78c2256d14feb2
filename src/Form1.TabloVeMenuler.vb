Imports System.IO
Imports System.Net

Partial Public Class Form1
    Inherits Form

    ''' <summary>
    ''' Null text fields become empty strings, but an empty province or district is skipped, so that
    ''' combo box keeps whatever text it already shows.
    ''' </summary>
    Private Sub YukleProjeBilgileri(proje As HafriyatProjesi)
        Try
            If Not String.IsNullOrEmpty(proje.Il) Then
                ProjeBilgileri.cmbIl.Text = proje.Il
            End If

            ' Kısa bir süre Windows'un işlemlerini sürdürmesine izin ver
            Application.DoEvents()
            System.Threading.Thread.Sleep(100)

            If Not String.IsNullOrEmpty(proje.Ilce) Then
                ProjeBilgileri.cmbIlce.Text = proje.Ilce
            End If
            ProjeBilgileri.txtMahalle.Text = If(proje.Mahalle, "")
            ProjeBilgileri.txtPaftaNo.Text = If(proje.PaftaNo, "")
            ProjeBilgileri.txtAdaNo.Text = If(proje.AdaNo, "")
            ProjeBilgileri.txtParselNo.Text = If(proje.ParselNo, "")
        Catch ex As Exception
            ' Hataları yoksay - UI için kritik değil
        End Try
    End Sub

    ''' <summary>
    ''' Copies the owner and the three professionals' names from the project into the author-info
    ''' panel. A null name becomes an empty string, and any exception is swallowed.
    ''' </summary>
    Private Sub YukleMuellifBilgileri(proje As HafriyatProjesi)
        Try
            MuellfBilgileri.txtMalsahibi.Text = If(proje.MalSahibi, "")
            MuellfBilgileri.TxtMimar.Text = If(proje.Mimar, "")
            MuellfBilgileri.txtINSMUH.Text = If(proje.InsaatMuhendisi, "")
            MuellfBilgileri.txtHARITAMUH.Text = If(proje.HaritaMuhendisi, "")
        Catch ex As Exception
            ' Hataları yoksay
        End Try
    End Sub

    Private Sub btnDXFExport_Click(sender As Object, e As EventArgs) Handles btnDXFExport.Click
        ExportToDXF()
    End Sub

    Private Sub ExportToDXF()
        Try
            ' The default file name carries a timestamp down to the second, so repeated exports do
            ' not offer the same name. If the dialog is cancelled, nothing is written and no
            ' message appears.
            Using saveFileDialog As New SaveFileDialog()
                saveFileDialog.Filter = "DXF files (*.dxf)|*.dxf|All files (*.*)|*.*"
                saveFileDialog.FileName = $"Hafriyat_Projesi_{Date.Now:yyyyMMdd_HHmmss}.dxf"

                If saveFileDialog.ShowDialog() = DialogResult.OK Then
                    ' The current scale and the plot, block, label-position and foundation-level
                    ' collections are passed unchanged, so the DXF reflects the in-memory state at
                    ' the moment of export.
                    Dim olcek As Double = GetOlcek()
                    DXFEXPORT.ExportToDXF(saveFileDialog.FileName,
                                        arsaNoktalari,
                                        binaBloklari,
                                        blokTextWorldPositions,
                                        blokTemelAltKotlari,
                                        olcek,
                                        ProjeBilgileri,
                                        MuellfBilgileri)

                    ' Success is reported only if the file exists after the export call returns.
                    ' Any exception from the export goes to the error box below instead.
                    If File.Exists(saveFileDialog.FileName) Then
                        Hangiislemde.Text = $"DXF dosyası başarıyla oluşturuldu!{vbCrLf}" &
                                           $"Dosya: {saveFileDialog.FileName}{vbCrLf}" &
                                           "Bu dosyayı AutoCAD veya başka bir CAD programı ile açabilirsiniz."

                        MessageBox.Show($"DXF dosyası başarıyla oluşturuldu!{vbCrLf}" &
                                      $"Dosya: {saveFileDialog.FileName}{vbCrLf}" &
                                      "Bu dosyayı AutoCAD veya başka bir CAD programı ile açabilirsiniz.",
                                      "Export Tamamlandı",
                                      MessageBoxButtons.OK,
                                      MessageBoxIcon.Information)
                    End If
                End If
            End Using
        Catch ex As Exception
            MessageBox.Show($"DXF export hatası: {ex.Message}", "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub WwwzalvovianetToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles WwwzalvovianetToolStripMenuItem1.Click
        ' The address is opened through the command shell's start command, so the system's default
        ' handler opens it rather than this process.
        System.Diagnostics.Process.Start("cmd", "/c start https://www.yazilim.example")
    End Sub

    Private Sub WwwwelvevelcomToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WwwwelvevelcomToolStripMenuItem.Click
        System.Diagnostics.Process.Start("cmd", "/c start https://www.insaat.example")
    End Sub

    Private Sub NoktaTablosunuDoldur()
        ' Filling the table is not a level edit: CellValueChanged ignores the rows added here.
        tabloDolduruluyor = True
        ' Tabloyu temizle
        dgNOKTALAR.Rows.Clear()

        ' Önce arsa noktalarını ekle
        Dim arsaNoktaSayisi As Integer = 1
        ' Plot rows come first, and numbering restarts at 1 for plot points and for each block.
        ' Each point keeps the number of its row in NoktaNo, so the row finds its point again.
        For Each nokta In noktaBilgileri.Where(Function(n) n.NoktaTipi = "Arsa")
            ' This overwrites NoktaNo on the shared point object. The selection and level-edit
            ' handlers rebuild their lookup labels from these numbers, so any reordering here
            ' changes which point a row resolves to.
            nokta.NoktaNo = arsaNoktaSayisi
            dgNOKTALAR.Rows.Add("ARSA",
                               arsaNoktaSayisi,
                               nokta.X.ToString("F2"),
                               nokta.Y.ToString("F2"),
                               nokta.TabiiZeminKotu.ToString("F2"),
                               nokta.TesviyeKotu.ToString("F2"))
            arsaNoktaSayisi += 1
        Next

        ' Sonra bina noktalarını blok blok ekle
        For Each blokAdi In binaBloklari.Keys
            Dim binaNoktaSayisi As Integer = 1
            For Each nokta In noktaBilgileri.Where(Function(n) n.NoktaTipi = "Bina" AndAlso
                                                     n.BlokAdi = blokAdi)
                nokta.NoktaNo = binaNoktaSayisi
                dgNOKTALAR.Rows.Add(blokAdi,
                                   binaNoktaSayisi,
                                   nokta.X.ToString("F2"),
                                   nokta.Y.ToString("F2"),
                                   nokta.TabiiZeminKotu.ToString("F2"),
                                   nokta.TesviyeKotu.ToString("F2"))
                binaNoktaSayisi += 1
            Next
        Next
        tabloDolduruluyor = False
    End Sub

    Private Sub chkDuzenlemeKorumali_CheckedChanged(sender As Object, e As EventArgs) Handles chkDuzenlemeKorumali.CheckedChanged
        ' Locking marks every column read-only and greys the grid. Unlocking reopens only the two
        ' level columns; the other columns keep their read-only state, and CellBeginEdit blocks
        ' them as well.
        If chkDuzenlemeKorumali.Checked Then
            ' Düzenleme korumalı modu - tüm kolonları readonly yap
            For Each column As DataGridViewColumn In dgNOKTALAR.Columns
                column.ReadOnly = True
            Next

            dgNOKTALAR.DefaultCellStyle.BackColor = Color.LightGray
            Hangiislemde.Text = "Tablo düzenleme korumalı"
        Else
            ' Düzenleme açık modu - sadece kot kolonlarını düzenlenebilir yap
            dgNOKTALAR.Columns("TabiZeminKotu").ReadOnly = False
            dgNOKTALAR.Columns("TesviyeKotu").ReadOnly = False

            ' Arka plan rengini normale döndür
            dgNOKTALAR.DefaultCellStyle.BackColor = Color.White
            Hangiislemde.Text = "Tablo düzenlemeye açık"
        End If
    End Sub

    Private Sub dgNOKTALAR_SelectionChanged(sender As Object, e As EventArgs) Handles dgNOKTALAR.SelectionChanged
        ' Bir row seçildiğinde planda da seç
        If dgNOKTALAR.CurrentRow IsNot Nothing AndAlso dgNOKTALAR.CurrentRow.Index >= 0 Then
            Try
                Dim selectedRow = dgNOKTALAR.CurrentRow
                ' The type column holds "ARSA" for plot rows or the block name for building rows.
                ' The number column holds the per-group index written by NoktaTablosunuDoldur.
                Dim noktaTipi As String = selectedRow.Cells("NoktaKimin").Value?.ToString()
                Dim noktaNo As String = selectedRow.Cells("NoktaNo").Value?.ToString()

                If String.IsNullOrEmpty(noktaTipi) OrElse String.IsNullOrEmpty(noktaNo) Then
                    Return
                End If

                Dim aranacakNokta As String = ""

                If noktaTipi = "ARSA" Then
                    aranacakNokta = $"Arsa {noktaNo}"
                Else
                    ' Both sides build the same label. A plot row with number 3 gives "Arsa 3". A
                    ' row for block "B1" with number 2 gives "B1 2. Nokta", which matches a Bina
                    ' point whose BlokAdi is "B1" and whose NoktaNo is 2.
                    aranacakNokta = $"{noktaTipi} {noktaNo}. Nokta"
                End If

                Dim secilenNokta = noktaBilgileri.FirstOrDefault(
                Function(n)
                    ' The number column shows each point's NoktaNo, its 1-based position within
                    ' its plot or block group as set by NoktaTablosunuDoldur.
                    Return (n.NoktaTipi = "Arsa" AndAlso $"Arsa {n.NoktaNo}" = aranacakNokta) OrElse
                           (n.NoktaTipi = "Bina" AndAlso $"{n.BlokAdi} {n.NoktaNo}. Nokta" = aranacakNokta)
                End Function)

                If secilenNokta IsNot Nothing Then
                    If secilenNokta.NoktaTipi = "Arsa" Then
                        ' The plan stores Single coordinates, so the Double point is converted
                        ' before the exact comparison. FindIndex gives -1 when no plan point
                        ' matches.
                        seciliNoktaIndex = arsaNoktalari.FindIndex(Function(p) p.X = CSng(secilenNokta.X) AndAlso p.Y = CSng(secilenNokta.Y))
                        seciliNoktaTipi = "Arsa"
                    Else
                        ' If the point's block no longer exists, the previous selection is left
                        ' unchanged. The plan is still repainted.
                        If binaBloklari.ContainsKey(secilenNokta.BlokAdi) Then
                            Dim blokNoktalari = binaBloklari(secilenNokta.BlokAdi)
                            seciliNoktaIndex = blokNoktalari.FindIndex(Function(p) p.X = CSng(secilenNokta.X) AndAlso p.Y = CSng(secilenNokta.Y))
                            seciliNoktaTipi = "Bina"
                            mevcutBinaBlokAdi = secilenNokta.BlokAdi
                        End If
                    End If
                    Panel_Vaziyet.Invalidate()
                End If
            Catch ex As Exception
                ' Hata ayıklama için
                Console.WriteLine($"Hata: {ex.Message}")
            End Try
        End If
    End Sub

    Private Sub dgNOKTALAR_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgNOKTALAR.CellBeginEdit
        ' Sadece kot kolonları düzenlenebilir
        If e.ColumnIndex = dgNOKTALAR.Columns("TabiZeminKotu").Index OrElse
       e.ColumnIndex = dgNOKTALAR.Columns("TesviyeKotu").Index Then
            ' Kot düzenlemesine izin ver
            Return
        Else
            ' Diğer hücreleri düzenlemeyi engelle
            e.Cancel = True
        End If
    End Sub

    Private Sub dgNOKTALAR_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgNOKTALAR.CellValueChanged
        ' Kot değişikliklerini işle ve kaydet
        If Not tabloDolduruluyor AndAlso e.RowIndex >= 0 AndAlso
       (e.ColumnIndex = dgNOKTALAR.Columns("TabiZeminKotu").Index OrElse
        e.ColumnIndex = dgNOKTALAR.Columns("TesviyeKotu").Index) Then

            Try
                Dim row = dgNOKTALAR.Rows(e.RowIndex)
                Dim noktaTipi As String = row.Cells("NoktaKimin").Value?.ToString()
                Dim noktaNo As String = row.Cells("NoktaNo").Value?.ToString()

                If String.IsNullOrEmpty(noktaTipi) OrElse String.IsNullOrEmpty(noktaNo) Then Return

                ' Aranacak noktayı oluştur
                Dim aranacakNokta As String = ""
                If noktaTipi = "ARSA" Then
                    aranacakNokta = $"Arsa {noktaNo}"
                Else
                    aranacakNokta = $"{noktaTipi} {noktaNo}. Nokta"
                End If

                ' Nokta bilgisini bul
                Dim guncellenecekNokta = noktaBilgileri.FirstOrDefault(
                Function(n)
                    ' This uses the same label matching as the selection handler.
                    Return (n.NoktaTipi = "Arsa" AndAlso $"Arsa {n.NoktaNo}" = aranacakNokta) OrElse
                           (n.NoktaTipi = "Bina" AndAlso $"{n.BlokAdi} {n.NoktaNo}. Nokta" = aranacakNokta)
                End Function)

                If guncellenecekNokta IsNot Nothing Then
                    ' Eski kot değerlerini sakla (undo için)
                    Dim eskiZemin As Double = guncellenecekNokta.TabiiZeminKotu
                    Dim eskiTesviye As Double = guncellenecekNokta.TesviyeKotu

                    ' Yeni kot değerlerini al
                    If e.ColumnIndex = dgNOKTALAR.Columns("TabiZeminKotu").Index Then
                        Dim yeniZemin As Double
                        ' Text that does not parse as a Double leaves the stored level unchanged.
                        ' For example, "abc" in the cell keeps the old value, and the grid still
                        ' shows "abc".
                        If Double.TryParse(row.Cells("TabiZeminKotu").Value?.ToString(), yeniZemin) Then
                            guncellenecekNokta.TabiiZeminKotu = yeniZemin
                        End If
                    ElseIf e.ColumnIndex = dgNOKTALAR.Columns("TesviyeKotu").Index Then
                        Dim yeniTesviye As Double
                        If Double.TryParse(row.Cells("TesviyeKotu").Value?.ToString(), yeniTesviye) Then
                            guncellenecekNokta.TesviyeKotu = yeniTesviye
                        End If
                    End If

                    ' İşlemi kaydet (undo için)
                    noktaGecmisi.Push((
                    IslemTipi.KOT_GUNCELLEME,
                    guncellenecekNokta.NoktaTipi,
                    New PointF(CSng(guncellenecekNokta.X), CSng(guncellenecekNokta.Y)),
                    e.RowIndex,
                    guncellenecekNokta,
                    Nothing,
                    (eskiZemin, eskiTesviye)
                ))

                    ' Hesaplamaları güncelle
                    HesaplamalariGuncelle()

                    Hangiislemde.Text = $"{aranacakNokta} kotları güncellendi"

                Else
                    MessageBox.Show("Nokta bulunamadı!", "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Catch ex As Exception
                MessageBox.Show($"Kot güncelleme hatası: {ex.Message}", "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
        ' This line runs on every CellValueChanged call, including ignored ones, and it replaces
        ' the status text set inside the block above.
        Hangiislemde.Text = "Hesap sonuçları güncellendi."
    End Sub

    Private Sub DebugYaz(mesaj As String)
        ' When called from a worker thread, the call re-enters itself on the UI thread through
        ' Invoke. The append and scroll therefore always run on the thread that owns the text box.
        If txt_DEBUGER.InvokeRequired Then
            txt_DEBUGER.Invoke(Sub() DebugYaz(mesaj))
        Else
            txt_DEBUGER.AppendText(mesaj & vbCrLf)
            txt_DEBUGER.ScrollToCaret()
        End If
    End Sub

    ''' <summary>
    ''' Excavation is summed from two parts: each block's footprint dug from its average natural
    ''' ground level down to its foundation level, plus the plot area outside the blocks. Fill comes
    ''' only from the plot part. Any exception leaves both result boxes as they were.
    ''' </summary>
    Private Sub BasitHesaplama()
        Try
            Dim olcek As Double = GetOlcek()

            Dim arsaKazi As Double = 0
            Dim arsaDolgu As Double = 0

            ' 1. BİNA BLOKLARI İÇİN HESAPLAMA
            For Each blok In binaBloklari
                If blok.Value.Count < 3 Then
                    Continue For
                End If

                ' The scale is linear, so areas are multiplied by its square. A polygon of 400
                ' drawing units² at scale 0.5 gives 100 m².
                Dim alan As Double = CalculatePolygonArea(blok.Value) * (olcek * olcek)

                ' Blok temel kotu
                Dim blokTemelUstuKot As Double = 0.0
                ' A block with no entry in blokTemelAltKotlari is skipped entirely and adds no
                ' volume.
                If blokTemelAltKotlari.ContainsKey(blok.Key) Then
                    blokTemelUstuKot = blokTemelAltKotlari(blok.Key)
                Else
                    Continue For
                End If

                ' Tabii zemin yüksekliği hesapla
                Dim blokNoktalari = noktaBilgileri.Where(Function(n) n.BlokAdi = blok.Key).ToList()
                If blokNoktalari.Count > 0 Then
                    Dim blokOrtalamaTabiZeminKotu As Double = blokNoktalari.Average(Function(n) n.TabiiZeminKotu)

                    ' KAZI HESAPLAMASI
                    Dim kaziYuksekligi As Double = Math.Max(0, blokOrtalamaTabiZeminKotu - blokTemelUstuKot)
                    Dim blokHacim As Double = alan * kaziYuksekligi
                    arsaKazi += blokHacim
                End If
            Next

            ' 2. ARSA KONTUR HESAPLAMASI

            If arsaNoktalari.Count < 3 Then
                ' Without a plot outline the blocks' excavation alone is shown.
                TxtKaziMiktari.Text = arsaKazi.ToString("F2") & " m³"
                TxtDolguMiktari.Text = arsaDolgu.ToString("F2") & " m³"
                Return
            End If

            Dim toplamAlan As Double = CalculatePolygonArea(arsaNoktalari) * (olcek * olcek)

            ' Toplam bina alanlarını hesapla
            Dim toplamBinaAlani As Double = 0
            ' This uses the same three-vertex minimum as the block loop above. A block with fewer
            ' vertices is not subtracted from the plot area.
            For Each blok In binaBloklari
                If blok.Value.Count >= 3 Then
                    toplamBinaAlani += CalculatePolygonArea(blok.Value) * (olcek * olcek)
                End If
            Next

            ' Net arsa alanı
            Dim netArsaAlani As Double = toplamAlan - toplamBinaAlani

            ' If the blocks cover the whole plot or more, the plot part adds neither excavation
            ' nor fill.
            If netArsaAlani > 0 Then
                ' Ortalama arsa kotlarını hesapla
                Dim arsaNoktalariList = noktaBilgileri.Where(Function(n) n.NoktaTipi = "Arsa").ToList()
                If arsaNoktalariList.Count > 0 Then
                    Dim arsaTabiZeminKotu As Double = arsaNoktalariList.Average(Function(n) n.TabiiZeminKotu)
                    Dim arsaTesviyeKotu As Double = arsaNoktalariList.Average(Function(n) n.TesviyeKotu)
                    ' This is one average over all plot points, not a per-point grid. Net area 700
                    ' m² with an average natural ground level of 100.4 and an average grading
                    ' level of 100.0 gives a difference of 0.4, adding 280 m³ of excavation. A
                    ' difference of -0.3 would add 210 m³ of fill instead.
                    Dim arsaKotFarki As Double = arsaTabiZeminKotu - arsaTesviyeKotu

                    If arsaKotFarki > 0 Then
                        Dim kazilacakArsaHacmi As Double = netArsaAlani * arsaKotFarki
                        arsaKazi += kazilacakArsaHacmi
                    ElseIf arsaKotFarki < 0 Then
                        Dim dolgulacakArsaHacmi As Double = netArsaAlani * Math.Abs(arsaKotFarki)
                        arsaDolgu += dolgulacakArsaHacmi
                    End If
                End If
            End If

            TxtKaziMiktari.Text = arsaKazi.ToString("F2") & " m³"
            TxtDolguMiktari.Text = arsaDolgu.ToString("F2") & " m³"

        Catch ex As Exception
        End Try
    End Sub

    Private Sub btn_3dGoster_Click(sender As Object, e As EventArgs) Handles btn_3dGoster.Click
        ' The 3D view needs at least one point of any type. With none, it warns and returns before
        ' the form is built.
        If noktaBilgileri.Count = 0 Then
            MessageBox.Show("3D görüntüleme için en az bir nokta eklemelisiniz.",
                           "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Try
            ' 3D form'unu aç ve KOT BİLGİLERİNİ gönder
            Using form3D As New Form3DGoster(noktaBilgileri, arsaNoktalari, binaBloklari, blokTemelAltKotlari)
                form3D.ShowDialog()
            End Using
        Catch ex As Exception
            MessageBox.Show($"3D görüntüleme sırasında hata oluştu: {ex.Message}",
                           "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Public Function GuncelSurumuOku() As String
        Try
            ' The request is synchronous, so the calling thread waits for the download to finish.
            Using client As New WebClient()
                Dim firebaseUrl As String = "https://YOUR-PROJECT-ID-default-rtdb.firebaseio.com/GuncelSurum.json"
                Dim gistContent As String = client.DownloadString(firebaseUrl)

                If Not String.IsNullOrEmpty(gistContent) Then
                    gistContent = gistContent.Trim()
                    ' The response is JSON, and a string value arrives wrapped in double quotes. A
                    ' body of "abc" with its quotes returns abc. A body that is not a quoted
                    ' string, such as a JSON null, is returned trimmed as it came. On any
                    ' exception the caller gets the message prefixed with "Hata: " rather than an
                    ' exception.
                    If gistContent.Length >= 2 AndAlso gistContent.StartsWith("""") AndAlso gistContent.EndsWith("""") Then
                        Return gistContent.Substring(1, gistContent.Length - 2)
                    End If
                End If
                Return gistContent
            End Using
        Catch ex As Exception
            Return "Hata: " & ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Reads a date from the remote JSON endpoint. A missing, non-string or unparsable value, or
    ''' any network error, yields the built-in fallback date instead of throwing.
    ''' </summary>
    Public Function SKT() As Date
        Dim defaultDate As New Date(2026, 12, 31)

        Try
            Using client As New WebClient()
                Dim firebaseUrl As String = "https://YOUR-PROJECT-ID-default-rtdb.firebaseio.com/SKT.json"
                Dim gistContent As String = client.DownloadString(firebaseUrl)

                If Not String.IsNullOrEmpty(gistContent) Then
                    gistContent = gistContent.Trim()
                    If gistContent.Length >= 2 AndAlso gistContent.StartsWith("""") AndAlso gistContent.EndsWith("""") Then
                        Dim dateString As String = gistContent.Substring(1, gistContent.Length - 2)
                        Dim parsedDate As Date = Date.Parse(dateString)
                        ' The parsed date is rebuilt from its month, day and year through CDate.
                        ' An exception in either Date.Parse or CDate lands in the Catch and gives
                        ' the fallback date.
                        Dim date0 As Date = CDate("#" & parsedDate.Month & "." & parsedDate.Day & "." & parsedDate.Year & "#")
                        Return date0
                    End If
                End If

                Return defaultDate
            End Using
        Catch ex As Exception
            Return defaultDate
        End Try
    End Function


    Private Sub Form1_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        SplitPanelGenisliginiAyarla()
    End Sub

    Private Sub SplitPanelGenisliginiAyarla()
        Try
            If dgNOKTALAR Is Nothing OrElse SplitContainer1.Panel1 Is Nothing Then Return
            If Not dgNOKTALAR.Width > 0 Then Return

            ' The splitter is placed 20 pixels past the grid's width, so the left panel tracks the
            ' grid. An out-of-range distance, such as on a very narrow window, throws and is
            ' silently ignored.
            Dim istenenGenislik As Integer = dgNOKTALAR.Width + 20
            SplitContainer1.SplitterDistance = istenenGenislik

        Catch ex As Exception

        End Try
    End Sub

    Private Sub HataBildirToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles HataBildirToolStripMenuItem1.Click
        Using hataBildirim As New HataBildirimForm()
            ' The status text is set before the modal dialog opens and is not reset after it
            ' closes.
            Hangiislemde.Text = "Hata bildirim formu açık."
            hataBildirim.ShowDialog()
        End Using
    End Sub
    ''' <summary>
    ''' Açılışta otomatik güncelleme kontrolünün yapılıp yapılmayacağını döndürür.
    ''' Varsayılan: YAPMA
    ''' </summary>
    Private Function AcilistaGuncellemeKontroluYapilacakMi() As Boolean
        Try
            ' Only a stored value of "YAP", in any letter case, turns the check on. A missing
            ' value, any other text or a read error all mean off.
            Dim ayar = RegistryHelper.Oku("GuncellemeKontrolu")
            If ayar IsNot Nothing AndAlso ayar.Equals("YAP", StringComparison.OrdinalIgnoreCase) Then
                Return True
            End If
        Catch ex As Exception
            ' Kayıt defterinden okuma sorunu olursa varsayılan YAPMA kabul ediyoruz
            Return False
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Ayarlar menüsündeki "Açılışta Güncelleme" yazısını mevcut ayara göre günceller.
    ''' </summary>
    Private Sub MenuGuncellemeMetniniGuncelle()
        ' The menu text is derived from the stored value on each call, so it reflects whatever was
        ' last saved, including a change made by the click handler below.
        If AcilistaGuncellemeAyarToolStripMenuItem Is Nothing Then Return

        Dim mevcutAyar As String = "YAPMA"
        Try
            mevcutAyar = RegistryHelper.Oku("GuncellemeKontrolu")
        Catch
            mevcutAyar = "YAPMA"
        End Try
        If String.IsNullOrEmpty(mevcutAyar) Then
            mevcutAyar = "YAPMA"
        End If

        Dim aciklamaMetni As String
        If mevcutAyar.Equals("YAP", StringComparison.OrdinalIgnoreCase) Then
            aciklamaMetni = "AÇIK"
        Else
            aciklamaMetni = "KAPALI"
        End If

        AcilistaGuncellemeAyarToolStripMenuItem.Text = $"Açılışta Güncelleme: {aciklamaMetni}"
    End Sub


    ' AYARLAR MENÜSÜ - AÇILIŞTA GÜNCELLEME
    Private Sub AcilistaGuncellemeAyarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AcilistaGuncellemeAyarToolStripMenuItem.Click
        Try
            ' Önce mevcut ayarı oku
            Dim mevcutAyar As String = RegistryHelper.Oku("GuncellemeKontrolu")
            If String.IsNullOrEmpty(mevcutAyar) Then
                mevcutAyar = "YAPMA"
            End If

            ' Yeni ayarı belirle (YAP <-> YAPMA geçişi)
            Dim yeniAyar As String
            ' The setting flips between the two values. Anything other than "YAP", including an
            ' unrecognised stored value, becomes "YAP".
            If mevcutAyar.Equals("YAP", StringComparison.OrdinalIgnoreCase) Then
                yeniAyar = "YAPMA"
            Else
                yeniAyar = "YAP"
            End If

            ' Yeni ayarı kaydet
            RegistryHelper.Kaydet("GuncellemeKontrolu", yeniAyar)

            ' Menü metnini güncelle
            MenuGuncellemeMetniniGuncelle()

            ' Status mesajı göster
            Dim durum As String = If(yeniAyar = "YAP", "AÇIK", "KAPALI")
            Hangiislemde.Text = $"Açılışta Güncelleme Kontrolü: {durum}"

            ' Kullanıcıya bilgi ver
            MessageBox.Show($"Açılışta güncelleme kontrolü artık {durum} durumunda.",
                          "Ayar Değiştirildi",
                          MessageBoxButtons.OK,
                          MessageBoxIcon.Information)

        Catch ex As Exception
            MessageBox.Show("Ayar değiştirilirken hata oluştu:" & vbCrLf & ex.Message,
                          "Hata",
                          MessageBoxButtons.OK,
                          MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.Text = "Hafriyat Hesap  Ver. " & My.Application.Info.Version.ToString & " - Yeni Proje"
        RegistryBilgileriniYukle()
        Dim args = Environment.GetCommandLineArgs()

        If args.Length > 1 Then
            ' args(0) is the program path, so args(1) is the first argument, for example a file
            ' opened by double-click, with surrounding quotes removed. Only the path is
            ' lower-cased before comparing, so projeDosyaUzantisi must be lower-case to match.
            Dim filePath = args(1).Trim().Trim(""""c)
            If filePath.ToLower().EndsWith(projeDosyaUzantisi) AndAlso File.Exists(filePath) Then
                Try
                    ' Any loading exception is shown in full, stack trace included, and the form
                    ' stays open as a new project.
                    ProjeyiYukle(filePath)
                Catch ex As Exception
                    MessageBox.Show("Proje açılırken kritik hata oluştu:" & vbCrLf & vbCrLf & ex.ToString(),
                        "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End If
    End Sub

End Class
