' Draws the site-plan panel and turns mouse clicks on it into actions. The picture holds the
' imported entities, snap markers, the arsaNoktalari polygon and each named block polygon with
' edge lengths, area labels and text overlays. Clicks become point selection, point adding or
' deleting, label moves, or the start of a pan. WorldToScreen and ScreenToWorld share offsetX,
' offsetY, scaleFactor and the panel centre, so a click lands on the same world coordinates that
' painting used. Lengths are multiplied by the GetOlcek scale and areas by its square. Label
' anchors live in blokTextWorldPositions, which painting, the first move click and FindClickedText
' all read or fill.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Paints in layers from back to front: entities, snap markers, filled polygons with their
    ''' lengths and labels, vertex markers, then the text overlays. Each later layer covers the
    ''' earlier ones.
    ''' </summary>
    Private Sub Panel_Vaziyet_Paint(sender As Object, e As PaintEventArgs) Handles Panel_Vaziyet.Paint
        Dim g As Graphics = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.Clear(Color.White)

        ' Entities listesinin null olmadığından emin ol
        If entities Is Nothing Then
            ' Missing collections are created here and kept in their fields, so the loops and
            ' lookups below never run on Nothing.
            entities = New List(Of DXEntity)()
        End If
        If arsaNoktalari Is Nothing Then arsaNoktalari = New List(Of PointF)
        If binaBloklari Is Nothing Then
            binaBloklari = New SortedDictionary(Of String, List(Of PointF))
        End If
        If blokTextWorldPositions Is Nothing Then blokTextWorldPositions = New Dictionary(Of String, PointF)
        If blokTemelAltKotlari Is Nothing Then blokTemelAltKotlari = New Dictionary(Of String, Double)
        ' Merkezi bulmak için
        Dim centerX As Double = Panel_Vaziyet.Width / 2
        ' The panel centre is the screen origin for WorldToScreen. MouseDown works it out the same
        ' way, so drawing and hit testing agree.
        Dim centerY As Double = Panel_Vaziyet.Height / 2

        ' Tüm varlıkları çiz
        For Each entity In entities
            DrawEntity(g, entity, centerX, centerY)
        Next
        ' Tüm snap noktalarını çiz
        For Each snapPt In snapPoints
            Dim screenPoint = WorldToScreen(snapPt, centerX, centerY)
            ' Draws a 4x4 pixel square centred on the snap point.
            g.FillRectangle(Brushes.Red, screenPoint.X - 2, screenPoint.Y - 2, 4, 4)
        Next

        ' Çizilen arsa/bina çizgilerini çiz
        If arsaNoktalari.Count > 1 Then
            Using firca As New SolidBrush(Color.FromArgb(30, Color.LightBlue))
                ' Alpha 30 makes the fill faint, so entities underneath stay visible.
                DrawPolygon(g, arsaNoktalari, centerX, centerY, Pens.Blue, firca)
            End Using
            ' Arsa için ölçü çizgilerini çiz
            If arsaNoktalari.Count >= 2 Then
                ' Lengths are drawn for the closed outline, including the edge from the last
                ' vertex back to the first.
                DrawOlcuCizgileri(g, arsaNoktalari, centerX, centerY, "Arsa", Color.Blue)
            End If
        End If

        ' SortedDictionary gives the blocks in key order, so a later key draws over an earlier one
        ' where they overlap.
        For Each blok In binaBloklari
            If blok.Value.Count > 1 Then
                Using firca As New SolidBrush(Color.FromArgb(30, Color.LightGreen))
                    DrawPolygon(g, blok.Value, centerX, centerY, Pens.Green, firca)
                End Using
                ' Bina bloğu adını çiz
                If blok.Value.Count > 2 Then
                    ' A label needs at least three vertices, which matches the guard inside
                    ' DrawBlokAdi.
                    DrawBlokAdi(g, blok.Key, blok.Value, centerX, centerY)
                End If
                ' Bina bloğu için ölçü çizgilerini çiz
                If blok.Value.Count >= 2 Then
                    DrawOlcuCizgileri(g, blok.Value, centerX, centerY, blok.Key, Color.Green)
                End If
            End If
        Next

        ' Arsa noktalarını çiz
        For i As Integer = 0 To arsaNoktalari.Count - 1
            Dim nokta = arsaNoktalari(i)
            Dim screenPoint = WorldToScreen(nokta, centerX, centerY)

            ' A selected point is drawn as a 10 px red dot instead of an 8 px blue one.
            If seciliNoktaIndex = i AndAlso seciliNoktaTipi = "Arsa" Then
                ' Seçili noktayı daha belirgin göster
                g.FillEllipse(Brushes.Red, screenPoint.X - 5, screenPoint.Y - 5, 10, 10)
            Else
                g.FillEllipse(Brushes.Blue, screenPoint.X - 4, screenPoint.Y - 4, 8, 8)
            End If
            ' Nokta numarasını da göster
            Using numaraFontu As New Font("Arial", 8, FontStyle.Bold)
                ' Numbers are 1-based and placed right of and above the dot.
                g.DrawString((i + 1).ToString(), numaraFontu, Brushes.DarkBlue, screenPoint.X + 6, screenPoint.Y - 6)
            End Using
        Next

        ' Bina noktalarını çiz
        For Each blok In binaBloklari
            For i As Integer = 0 To blok.Value.Count - 1
                Dim nokta = blok.Value(i)
                Dim screenPoint = WorldToScreen(nokta, centerX, centerY)

                ' Indexes restart in every block, so the block name check stops the same index in
                ' other blocks from also turning red.
                If seciliNoktaIndex = i AndAlso seciliNoktaTipi = "Bina" AndAlso blok.Key = mevcutBinaBlokAdi Then
                    ' Seçili noktayı daha belirgin göster
                    g.FillEllipse(Brushes.Red, screenPoint.X - 5, screenPoint.Y - 5, 10, 10)
                Else
                    g.FillEllipse(Brushes.Green, screenPoint.X - 4, screenPoint.Y - 4, 8, 8)
                End If
                ' Nokta numarasını da göster
                Using numaraFontu As New Font("Arial", 8, FontStyle.Bold)
                    g.DrawString((i + 1).ToString(), numaraFontu, Brushes.DarkGreen, screenPoint.X + 6, screenPoint.Y - 6)
                End Using
            Next
        Next

        ' Tüm çizimlerden sonra alan bilgilerini çiz
        DrawAlanBilgileri(g, centerX, centerY)
        ' Proje bilgilerini çiz
        DrawProjeBilgileri(g)
        ' Malsahibi ve proje adını çiz
        DrawMalSahibiProjeAdi(g)
    End Sub

    ''' <summary>
    ''' Writes "&lt;owner&gt; projesi" in the bottom-left corner and draws nothing when the owner
    ''' text is empty.
    ''' </summary>
    Private Sub DrawMalSahibiProjeAdi(g As Graphics)
        Dim malSahibiAdi As String = MuellfBilgileri.txtMalsahibi.Text
        If String.IsNullOrEmpty(malSahibiAdi) Then Exit Sub

        Dim text As String = $"{malSahibiAdi} projesi"
        Dim font As New Font("Arial", 10, FontStyle.Bold)
        Dim brush As Brush = Brushes.DarkBlue
        ' Alpha 200 gives a mostly opaque white backing, so the text stays readable over the
        ' drawing.
        Dim backBrush As Brush = New SolidBrush(Color.FromArgb(200, Color.White)) ' Daha açık arka plan
        Dim textSize As SizeF = g.MeasureString(text, font)

        ' Sol alt köşeye yaz
        Dim margin As Integer = 10
        Dim x As Integer = margin
        ' The baseline is chosen so the text bottom sits margin pixels above the panel bottom.
        Dim y As Integer = Panel_Vaziyet.Height - CInt(textSize.Height) - margin

        ' Arka plan çiz (okunurluk için)
        Dim rect = New RectangleF(x - 5, y - 2, textSize.Width + 10, textSize.Height + 4)
        ' The box is padded by 5 px on each side and 2 px above and below the text.
        g.FillRectangle(backBrush, rect)
        g.DrawRectangle(Pens.Black, rect.X, rect.Y, rect.Width, rect.Height)

        ' Text yaz
        g.DrawString(text, font, brush, x, y)
        font.Dispose()
        backBrush.Dispose()
    End Sub

    ''' <summary>
    ''' Draws every edge of the closed outline and labels it at its screen midpoint with its length
    ''' times the GetOlcek scale. The callers pass blue for the plot and green for blocks.
    ''' </summary>
    Private Sub DrawOlcuCizgileri(g As Graphics, noktalar As List(Of PointF), centerX As Double, centerY As Double, tip As String, renk As Color)
        Dim olcek As Double = GetOlcek()

        ' KENAR ÇİZGİLERİNİ VE ÖLÇÜLERİNİ ÇİZ
        For i As Integer = 0 To noktalar.Count - 1
            ' İki nokta arasındaki çizgiyi oluştur (son nokta ile ilk nokta arasında da çizgi var)
            Dim noktaIndex As Integer = (i + 1) Mod noktalar.Count
            ' The index wraps with Mod, so with 4 points the step i=3 joins point 3 to point 0.
            ' With only 2 points, both steps cover the same edge and the label is drawn twice in
            ' one place.
            Dim nokta1 As PointF = noktalar(i)
            Dim nokta2 As PointF = noktalar(noktaIndex)

            ' Ekran koordinatlarını hesapla
            Dim screen1 = WorldToScreen(nokta1, centerX, centerY)
            Dim screen2 = WorldToScreen(nokta2, centerX, centerY)

            ' Gerçek dünya koordinatlarındaki mesafeyi hesapla
            Dim dx As Double = nokta2.X - nokta1.X
            Dim dy As Double = nokta2.Y - nokta1.Y
            ' Plain Euclidean distance in world units. For example dx 3 and dy 4 give 5, and with
            ' scale 2 the label reads "10.00 m".
            Dim gercekMesafe As Double = Math.Sqrt(dx * dx + dy * dy)

            ' Ölçeğe göre metre cinsinden mesafe
            Dim metreMesafe As Double = gercekMesafe * olcek

            ' Çizginin orta noktasını bul
            Dim midPoint As New PointF((screen1.X + screen2.X) / 2, (screen1.Y + screen2.Y) / 2)

            ' Ölçü çizgisini çiz
            Dim pen As New Pen(renk, 1)
            g.DrawLine(pen, screen1, screen2)

            ' Ölçü değerini çiz (metre cinsinden)
            Dim mesafeText As String = $"{metreMesafe:F2} m"
            Dim font As New Font("Arial", 8, FontStyle.Bold)
            Dim brush As Brush = New SolidBrush(renk)
            ' The label is centred on the screen midpoint of the edge, so it follows the line at
            ' any zoom or pan.
            Dim textSize As SizeF = g.MeasureString(mesafeText, font)

            ' Arka plan çiz (okunurluk için)
            g.FillRectangle(Brushes.White, midPoint.X - textSize.Width / 2 - 2, midPoint.Y - textSize.Height / 2 - 2, textSize.Width + 4, textSize.Height + 4)
            ' A white box with a black border and 2 px padding sits behind the length text.
            g.DrawRectangle(Pens.Black, midPoint.X - textSize.Width / 2 - 2, midPoint.Y - textSize.Height / 2 - 2, textSize.Width + 4, textSize.Height + 4)

            ' Değeri yaz
            g.DrawString(mesafeText, font, brush, midPoint.X - textSize.Width / 2, midPoint.Y - textSize.Height / 2)
            ' The pen, font and brush are made fresh on every pass and disposed before the next
            ' edge.
            pen.Dispose()
            font.Dispose()
            brush.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Reads the scale from txtOlcek. Empty text gives 1, "x" in any letter case gives dxfScale,
    ''' and a positive number gives that number. Anything else, including zero, negatives, text that
    ''' won't parse and any exception, falls back to 1.
    ''' </summary>
    Private Function GetOlcek() As Double
        Try
            Dim olcek As String = txtOlcek.Text.Trim.ToLower
            If String.IsNullOrEmpty(olcek) Then
                Return 1 ' Varsayılan ölçek
            End If

            If olcek = "x" Then
                ' X verilmişse ölçek 200
                Return dxfScale
            End If

            ' Sayısal değerse ölçek dönüşümü yap
            Dim olcekSonuc As Double = 0
            ' Parsing uses the invariant culture, so "." is the decimal separator whatever the
            ' machine locale is. For example "2.5" gives 2.5.
            If Double.TryParse(olcek, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.InvariantCulture, olcekSonuc) Then
                Dim olcekDeger As Double = Double.Parse(olcek, System.Globalization.CultureInfo.InvariantCulture)
                ' A zero or negative entry falls back to 1, so lengths never collapse to zero or
                ' change sign.
                Return If(olcekDeger > 0, olcekDeger, 1)
            End If

            ' Başka durumlar için varsayılan ölçek
            Return 1
        Catch ex As Exception
            ' Any exception in the steps above returns the same default of 1.
            Return 1 ' Hata durumunda varsayılan ölçek
        End Try
    End Function

    Private Sub DrawBlokAdi(g As Graphics, blokAdi As String, noktalar As List(Of PointF), centerX As Double, centerY As Double)
        ' An area and a label need three vertices, and the "ARSA" key is skipped just below.
        If noktalar.Count < 3 Then Exit Sub

        ' Arsa bloğu için yazı çizimi yapılmasın
        If blokAdi = "ARSA" Then Exit Sub

        ' Blok adının konumunu belirle: Daha önce kaydedildiyse onu kullan
        Dim textWorldPos As PointF
        If blokTextWorldPositions.ContainsKey(blokAdi) Then
            textWorldPos = blokTextWorldPositions(blokAdi)
        Else
            ' The first anchor is the average of the vertices, not the area centroid. For example
            ' (0,0), (4,0), (4,3), (0,3) give (2, 1.5). It is stored so later paints, moves and
            ' FindClickedText all reuse it.
            textWorldPos = New PointF(
            noktalar.Average(Function(p) p.X),
            noktalar.Average(Function(p) p.Y))
            blokTextWorldPositions.Add(blokAdi, textWorldPos)
        End If

        ' Ekran koordinatına çevir
        Dim textScreenPos = WorldToScreen(textWorldPos, centerX, centerY)

        ' Yazı stili ayarla
        Dim fontSize As Single = 10
        ' fontSize times scaleFactor/10 equals scaleFactor, clamped to between 6 and 10. For
        ' example scaleFactor 0.5 gives 6, 8 gives 8 and 25 gives 10. detayFont is 2 points
        ' smaller, so it ranges from 4 to 8.
        Dim scaledFontSize As Single = fontSize * CSng(scaleFactor / 10)
        scaledFontSize = Math.Max(6, Math.Min(10, scaledFontSize))
        Dim blokAdiFont As New Font("Arial", scaledFontSize, FontStyle.Bold)
        Dim detayFont As New Font("Arial", scaledFontSize - 2, FontStyle.Regular)

        ' BTA (Blok Alanı)
        Dim olcek As Double = GetOlcek()
        ' The shoelace area is multiplied by the scale squared. For example a raw area of 12 at
        ' scale 2 gives 48 m².
        Dim alan As Double = CalculatePolygonArea(noktalar) * (olcek * olcek)
        ' Painting has a side effect here: it writes the current area into blokAlanlari for this
        ' block on every repaint.
        blokAlanlari(blokAdi) = alan

        ' TAK (Temel Alt Kotu)
        Dim temelAltKotu As Double = 0
        Dim temelAltKotuVar As Boolean = False
        ' The TAK line appears only when a value is stored for this block, and a stored 0 is still
        ' shown.
        If blokTemelAltKotlari.ContainsKey(blokAdi) Then
            temelAltKotu = blokTemelAltKotlari(blokAdi)
            temelAltKotuVar = True
        End If

        ' Yazılacak metinleri oluştur
        Dim blokAdiText As String = blokAdi
        Dim btaText As String = $"BTA:{alan:F2} m²"

        Dim texts As New List(Of String) From {blokAdiText, btaText}
        If temelAltKotuVar Then
            Dim takText As String = $"TAK:{temelAltKotu:F2}"
            ' The lines are ordered name, then TAK, then BTA.
            texts.Insert(1, takText) ' BTA satırından önce ekle
        End If

        ' Kutu boyutlarını ölç
        Dim maxWidth As Single = 0
        Dim totalHeight As Single = 0
        For Each txt In texts
            Dim sizeF As SizeF
            ' The name line is found by comparing strings and is measured with the larger bold
            ' font, while every other line uses detayFont.
            If txt = blokAdiText Then
                sizeF = g.MeasureString(txt, blokAdiFont)
            Else
                sizeF = g.MeasureString(txt, detayFont)
            End If
            maxWidth = Math.Max(maxWidth, sizeF.Width)
            totalHeight += sizeF.Height
        Next
        ' 10 px of padding is added to the measured width and height, and the text starts 5 px
        ' below the top edge.
        totalHeight += 10
        maxWidth += 10

        ' Kutu için görünüm ayarları
        Dim rectColor As Color = Color.Black
        Dim rectPenWidth As Integer = 1
        Dim rectBrush As Brush = Brushes.White

        ' Eğer taşınıyorsa görsel işaretle
        If isTasiMode AndAlso tasinanBlokAdi = blokAdi Then
            ' The block being moved in move mode gets a thicker red border and a light yellow
            ' fill.
            rectColor = Color.Red
            rectPenWidth = 2
            rectBrush = Brushes.LightYellow
        End If

        ' Arka plan kutusu
        Dim rectX As Single = textScreenPos.X - maxWidth / 2
        ' The box is centred on the anchor's screen position, and each line is centred on the same
        ' X.
        Dim rectY As Single = textScreenPos.Y - totalHeight / 2
        Dim rectWidth As Single = maxWidth
        Dim rectHeight As Single = totalHeight
        g.FillRectangle(rectBrush, rectX, rectY, rectWidth, rectHeight)
        Using kutuKalemi As New Pen(rectColor, rectPenWidth)
            g.DrawRectangle(kutuKalemi, rectX, rectY, rectWidth, rectHeight)
        End Using

        ' Metinleri yaz
        Dim currentY As Single = rectY + 5
        For Each txt In texts
            Dim sizeF As SizeF
            If txt = blokAdiText Then
                sizeF = g.MeasureString(txt, blokAdiFont)
                Dim textBrush As Brush = Brushes.DarkGreen
                g.DrawString(txt, blokAdiFont, textBrush, textScreenPos.X - sizeF.Width / 2, currentY)
            ElseIf txt.StartsWith("TAK:") Then
                ' TAK lines are told apart by their prefix and drawn dark blue, while the BTA line
                ' falls through to dark red.
                sizeF = g.MeasureString(txt, detayFont)
                g.DrawString(txt, detayFont, Brushes.DarkBlue, textScreenPos.X - sizeF.Width / 2, currentY)
            Else
                sizeF = g.MeasureString(txt, detayFont)
                g.DrawString(txt, detayFont, Brushes.DarkRed, textScreenPos.X - sizeF.Width / 2, currentY)
            End If
            ' Each line moves down by its measured height plus 2 px.
            currentY += sizeF.Height + 2
        Next
        blokAdiFont.Dispose()
        detayFont.Dispose()
    End Sub

    ''' <summary>
    ''' Writes the overlay lines from the top-left corner, 20 px apart. They show the DXF unit, the
    ''' scale, the plot area when it has three or more points, and one area line for each block with
    ''' three or more points, in key order.
    ''' </summary>
    Private Sub DrawAlanBilgileri(g As Graphics, centerX As Double, centerY As Double)
        ' Alan bilgilerini sol üst köşeye yaz
        Dim yPos As Integer = 20
        Dim font As New Font("Arial", 9, FontStyle.Bold)
        ' The scale is shown as "1/" followed by the value, for example "Ölçek: 1/2" for a scale
        ' of 2.
        Dim olcek As Double = GetOlcek()

        ' DXF Birim bilgisi
        g.DrawString($"DXF Birimi: {dxfBirim}", font, Brushes.DarkRed, 10, yPos)
        yPos += 20

        ' Ölçek bilgisi
        g.DrawString($"Ölçek: 1/{olcek}", font, Brushes.Black, 10, yPos)
        yPos += 20

        ' Arsa alanı
        If arsaNoktalari.Count > 2 Then
            Dim arsaAlan As Double = CalculatePolygonArea(arsaNoktalari) * (olcek * olcek)
            g.DrawString($"Arsa Alanı: {arsaAlan:F2} m²", font, Brushes.Blue, 10, yPos)
            yPos += 20
        End If

        ' Bina bloklarının alanları
        For Each blok In binaBloklari
            If blok.Value.Count > 2 Then
                Dim blokAlan As Double = CalculatePolygonArea(blok.Value) * (olcek * olcek)
                g.DrawString($"{blok.Key} Alanı: {blokAlan:F2} m²", font, Brushes.DarkGreen, 10, yPos)
                yPos += 20
            End If
        Next
        font.Dispose()
    End Sub

    ''' <summary>
    ''' Computes the shoelace area. For the rectangle (0,0), (4,0), (4,3), (0,3) the cross terms are
    ''' 0, 0, 12 and 12, which sum to 24, and half of that is 12. Fewer than three points return 0.
    ''' </summary>
    Private Function CalculatePolygonArea(points As List(Of PointF)) As Double
        If points.Count < 3 Then Return 0

        Dim area As Double = 0
        Dim j As Integer = points.Count - 1

        For i As Integer = 0 To points.Count - 1
            ' j trails i by one and starts at the last vertex, so the closing pair of last and
            ' first is included.
            area += (points(j).X * points(i).Y) - (points(j).Y * points(i).X)
            j = i
        Next

        ' The absolute value makes clockwise and counter-clockwise vertex orders give the same
        ' area.
        Return Math.Abs(area / 2)
    End Function

    ''' <summary>
    ''' Draws one imported entity according to its type, and any type not listed draws nothing.
    ''' </summary>
    Private Sub DrawEntity(g As Graphics, entity As DXEntity, centerX As Double, centerY As Double)
        Dim pen As Pen = GetPenForEntity(entity)

        Select Case entity.Type
            Case EntityType.LINE
                ' Only the first two points are used for a LINE, and any extra points are ignored.
                If entity.Points.Count >= 2 Then
                    Dim start = WorldToScreen(New PointF(entity.Points(0).X, entity.Points(0).Y), centerX, centerY)
                    Dim [end] = WorldToScreen(New PointF(entity.Points(1).X, entity.Points(1).Y), centerX, centerY)
                    g.DrawLine(pen, start, [end])
                End If

            Case EntityType.CIRCLE
                If entity.Radius > 0 Then
                    Dim center = WorldToScreen(New PointF(entity.CenterX, entity.CenterY), centerX, centerY)
                    ' The radius is a length, so it is multiplied by scaleFactor only, without the
                    ' offset. For example radius 5 at scaleFactor 2 gives 10 px.
                    Dim radius As Single = entity.Radius * scaleFactor
                    g.DrawEllipse(pen, center.X - radius, center.Y - radius, radius * 2, radius * 2)
                End If

            Case EntityType.POLYLINE
                ' A polyline is drawn open, with no closing segment, unlike DrawPolygon.
                If entity.Points.Count > 1 Then
                    For i As Integer = 0 To entity.Points.Count - 2
                        Dim start = WorldToScreen(New PointF(entity.Points(i).X, entity.Points(i).Y), centerX, centerY)
                        Dim [end] = WorldToScreen(New PointF(entity.Points(i + 1).X, entity.Points(i + 1).Y), centerX, centerY)
                        g.DrawLine(pen, start, [end])
                    Next
                End If

            Case EntityType.POINT
                Dim point = WorldToScreen(New PointF(entity.CenterX, entity.CenterY), centerX, centerY)
                ' A POINT is drawn from CenterX and CenterY, not from Points, as a 2x2 black
                ' square.
                g.FillRectangle(Brushes.Black, point.X - 1, point.Y - 1, 2, 2)
        End Select
        ' GetPenForEntity returns a new pen on every call, so this method disposes it after use.
        pen.Dispose()
    End Sub

    ''' <summary>
    ''' The caller owns the pen and brush and disposes them. Two points draw a single segment, and
    ''' three or more draw a filled, closed shape.
    ''' </summary>
    Private Sub DrawPolygon(g As Graphics, points As List(Of PointF), centerX As Double, centerY As Double, pen As Pen, brush As Brush)
        If points.Count < 2 Then Exit Sub

        Dim screenPoints As PointF() = points.Select(Function(p) WorldToScreen(p, centerX, centerY)).ToArray()

        ' Kapalı şekil çiz
        If points.Count > 2 Then
            ' The fill is drawn before the edges, so the outline stays on top of it.
            g.FillPolygon(brush, screenPoints)
        End If

        For i As Integer = 0 To screenPoints.Length - 2
            g.DrawLine(pen, screenPoints(i), screenPoints(i + 1))
        Next

        ' Kapanış çizgisi
        If points.Count > 2 Then
            g.DrawLine(pen, screenPoints(screenPoints.Length - 1), screenPoints(0))
        End If
    End Sub

    ''' <summary>
    ''' Maps world to screen. With an 800x600 panel the centre is (400,300). With zero offsets and
    ''' scaleFactor 2, world (10,5) maps to (420,290).
    ''' </summary>
    Private Function WorldToScreen(worldPoint As PointF, centerX As Double, centerY As Double) As PointF
        Dim screenX As Double = centerX + (worldPoint.X + offsetX) * scaleFactor
        ' Y is negated because screen Y grows downward while world Y grows upward.
        Dim screenY As Double = centerY - (worldPoint.Y + offsetY) * scaleFactor ' Y ekseni tersine çevrilmiş
        Return New PointF(screenX, screenY)
    End Function

    ''' <summary>
    ''' The exact inverse of WorldToScreen. Under the same settings, screen (420,290) maps back to
    ''' world (10,5).
    ''' </summary>
    Private Function ScreenToWorld(screenPoint As PointF, centerX As Double, centerY As Double) As PointF
        Dim worldX As Double = (screenPoint.X - centerX) / scaleFactor - offsetX
        Dim worldY As Double = (centerY - screenPoint.Y) / scaleFactor - offsetY ' Y ekseni tersine çevrilmiş
        Return New PointF(worldX, worldY)
    End Function

    Private Function GetPenForEntity(entity As DXEntity) As Pen
        ' Varsayılan kalem
        Return New Pen(Color.Black, 1)
    End Function

    Private Sub Panel_Vaziyet_MouseDown(sender As Object, e As MouseEventArgs) Handles Panel_Vaziyet.MouseDown
        Dim centerX As Double = Panel_Vaziyet.Width / 2
        Dim centerY As Double = Panel_Vaziyet.Height / 2
        ' The click is converted once, using the same centre formula as Paint, and every branch
        ' below uses that world point.
        Dim worldPoint = ScreenToWorld(New PointF(e.X, e.Y), centerX, centerY)
        If e.Button = MouseButtons.Left Then ' Sol click algılama
            ' The left button has two modes. Move mode takes a click on a label to start a move
            ' and otherwise starts a pan. Normal mode checks for a block, then a point, then falls
            ' back to a pan.
            If isTasiMode Then ' Sol click algılanmış ve taşıma modu aktif
                ' Taşıma modu aktif
                Dim findClickedObjectResult = FindClickedText(worldPoint, centerX, centerY)
                If findClickedObjectResult.Item1 Then
                    ' Taşınacak nesne bulundu (blok adı)
                    tasinanNesneTipi = findClickedObjectResult.Item2 ' "BLOK_TEXT"
                    tasinanBlokAdi = findClickedObjectResult.Item3
                    ' Records the world point where the move began.
                    tasinanBaslangicNoktasi = worldPoint

                    ' Eğer bu blok için pozisyon daha önce kaydedilmemişse oluştur
                    If Not blokTextWorldPositions.ContainsKey(tasinanBlokAdi) Then
                        ' İlk kez taşınıyorsa: mevcut yazı konumunu orijinal blok merkezinden al
                        Dim noktalar = binaBloklari(tasinanBlokAdi)
                        ' If this block has no stored anchor yet, the vertex average is stored,
                        ' the same value DrawBlokAdi uses, so the label does not jump. The key
                        ' came from iterating binaBloklari, so the lookup finds it.
                        Dim blokMerkeziX = noktalar.Average(Function(p) p.X)
                        Dim blokMerkeziY = noktalar.Average(Function(p) p.Y)
                        blokTextWorldPositions.Add(tasinanBlokAdi, New PointF(blokMerkeziX, blokMerkeziY))
                    End If

                    Hangiislemde.Text = $"Taşıma başladı: {tasinanBlokAdi}"
                    Panel_Vaziyet.Invalidate()
                Else
                    ' Taşınacak nesne bulunamadı, normal pan işlemine geç
                    isDragging = True
                    ' lastMousePos is kept in screen pixels, not world units.
                    lastMousePos = e.Location
                End If
            Else
                ' Normal mod (taşıma modu aktif değil)
                Dim findClickedBlokResult = FindClickedBlok(worldPoint, centerX, centerY)
                ' A hit on a block comes before point selection, so a click inside a block never
                ' selects a vertex.
                If findClickedBlokResult.Item1 Then
                    BlokTemelAltKotuGir(findClickedBlokResult.Item2)
                Else
                    Dim noktaSecimi = FindClickedNokta(worldPoint, centerX, centerY)
                    If noktaSecimi.Item1 Then
                        ' The selection is stored before the editor opens, and the repaint then
                        ' shows the red marker.
                        seciliNoktaIndex = noktaSecimi.Item3
                        seciliNoktaTipi = noktaSecimi.Item2
                        ShowNoktaEditor(noktaSecimi.Item2, noktaSecimi.Item3)
                        Panel_Vaziyet.Invalidate()
                    Else
                        isDragging = True
                        lastMousePos = e.Location
                    End If
                End If
            End If
        ElseIf e.Button = MouseButtons.Right Then
            ' In plot or block drawing mode, a right click adds a point and prefers the closest
            ' snap point over the raw click.
            If isArsaMode OrElse isBinaMode Then
                ' Arsa veya bina çizim modundaysa yeni nokta ekle
                Dim snapPoint = FindClosestSnapPoint(worldPoint)
                If snapPoint.HasValue Then
                    currentSnapPoint = snapPoint.Value ' Mevcut snap noktasını kaydet
                    AddNokta(snapPoint.Value) ' Arsa vs noktalarına ekle
                Else
                    AddNokta(worldPoint)
                End If
                Panel_Vaziyet.Invalidate()
            Else
                ' İlk önce tıklanan bir nokta var mı kontrol et
                Dim clickedPoint = FindClickedNokta(worldPoint, centerX, centerY)
                If clickedPoint.Item1 Then
                    ' Nokta bulunduysa sil
                    Dim pointType As String = If(clickedPoint.Item2 = "Arsa", "Arsa", "Bina")
                    ' The type is turned into "Arsa" or "Bina" only for the messages, while
                    ' SilNokta receives the original value from FindClickedNokta.
                    Hangiislemde.Text = $"{pointType} noktasını silinsin mi diye soruluyor."
                    Dim result As DialogResult = MessageBox.Show($"{pointType} noktasını silmek istiyor musunuz?", "Nokta Sil", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

                    If result = DialogResult.Yes Then
                        SilNokta(clickedPoint.Item2, clickedPoint.Item3)
                    End If
                Else
                    ' Normal sağ tık işlemi - pan başlat
                    isDragging = True
                    ' A right click on empty space also starts a pan.
                    lastMousePos = e.Location
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Hit-tests the block labels. It returns whether one was hit, the tag "BLOK_TEXT", the block
    ''' key and the label anchor. Only blocks with three or more vertices are checked.
    ''' </summary>
    Private Function FindClickedText(ByVal worldPoint As PointF, ByVal centerX As Double, ByVal centerY As Double) As (Boolean, String, String, PointF)
        ' Blok alanlarındaki yazıların üzerine tıklandı mı kontrol et
        For Each blok In binaBloklari
            If blok.Value.Count > 2 Then
                Dim textWorldPos As PointF
                If blokTextWorldPositions.ContainsKey(blok.Key) Then
                    textWorldPos = blokTextWorldPositions(blok.Key)
                Else
                    ' Orijinal blok merkezi hesapla
                    Dim blokMerkeziX = blok.Value.Average(Function(p) p.X)
                    ' With no stored anchor, the vertex average is used, the same value
                    ' DrawBlokAdi would store, but it is not saved here.
                    Dim blokMerkeziY = blok.Value.Average(Function(p) p.Y)
                    textWorldPos = New PointF(blokMerkeziX, blokMerkeziY)
                End If

                Dim textScreenPos = WorldToScreen(textWorldPos, centerX, centerY)
                ' The click is converted back to the screen so the tolerance is in pixels. The hit
                ' box is a fixed 160x80 px whatever the zoom or label size.
                Dim clickScreenPoint = WorldToScreen(worldPoint, centerX, centerY)

                ' Yazı alanı boyutu + tolerans
                Dim textRect = New RectangleF(textScreenPos.X - 80, textScreenPos.Y - 40, 160, 80) ' 160x80 tolerans
                ' Blocks are checked in key order, so when boxes overlap the first key wins.
                If textRect.Contains(clickScreenPoint) Then
                    Hangiislemde.Text = $"Tıklandı: {blok.Key} - Screen: {textScreenPos}, World: {textWorldPos}"
                    Return (True, "BLOK_TEXT", blok.Key, textWorldPos)
                End If
            End If
        Next

        ' A miss returns False with empty strings and an empty point.
        Return (False, "", "", PointF.Empty)
    End Function

End Class
