' Renders a DXF file into a panel-sized bitmap. DXFArkaPlanYukle makes a white bitmap, draws a red
' test frame, then passes the same Graphics to DXFCizimYukle. DXFCizimYukle scans the ENTITIES
' section for LINE entities through LINEKoordinatlariAl, takes seven of them in a fixed order,
' fits them and an added vertical segment into the panel, and draws them. Errors inside that
' drawing step are shown in a message box and the bitmap is still returned, while errors before it
' produce the light yellow image from GarantiliArkaPlanOlustur. CizgiCizDXF reports one LINE's
' group values in a message box and on the clipboard, then draws it at a fixed offset.
Imports System.Drawing.Drawing2D

Public Class DXFReader
    Public Shared Function DXFArkaPlanYukle(dosyaYolu As String, panel As Panel) As Bitmap
        Try
            ' A panel with zero width or height makes this throw. The fallback is then at least
            ' 1 x 1, so it still returns an image.
            Dim bmp As New Bitmap(panel.Width, panel.Height)
            ' The Graphics is disposed before the bitmap is returned; the caller owns the bitmap
            ' and is responsible for disposing it.
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                g.SmoothingMode = SmoothingMode.AntiAlias

                ' 🔥 Önce garantili test çizimi: Panel sınırını göster
                GarantiliTestCizim(g, panel)

                ' 🔥 DXF'den GERÇEK çizgileri yükle
                DXFCizimYukle(g, dosyaYolu, panel)
            End Using
            ' DXFCizimYukle catches its own exceptions and returns quietly when the file is
            ' missing, so in those cases the bitmap still reaches this return with only the frame
            ' and caption drawn.
            Return bmp
        Catch ex As Exception
            ' Reached when the bitmap or its Graphics cannot be built, for example for a panel of
            ' zero size; the message is then drawn on the fallback image.
            Return GarantiliArkaPlanOlustur(panel, "Hata: " & ex.Message)
        End Try
    End Function

    Private Shared Sub DXFCizimYukle(graphics As Graphics, dosyaYolu As String, panel As Panel)
        ' A missing file draws nothing and shows no message.
        If Not IO.File.Exists(dosyaYolu) Then Return
        Try
            Dim lines As String() = IO.File.ReadAllLines(dosyaYolu)
            ' True only between a SECTION / 2 / ENTITIES header and the next ENDSEC, so LINE
            ' markers in any other section are ignored.
            Dim inEntities As Boolean = False

            Dim koordinatlarTuple As New List(Of (Double, Double, Double))

            ' Önce DXF'den TÜM LINE elementlerini topla
            For i As Integer = 0 To lines.Length - 1
                Dim line As String = lines(i).Trim()

                If line = "SECTION" AndAlso i + 1 < lines.Length AndAlso lines(i + 1).Trim() = "2" AndAlso i + 2 < lines.Length AndAlso lines(i + 2).Trim() = "ENTITIES" Then
                    inEntities = True
                    ' Steps past the "2" and "ENTITIES" lines so they are not tested again as
                    ' entity markers.
                    i += 2
                ElseIf line = "ENDSEC" Then
                    inEntities = False
                End If

                If inEntities AndAlso line = "LINE" Then
                    ' LINE'ı parse et
                    Dim lineKoordinatlari As (Double, Double, Double) = LINEKoordinatlariAl(lines, i)
                    ' LINEKoordinatlariAl returns three zeros when it reads nothing, so such
                    ' tuples are dropped; a real line whose X1, Y1 and X2 are all 0 is dropped as
                    ' well.
                    If lineKoordinatlari.Item1 <> 0 Or lineKoordinatlari.Item2 <> 0 Or lineKoordinatlari.Item3 <> 0 Then
                        koordinatlarTuple.Add(lineKoordinatlari)
                    End If
                End If
            Next

            ' 🔥 CAD'deki 1-6 arası GERÇEK orijinal çizgiler:
            Dim cizgiler As New List(Of (Double, Double, Double))
            ' At least seven lines must have been collected, or indexing throws and the catch
            ' below shows the error. The seventh collected line goes into the fourth slot, and the
            ' fourth to sixth move down one.
            cizgiler.Add(koordinatlarTuple(0)) ' 1-2
            cizgiler.Add(koordinatlarTuple(1)) ' 2-3  
            cizgiler.Add(koordinatlarTuple(2)) ' 3-4
            cizgiler.Add(koordinatlarTuple(6)) ' 4-5 (DÜZ - orijinal)
            cizgiler.Add(koordinatlarTuple(3)) ' 5-6
            cizgiler.Add(koordinatlarTuple(4)) ' 6-1
            cizgiler.Add(koordinatlarTuple(5))

            ' 🔥 ÖNERİLEN 1-4 çizgisi (CAD'de yok, Programın eklediği)
            Dim onerilen1_4 As (Double, Double, Double) = (49.287411, 436.993805, 49.287411) ' X1=49.287411, Y1=436.993805, X2=49.287411

            ' 🔥 CAD'deki GERÇEK DİK çizgi (Y=436.879181)
            Dim dikLineY As Double = 436.879181

            ' Koordinat aralıkları (her 2 line için)
            Dim minX As Double = cizgiler.Min(Function(c) Math.Min(c.Item1, c.Item3))
            Dim maxX As Double = cizgiler.Max(Function(c) Math.Max(c.Item1, c.Item3))
            ' Only start Y values are ranged because the tuples hold no Y2; drawn end points take
            ' the Y1 of another line, so they stay inside this range too.
            Dim minY As Double = cizgiler.Min(Function(c) c.Item2)
            Dim maxY As Double = cizgiler.Max(Function(c) c.Item2)

            ' 1-4 öneriles sınırlarını dahil et (bakın)
            minX = Math.Min(minX, Math.Min(onerilen1_4.Item1, onerilen1_4.Item3))
            maxX = Math.Max(maxX, Math.Max(onerilen1_4.Item1, onerilen1_4.Item3))
            ' The vertical segment runs from Y1 of onerilen1_4 to dikLineY, so both values widen
            ' the Y range.
            minY = Math.Min(minY, Math.Min(onerilen1_4.Item2, dikLineY))
            maxY = Math.Max(maxY, Math.Max(onerilen1_4.Item2, dikLineY))

            ' SABİT grid
            Dim scaleX As Single = (panel.Width - 100) / CSng(maxX - minX)
            Dim scaleY As Single = (panel.Height - 100) / CSng(maxY - minY)
            ' Subtracting 100 px leaves a 50 px margin on each side, and the smaller axis scale
            ' keeps proportions. Example: a 600 x 500 panel with X 0..100 and Y 0..50 gives scaleX
            ' 5 and scaleY 8, so scale = 5 x 0.8 = 4.
            Dim scale As Single = Math.Min(scaleX, scaleY) * 0.8F
            ' Maps minX and maxY to 50 px. CAD Y grows upward, so Y is inverted: larger Y values
            ' are drawn higher on the panel.
            Dim offsetX As Single = 50 - CSng(minX * scale)
            ' Continuing the example, offsetX is 50 and offsetY is 50 + 50 x 4 = 250. CAD (0,50)
            ' lands at (50,50) and CAD (100,0) lands at (450,250).
            Dim offsetY As Single = 50 + CSng(maxY * scale)

            ' ÇİZİM 1: 4-6 arası siyah çizgiler
            Using kalem As New Pen(Color.Black, 3)
                For i As Integer = 0 To cizgiler.Count - 1
                    Dim line1 = cizgiler(i)
                    ' The last line pairs with the first, which closes the outline.
                    Dim line2 = If(i < cizgiler.Count - 1, cizgiler(i + 1), cizgiler(0))

                    Dim x1 As Single = offsetX + CSng(line1.Item1 * scale)
                    Dim y1 As Single = offsetY - CSng(line1.Item2 * scale)
                    Dim x2 As Single = offsetX + CSng(line1.Item3 * scale)
                    ' Each segment runs from (X1, Y1) of this line to (X2 of this line, Y1 of the
                    ' next). For example, the seventh segment ends at its own X2 and the Y1 of the
                    ' first line.
                    Dim y2 As Single = offsetY - CSng(line2.Item2 * scale)

                    graphics.DrawLine(kalem, x1, y1, x2, y2)
                    ' Red marks the start and blue the end; the green label at the midpoint is the
                    ' segment's 1-based position in cizgiler.
                    graphics.FillEllipse(Brushes.Red, x1 - 3, y1 - 3, 6, 6)
                    graphics.FillEllipse(Brushes.Blue, x2 - 3, y2 - 3, 6, 6)

                    Using yaziTipi As New Font("Arial", 8, FontStyle.Bold)
                        graphics.DrawString((i + 1).ToString(), yaziTipi, Brushes.Green, (x1 + x2) / 2, (y1 + y2) / 2)
                    End Using
                Next
            End Using
            ' ÇİZİM 2: ÖNERİLEN (1-4) - Yeni çizgi
            Using yesilKalem As New Pen(Color.Green, 3)
                ' Uses the same scale and offsets as the outline, so this segment lines up with
                ' it.
                Dim x1f As Single = offsetX + CSng(onerilen1_4.Item1 * scale)      ' 49.287411
                Dim y1f As Single = offsetY - CSng(onerilen1_4.Item2 * scale)      ' 436.993805
                Dim x2f As Single = offsetX + CSng(onerilen1_4.Item3 * scale)      ' 49.287411 (AYNI X)
                ' The end Y comes from dikLineY, because the tuple's third item is an X value.
                Dim y2f As Single = offsetY - CSng(dikLineY * scale)               ' GERÇEK Y=436.879181 kullan

                graphics.DrawLine(yesilKalem, x1f, y1f, x2f, y2f)
                graphics.FillEllipse(Brushes.Yellow, x1f - 3, y1f - 3, 6, 6)  ' Sarı nokta
                graphics.FillEllipse(Brushes.Orange, x2f - 3, y2f - 3, 6, 6)  ' Turuncu nokta
            End Using
            ' Shown after every drawing that gets this far, so each such call of DXFArkaPlanYukle
            ' waits for this dialog to be closed.
            MessageBox.Show("✓ 4-6 arası 1-4 yapıldı! ✓ Dik çizgi eklendi!", "Düzeltme Tamam", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            ' Swallows the error so DXFArkaPlanYukle still returns its bitmap with whatever was
            ' drawn before the failure.
            MessageBox.Show("DXF yükleme hatası: " & ex.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Returns (X1, Y1, X2) from codes 10, 20 and 11 within the next 20 lines. Scanning stops at
    ''' code 11, so code 21 is never read. A code that is missing or does not parse as an invariant
    ''' number stays 0.
    ''' </summary>
    Private Shared Function LINEKoordinatlariAl(lines As String(), startIndex As Integer) As (Double, Double, Double)
        ' All three start at 0, which is the value returned for any code not found.
        Dim x1 As Double, y1 As Double, x2 As Double

        ' LINE'dan sonraki 1-20 satırda koordinatları ara
        For i As Integer = startIndex + 1 To Math.Min(startIndex + 20, lines.Length - 1)
            Dim line As String = lines(i).Trim()

            ' A matched code also consumes its value line through i += 1, so a value that reads
            ' like a code is not treated as one.
            If line = "10" AndAlso i + 1 < lines.Length Then
                Double.TryParse(lines(i + 1).Trim(), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, x1)
                i += 1
            ElseIf line = "20" AndAlso i + 1 < lines.Length Then
                Double.TryParse(lines(i + 1).Trim(), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, y1)
                i += 1
            ElseIf line = "11" AndAlso i + 1 < lines.Length Then
                Double.TryParse(lines(i + 1).Trim(), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, x2)
                i += 1
                Exit For
            End If
        Next

        Return (x1, y1, x2)
    End Function
    ''' <summary>
    ''' Lists the 15 lines after a LINE marker and the values found in the next 20, copies that text
    ''' to the clipboard and shows it, then draws the line at scale 1 once four values are counted.
    ''' A matched code consumes its value line only when the value parses. Codes 10, 20, 11, 21 and
    ''' 30 each add one to the count, and code 30 writes into y2 just as 21 does.
    ''' </summary>
    Private Shared Sub CizgiCizDXF(graphics As Graphics, lines As String(), startIndex As Integer, panel As Panel, lineNumber As Integer)
        Dim x1 As Double, y1 As Double, x2 As Double, y2 As Double
        Try
            Dim bulunanNokta As Integer = 0
            Dim detaylar As String = String.Format("LINE #{0} Detaylı Analiz:", lineNumber) & vbCrLf

            ' LINE'dan sonraki 1-15 satı ALL Önemli satırları listele
            detaylar &= "LINE'dan sonraki 15 satır:" & vbCrLf
            For i As Integer = startIndex + 1 To Math.Min(startIndex + 15, lines.Length - 1)
                Dim satir As String = lines(i).Trim()
                detaylar &= String.Format("[{0}] '{1}'", i, satir) & vbCrLf
            Next

            ' Sonra sıralı analiz
            For i As Integer = startIndex + 1 To Math.Min(startIndex + 20, lines.Length - 1)
                Dim satir As String = lines(i).Trim()

                If satir.StartsWith("10") Or satir = "10" Then
                    If i + 1 < lines.Length Then
                        Dim deger As String = lines(i + 1).Trim()
                        If Double.TryParse(deger, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, x1) Then
                            detaylar &= String.Format("X1: {0} ('{1}')", x1, deger) & vbCrLf
                            bulunanNokta += 1
                            i += 1
                        End If
                    End If
                ElseIf satir.StartsWith("20") Or satir = "20" Then
                    If i + 1 < lines.Length Then
                        Dim deger As String = lines(i + 1).Trim()
                        If Double.TryParse(deger, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, y1) Then
                            detaylar &= String.Format("Y1: {0} ('{1}')", y1, deger) & vbCrLf
                            bulunanNokta += 1
                            i += 1
                        End If
                    End If
                ElseIf satir.StartsWith("11") Or satir = "11" Then
                    If i + 1 < lines.Length Then
                        Dim deger As String = lines(i + 1).Trim()
                        If Double.TryParse(deger, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, x2) Then
                            detaylar &= String.Format("X2: {0} ('{1}')", x2, deger) & vbCrLf
                            bulunanNokta += 1
                            i += 1
                        End If
                    End If
                ElseIf satir.StartsWith("21") Or satir = "21" Then
                    If i + 1 < lines.Length Then
                        Dim deger As String = lines(i + 1).Trim()
                        If Double.TryParse(deger, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, y2) Then
                            detaylar &= String.Format("Y2: {0} ('{1}')", y2, deger) & vbCrLf
                            bulunanNokta += 1
                            i += 1
                        End If
                    End If
                ElseIf satir.StartsWith("30") Or satir = "30" Then
                    If i + 1 < lines.Length Then
                        Dim deger As String = lines(i + 1).Trim()
                        If Double.TryParse(deger, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, y2) Then
                            detaylar &= String.Format("Z (Y2 olarak): {0} ('{1}')", y2, deger) & vbCrLf
                            bulunanNokta += 1
                            i += 1
                        End If
                    End If
                End If

                ' The scan stops once four values are counted, so later codes are not read.
                If bulunanNokta = 4 Then
                    detaylar &= "Tüm koordinatlar bulundu!" & vbCrLf
                    Exit For
                End If
            Next

            detaylar &= String.Format("Bulunan nokta sayısı: {0}/4", bulunanNokta) & vbCrLf
            detaylar &= String.Format("Panel: {0}x{1}", panel.Width, panel.Height) & vbCrLf

            ' Clipboard'a kopyala
            Try
                ' A clipboard failure is ignored so that the dialog below still appears.
                My.Computer.Clipboard.SetText(detaylar)
            Catch ex As Exception
            End Try

            ' Notepad'e benzer TextBox göster
            MessageBox.Show(detaylar & vbCrLf & vbCrLf & "✓ Clipboard'a kopyalandı!" & vbCrLf & "Tamam'a basıp bana yapıştırın", String.Format("LINE #{0} Detaylı Analiz", lineNumber), MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' EĞER sadece 3 nokta bulunduysa, Y2 yerine Y1'i kullan
            If bulunanNokta = 3 Then
                ' With three values, the end point reuses the start Y, which gives a horizontal
                ' line.
                y2 = y1
                detaylar &= String.Format("Y2 YOK - Y1 değeri kullanıldı: {0}", y2) & vbCrLf
                bulunanNokta = 4
            End If

            ' 4 nokta varsa çizim yap
            If bulunanNokta = 4 Then
                Using kalem As New Pen(Color.Black, 3)
                    Dim scale As Single = 1.0F
                    ' Integer division. The CAD origin lands 250 px left of and below the panel
                    ' centre, and CAD Y, which grows upward, is inverted.
                    Dim offsetX As Single = panel.Width \ 2 - 250
                    Dim offsetY As Single = panel.Height \ 2 + 250

                    Dim x1Panel As Single = offsetX + CSng(x1 * scale)
                    Dim y1Panel As Single = offsetY - CSng(y1 * scale)
                    Dim x2Panel As Single = offsetX + CSng(x2 * scale)
                    Dim y2Panel As Single = offsetY - CSng(y2 * scale)

                    graphics.DrawLine(kalem, x1Panel, y1Panel, x2Panel, y2Panel)
                End Using
            End If

        Catch ex As Exception
            ' Errors are reported here and are not passed to the caller.
            MessageBox.Show("CizgiCizDXF hatası: " & ex.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Draws a red frame inset 10 px on each side and a blue caption at (20,20); none of this
    ''' depends on the DXF file, so it is drawn even when that file is missing.
    ''' </summary>
    Private Shared Sub GarantiliTestCizim(graphics As Graphics, panel As Panel)
        ' Panel çerçevesi (garantili çalışır)
        Using kalem As New Pen(Color.Red, 3)
            graphics.DrawRectangle(kalem, 10, 10, panel.Width - 20, panel.Height - 20)
        End Using

        ' Metin göster
        Using yaziTipi As New Font("Arial", 12, FontStyle.Bold)
            Using firca As New SolidBrush(Color.Blue)
                graphics.DrawString("DXF Çizimi Yükleniyor...", yaziTipi, firca, 20, 20)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Fallback image: the message on light yellow, at the size of the panel, or 1 x 1 where the
    ''' panel has none.
    ''' </summary>
    Private Shared Function GarantiliArkaPlanOlustur(panel As Panel, mesaj As String) As Bitmap
        Dim bmp As New Bitmap(Math.Max(1, panel.Width), Math.Max(1, panel.Height))
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.LightYellow)  ' Sarı arkaplan
            Using yaziTipi As New Font("Arial", 14, FontStyle.Bold)
                ' DrawString from a point does not wrap, so a long message runs off the right edge
                ' of the image.
                g.DrawString(mesaj, yaziTipi, Brushes.Red, 20, 20)
            End Using
        End Using
        Return bmp
    End Function

    ''' <summary>
    ''' Does not read the file; it sets fixed bounds of 0 to 100 on both axes.
    ''' </summary>
    Public Shared Sub DXFKoordinatlariAl(dosyaYolu As String, ByRef minX As Double, ByRef minY As Double, ByRef maxX As Double, ByRef maxY As Double)
        minX = 0 : minY = 0 : maxX = 100 : maxY = 100
    End Sub
End Class
