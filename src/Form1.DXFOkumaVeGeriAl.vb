' Turns DXF group-code/value pairs into DXEntity objects collected in entities. It also fits the
' view to the drawing plus the plot and building points, and keeps an undo stack for point
' additions, deletions and elevation edits. ProcessDXFData is called once per pair, with
' currentEntity and inEntity passed ByRef so the half-built entity survives between calls; a "0"
' code closes it and opens the next. SilNokta pushes onto noktaGecmisi before it removes anything,
' and GeriAl pops that entry to restore the point list and its NoktaBilgisi record, then refreshes
' the table, the calculations and the panel. The rest wires keyboard shortcuts, modes and dialogs,
' draws the project info box on the panel, and saves and loads the ProjeBilgileri and
' MuellfBilgileri fields through RegistryHelper.
Imports System.Globalization

Partial Public Class Form1
    Inherits Form



    ''' <summary>
    ''' Consumes one group code and its value per call; the caller must pass the same currentEntity
    ''' and inEntity variables every time, because the entity under construction lives only in them.
    ''' Coordinates and radius are multiplied by cevrimKatsayisi, while angles are kept as read. A
    ''' value that fails to parse is skipped, so the field keeps its earlier value or default.
    ''' </summary>
    Private Sub ProcessDXFData(ByVal groupCode As String, ByVal value As String,
                                  ByRef currentEntity As DXEntity,
                                  ByRef inEntity As Boolean,
                                  ByVal cevrimKatsayisi As Double)

        Select Case groupCode
            Case "0"
                ' The VERTEX records of a classic POLYLINE add their points to it. Its SEQEND
                ' drops the point of its header, which is not a vertex, and then stores it.
                If inEntity AndAlso currentEntity IsNot Nothing AndAlso currentEntity.Type = EntityType.POLYLINE Then
                    ' Returning before the store below keeps the same POLYLINE open, so each
                    ' VERTEX's 10/20 pair appends to its point list instead of starting a new
                    ' entity.
                    If value = "VERTEX" Then Return
                    ' For a header at 0,0 followed by vertices (1,1) and (2,3), the list is
                    ' [(0,0),(1,1),(2,3)] before this line and [(1,1),(2,3)] after. An LWPOLYLINE
                    ' has no SEQEND, so all its points are kept.
                    If value = "SEQEND" AndAlso currentEntity.Points.Count > 0 Then currentEntity.Points.RemoveAt(0)
                End If
                ' Any new 0 code finishes the open entity, so the last entity of a section is
                ' stored when ENDSEC arrives. Every non-entity record clears inEntity, so the same
                ' object is not added a second time.
                If inEntity AndAlso currentEntity IsNot Nothing Then
                    entities.Add(currentEntity)
                End If

                Select Case value
                    Case "LINE"
                        currentEntity = New DXEntity With {.Type = EntityType.LINE}
                        inEntity = True

                    Case "CIRCLE"
                        currentEntity = New DXEntity With {.Type = EntityType.CIRCLE}
                        inEntity = True

                    Case "ARC"
                        currentEntity = New DXEntity With {.Type = EntityType.ARC}
                        inEntity = True

                    Case "LWPOLYLINE", "POLYLINE"
                        currentEntity = New DXEntity With {.Type = EntityType.POLYLINE}
                        inEntity = True

                    Case "POINT"
                        currentEntity = New DXEntity With {.Type = EntityType.POINT}
                        inEntity = True
                    ' Clearing inEntity makes all following codes be ignored until the next
                    ' supported entity starts, so unsupported entities such as TEXT don't write
                    ' their coordinates into the previous one.
                    Case "SECTION", "ENDSEC", "EOF"
                        inEntity = False
                    Case Else
                        inEntity = False
                End Select

            Case "8"
                If inEntity AndAlso currentEntity IsNot Nothing Then
                    currentEntity.Layer = value
                End If
            Case "10"
                If inEntity AndAlso currentEntity IsNot Nothing Then
                    Dim raw As Double
                    ' InvariantCulture with NumberStyles.Any reads "1.5" as one and a half
                    ' whatever decimal separator the system culture uses.
                    If Double.TryParse(value, NumberStyles.Any, CultureInfo.InvariantCulture, raw) Then
                        ' For example, a raw 1.5 with cevrimKatsayisi 1000 gives x = 1500.
                        Dim x As Double = raw * cevrimKatsayisi
                        Select Case currentEntity.Type
                            Case EntityType.LINE
                                ' A LINE keeps its start at index 0: whichever of 10 or 20 comes
                                ' first creates it with the other axis at 0, and the second fills
                                ' that axis in.
                                If currentEntity.Points.Count = 0 Then
                                    currentEntity.Points.Add(New PointD(x, 0))
                                Else
                                    currentEntity.Points(0) = New PointD(x, currentEntity.Points(0).Y)
                                End If
                            Case EntityType.CIRCLE, EntityType.ARC, EntityType.POINT
                                currentEntity.CenterX = x
                            Case EntityType.POLYLINE
                                ' Each 10 code opens a new vertex with Y 0 and the 20 that follows
                                ' sets its Y, which is why a 20 arriving before any 10 is dropped.
                                currentEntity.Points.Add(New PointD(x, 0))
                        End Select
                    End If
                End If
            Case "20"
                If inEntity AndAlso currentEntity IsNot Nothing Then
                    Dim raw As Double
                    If Double.TryParse(value, NumberStyles.Any, CultureInfo.InvariantCulture, raw) Then
                        Dim y As Double = raw * cevrimKatsayisi
                        Select Case currentEntity.Type
                            Case EntityType.LINE
                                If currentEntity.Points.Count = 0 Then
                                    currentEntity.Points.Add(New PointD(0, y))
                                Else
                                    currentEntity.Points(0) = New PointD(currentEntity.Points(0).X, y)
                                End If
                            Case EntityType.CIRCLE, EntityType.ARC, EntityType.POINT
                                currentEntity.CenterY = y
                            Case EntityType.POLYLINE
                                If currentEntity.Points.Count > 0 Then
                                    Dim lastPoint = currentEntity.Points(currentEntity.Points.Count - 1)
                                    currentEntity.Points(currentEntity.Points.Count - 1) = New PointD(lastPoint.X, y)
                                End If
                        End Select
                    End If
                End If
            Case "11"
                If inEntity AndAlso currentEntity IsNot Nothing AndAlso currentEntity.Type = EntityType.LINE Then
                    Dim raw As Double
                    If Double.TryParse(value, NumberStyles.Any, CultureInfo.InvariantCulture, raw) Then
                        Dim x As Double = raw * cevrimKatsayisi
                        ' With the usual order 10, 20, 11, 21 the list already holds the start, so
                        ' the first 11 adds index 1 and later 11 or 21 codes only update it.
                        ' Example with factor 1000: 10=1.5, 20=2, 11=4, 21=6 give
                        ' [(1500,2000),(4000,6000)].
                        If currentEntity.Points.Count < 2 Then
                            currentEntity.Points.Add(New PointD(x, 0))
                        Else
                            currentEntity.Points(1) = New PointD(x, currentEntity.Points(1).Y)
                        End If
                    End If
                End If

            Case "21"
                If inEntity AndAlso currentEntity IsNot Nothing AndAlso currentEntity.Type = EntityType.LINE Then
                    Dim raw As Double
                    If Double.TryParse(value, NumberStyles.Any, CultureInfo.InvariantCulture, raw) Then
                        Dim y As Double = raw * cevrimKatsayisi
                        ' Once 11 has added index 1 the count is 2, so this only updates that
                        ' point's Y.
                        If currentEntity.Points.Count < 2 Then
                            currentEntity.Points.Add(New PointD(0, y))
                        Else
                            currentEntity.Points(1) = New PointD(currentEntity.Points(1).X, y)
                        End If
                    End If
                End If

            Case "40"
                If inEntity AndAlso currentEntity IsNot Nothing AndAlso (currentEntity.Type = EntityType.CIRCLE OrElse currentEntity.Type = EntityType.ARC) Then
                    Dim radius As Double
                    If Double.TryParse(value, NumberStyles.Any, CultureInfo.InvariantCulture, radius) Then
                        ' The radius is scaled like the coordinates, so 2.5 with factor 1000
                        ' becomes 2500.
                        currentEntity.Radius = radius * cevrimKatsayisi
                    End If
                End If

            Case "50"
                If inEntity AndAlso currentEntity IsNot Nothing AndAlso currentEntity.Type = EntityType.ARC Then
                    Dim startAngle As Double
                    If Double.TryParse(value, NumberStyles.Any, CultureInfo.InvariantCulture, startAngle) Then
                        ' Angles are stored as read, without cevrimKatsayisi.
                        currentEntity.StartAngle = startAngle
                    End If
                End If

            Case "51"
                If inEntity AndAlso currentEntity IsNot Nothing AndAlso currentEntity.Type = EntityType.ARC Then
                    Dim endAngle As Double
                    If Double.TryParse(value, NumberStyles.Any, CultureInfo.InvariantCulture, endAngle) Then
                        currentEntity.EndAngle = endAngle
                    End If
                End If

            Case "62"
                If inEntity AndAlso currentEntity IsNot Nothing Then
                    Dim colorIndex As Integer
                    ' This TryParse uses the current culture; a value that is not an integer
                    ' leaves ColorIndex unchanged.
                    If Integer.TryParse(value, colorIndex) Then
                        currentEntity.ColorIndex = colorIndex
                    End If
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Fits the view to the union of the DXF bounds and every plot and building point. It then sets
    ''' scaleFactor and the offsets so the limiting extent fills 80% of Panel_Vaziyet, centred.
    ''' </summary>
    Private Sub ZOOMEXTENDS()
        Try
            ' Without dxfData the bounds start from whatever dxfMinX through dxfMaxY already hold.
            If dxfData IsNot Nothing Then
                dxfMinX = dxfData.MinX
                dxfMaxX = dxfData.MaxX
                dxfMinY = dxfData.MinY
                dxfMaxY = dxfData.MaxY
            End If
            Dim tumNoktaKoordinatlari As New List(Of PointF)

            If arsaNoktalari IsNot Nothing Then
                tumNoktaKoordinatlari.AddRange(arsaNoktalari)
            End If

            If binaBloklari IsNot Nothing Then
                For Each noktalar As List(Of PointF) In binaBloklari.Values
                    If noktalar IsNot Nothing Then
                        tumNoktaKoordinatlari.AddRange(noktalar)
                    End If
                Next
            End If

            ' The points can only widen the bounds, never shrink them.
            If tumNoktaKoordinatlari.Count > 0 Then
                Dim minNoktaX As Single = tumNoktaKoordinatlari.Min(Function(p) p.X)
                Dim maxNoktaX As Single = tumNoktaKoordinatlari.Max(Function(p) p.X)
                Dim minNoktaY As Single = tumNoktaKoordinatlari.Min(Function(p) p.Y)
                Dim maxNoktaY As Single = tumNoktaKoordinatlari.Max(Function(p) p.Y)

                dxfMinX = Math.Min(dxfMinX, minNoktaX)
                dxfMaxX = Math.Max(dxfMaxX, maxNoktaX)
                dxfMinY = Math.Min(dxfMinY, minNoktaY)
                dxfMaxY = Math.Max(dxfMaxY, maxNoktaY)
            End If

            ' A zero width or height would divide by zero below, as with a single point or all
            ' points on one horizontal or vertical line. That case falls back to scale 1 with no
            ' offset.
            If dxfMaxX > dxfMinX AndAlso dxfMaxY > dxfMinY Then
                Dim width As Double = dxfMaxX - dxfMinX
                Dim height As Double = dxfMaxY - dxfMinY

                ' Example: bounds 0..100 by 0..50 on an 800x600 panel give scaleX = 640/100 = 6.4
                ' and scaleY = 480/50 = 9.6. The smaller, 6.4, is taken so both axes fit.
                Dim scaleX As Double = Panel_Vaziyet.Width * 0.8 / width
                Dim scaleY As Double = Panel_Vaziyet.Height * 0.8 / height
                Dim newScale As Double = Math.Min(scaleX, scaleY)

                ' Called before scaleFactor changes so it still receives the old scale alongside
                ' the new one.
                ScaleBlockTextPositions(scaleFactor, newScale)

                scaleFactor = newScale
                ' The offsets are the negated centre of the bounds, -50 and -25 for the example
                ' above.
                offsetX = -(dxfMinX + width / 2)
                offsetY = -(dxfMinY + height / 2)

                Panel_Vaziyet.Invalidate()
            Else
                scaleFactor = 1.0
                offsetX = 0
                offsetY = 0
                Panel_Vaziyet.Invalidate()
            End If
        Catch ex As Exception
            ' Any failure while fitting leaves the view at scale 1 with no offset rather than
            ' partly updated.
            scaleFactor = 1.0
            offsetX = 0
            offsetY = 0
            Panel_Vaziyet.Invalidate()
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the point at index from the plot list when tip is "Arsa", otherwise from the current
    ''' building block's list, along with its matching NoktaBilgisi record. An out-of-range index
    ''' does nothing and adds no history entry.
    ''' </summary>
    Private Sub SilNokta(tip As String, index As Integer)
        Dim noktaListesi As List(Of PointF) = If(tip = "Arsa", arsaNoktalari, binaBloklari(mevcutBinaBlokAdi))

        If index >= 0 AndAlso index < noktaListesi.Count Then
            Dim silinenNokta As PointF = noktaListesi(index)

            ' The record is matched by type and by position within 0.1 on both axes, and the first
            ' match wins. If none matches, Nothing is recorded and only the point is removed.
            Dim noktaVerisi As NoktaBilgisi = noktaBilgileri.FirstOrDefault(
            Function(n) n.NoktaTipi = tip AndAlso
                    Math.Abs(n.X - silinenNokta.X) < 0.1 AndAlso
                    Math.Abs(n.Y - silinenNokta.Y) < 0.1)

            ' The entry is pushed before the removal and keeps the index, so GeriAl can insert the
            ' point back at the same position.
            noktaGecmisi.Push((IslemTipi.NOKTAA_SILME, tip, silinenNokta, index, noktaVerisi, Nothing, Nothing))
            noktaListesi.RemoveAt(index)

            If noktaVerisi IsNot Nothing Then
                noktaBilgileri.Remove(noktaVerisi)
            End If

            ' Table, calculations and panel are refreshed in this order after the change, as
            ' GeriAl does after an undo.
            NoktaTablosunuDoldur()
            HesaplamalariGuncelle()
            Panel_Vaziyet.Invalidate()
        End If
    End Sub


    ''' <summary>
    ''' Undoes only the most recent entry of noktaGecmisi, and repeated calls walk back through the
    ''' stack. A missing or empty stack only shows a message.
    ''' </summary>
    Private Sub GeriAl()
        If noktaGecmisi Is Nothing OrElse noktaGecmisi.Count = 0 Then
            Hangiislemde.Text = "Geri alınacak işlem yok."
            Return
        End If

        Try
            ' The entry is popped before it is applied, so if applying it throws, the entry is
            ' gone and only the error message is shown.
            Dim sonIslem = noktaGecmisi.Pop()

            Select Case sonIslem.islemTipi
                Case IslemTipi.NOKTAA_EKLEME
                    If sonIslem.tip = "Arsa" Then
                        ' The index checks make an entry whose position no longer exists leave the
                        ' list as it is instead of throwing.
                        If sonIslem.index >= 0 AndAlso sonIslem.index < arsaNoktalari.Count Then
                            arsaNoktalari.RemoveAt(sonIslem.index)
                        End If
                    Else
                        If binaBloklari.ContainsKey(mevcutBinaBlokAdi) Then
                            Dim binaListesi As List(Of PointF) = binaBloklari(mevcutBinaBlokAdi)
                            If sonIslem.index >= 0 AndAlso sonIslem.index < binaListesi.Count Then
                                binaListesi.RemoveAt(sonIslem.index)
                            End If
                        End If
                    End If

                    If sonIslem.noktaVerisiEski IsNot Nothing Then
                        noktaBilgileri.Remove(sonIslem.noktaVerisiEski)
                    End If

                    Hangiislemde.Text = "Nokta ekleme işlemi geri alındı."

                Case IslemTipi.NOKTAA_SILME
                    If sonIslem.tip = "Arsa" Then
                        ' The bound here is <= Count because inserting at Count appends, which
                        ' restores a point deleted from the end.
                        If sonIslem.index >= 0 AndAlso sonIslem.index <= arsaNoktalari.Count Then
                            arsaNoktalari.Insert(sonIslem.index, sonIslem.nokta)
                        End If
                    Else
                        If binaBloklari.ContainsKey(mevcutBinaBlokAdi) Then
                            Dim binaListesi As List(Of PointF) = binaBloklari(mevcutBinaBlokAdi)
                            If sonIslem.index >= 0 AndAlso sonIslem.index <= binaListesi.Count Then
                                binaListesi.Insert(sonIslem.index, sonIslem.nokta)
                            End If
                        End If
                    End If

                    If sonIslem.noktaVerisi IsNot Nothing Then
                        ' The record goes back to the same place among its plot's or block's records,
                        ' since the calculation takes the outline in the records' order.
                        Dim grup = noktaBilgileri.Where(Function(n) n.NoktaTipi = sonIslem.noktaVerisi.NoktaTipi AndAlso n.BlokAdi = sonIslem.noktaVerisi.BlokAdi).ToList()
                        ' Example with groups A and B: records [A1, B1, A2, A3] with A2 deleted at
                        ' index 1 leave [A1, B1, A3]. grup is [A1, A3], so the record goes in at
                        ' the index of A3, giving [A1, B1, A2, A3] again. An index past the
                        ' group's end appends to the whole list.
                        noktaBilgileri.Insert(If(sonIslem.index < grup.Count, noktaBilgileri.IndexOf(grup(sonIslem.index)), noktaBilgileri.Count), sonIslem.noktaVerisi)
                    End If

                    Hangiislemde.Text = "Nokta silme işlemi geri alındı."

                Case IslemTipi.KOT_GUNCELLEME
                    If sonIslem.noktaVerisi IsNot Nothing Then
                        ' TabiiZeminKotu and TesviyeKotu are put back on the same record object,
                        ' so the table shows the old values after the refresh below.
                        sonIslem.noktaVerisi.TabiiZeminKotu = sonIslem.eskiKotlar.TabiiZeminKotu
                        sonIslem.noktaVerisi.TesviyeKotu = sonIslem.eskiKotlar.TesviyeKotu
                    End If

                    Hangiislemde.Text = "Kot güncelleme işlemi geri alındı."
            End Select

            NoktaTablosunuDoldur()
            HesaplamalariGuncelle()
            Panel_Vaziyet.Invalidate()

        Catch ex As Exception
            MessageBox.Show($"Geri alınırken hata: {ex.Message}", "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ' Klavye kısayolları için event handler
    Private Sub Form1_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Ctrl+N, Ctrl+O and Ctrl+S reuse the menu click handlers, passing on the key event as
        ' their arguments, and Ctrl+Z undoes. Setting Handled stops further processing of these
        ' keys.
        If e.Control Then
            Select Case e.KeyCode
                Case Keys.N
                    YeniToolStripMenuItem_Click(sender, e)
                    e.Handled = True
                Case Keys.O
                    AcToolStripMenuItem1_Click(sender, e)
                    e.Handled = True
                Case Keys.S
                    KaydetToolStripMenuItem_Click(sender, e)
                    e.Handled = True
                Case Keys.Z
                    GeriAl()
                    e.Handled = True
            End Select
        End If
    End Sub

    Private Sub Panel_Vaziyet_MouseEnter(sender As Object, e As EventArgs) Handles Panel_Vaziyet.MouseEnter
        ' Gives the panel keyboard focus as soon as the pointer enters it, without a click.
        Panel_Vaziyet.Focus()
    End Sub

    Private Sub btnNesneTasi_Click(sender As Object, e As EventArgs) Handles btnNesneTasi.Click
        ' Whichever way the toggle goes, plot and building modes are switched off, so move mode is
        ' never on together with them.
        isTasiMode = Not isTasiMode
        isArsaMode = False
        isBinaMode = False

        If isTasiMode Then
            Hangiislemde.Text = "Nesne taşıma modu AKTİF. TAK/BTA yazılarını taşımak için tıklayıp sürükleyin."
        Else
            Hangiislemde.Text = "Nesne taşıma modu PASİF."
        End If
    End Sub

    ' Double buffering'i etkinleştirme (flickering'i azaltmak için)
    Private Sub SetDoubleBuffered(ctrl As Control)
        Try
            ' DoubleBuffered is a protected member of Control, so it is reached through reflection
            ' with non-public instance binding.
            Dim pi = GetType(Control).GetProperty("DoubleBuffered",
                System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)
            pi.SetValue(ctrl, True, Nothing)
        Catch ex As Exception
            ' A failure here, including a property that cannot be found, is only written to debug
            ' output.
            Debug.WriteLine("Double buffering etkinleştirilemedi: " & ex.Message)
        End Try
    End Sub
    Private Sub HakkindaToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles HakkindaToolStripMenuItem1.Click
        AboutBox1.ShowDialog()
    End Sub
    Private Sub wwwzalvovia_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles wwwzalvovia.LinkClicked
        ' The address is handed to the shell's start command, which opens it with the default
        ' handler; the link is then marked visited.
        Process.Start("cmd", "/c start https://www.softwarevendor.example")
        wwwzalvovia.LinkVisited = True
    End Sub
    Private Sub wwwwelvevel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles wwwwelvevel.LinkClicked
        Process.Start("cmd", "/c start https://www.constructionfirm.example")
        wwwwelvevel.LinkVisited = True
    End Sub
    Private Sub ProjeBilgileriniGirToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProjeBilgileriniGirToolStripMenuItem.Click
        ProjeBilgileri.ShowDialog()
    End Sub
    Private Sub MuellifBilgileriToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MuellifBilgileriToolStripMenuItem.Click
        MuellfBilgileri.ShowDialog()
    End Sub

    ''' <summary>
    ''' Draws the non-empty fields of the ProjeBilgileri dialog as a boxed list in the panel's
    ''' top-right corner. If every field is empty, nothing is drawn.
    ''' </summary>
    Private Sub DrawProjeBilgileri(ByVal g As Graphics)
        Dim il As String = If(ProjeBilgileri.cmbIl.SelectedItem IsNot Nothing,
                         ProjeBilgileri.cmbIl.SelectedItem.ToString(), "")
        Dim ilce As String = If(ProjeBilgileri.cmbIlce.SelectedItem IsNot Nothing,
                           ProjeBilgileri.cmbIlce.SelectedItem.ToString(), "")
        Dim mahalle As String = ProjeBilgileri.txtMahalle.Text
        Dim paftaNo As String = ProjeBilgileri.txtPaftaNo.Text
        Dim adaNo As String = ProjeBilgileri.txtAdaNo.Text
        Dim parselNo As String = ProjeBilgileri.txtParselNo.Text

        If String.IsNullOrEmpty(il) AndAlso String.IsNullOrEmpty(ilce) AndAlso
       String.IsNullOrEmpty(mahalle) AndAlso String.IsNullOrEmpty(paftaNo) AndAlso
       String.IsNullOrEmpty(adaNo) AndAlso String.IsNullOrEmpty(parselNo) Then
            Return
        End If

        Dim font As Font = New Font("Arial", 9, FontStyle.Bold)
        Dim smallFont As Font = New Font("Arial", 8, FontStyle.Regular)
        Dim textBrush As Brush = Brushes.DarkBlue
        ' Alpha 200 of 255 lets the drawing show faintly through the box.
        Dim backgroundBrush As Brush = New SolidBrush(Color.FromArgb(200, Color.White))

        Dim lines As New List(Of String)()
        If Not String.IsNullOrEmpty(il) Then lines.Add($"İL: {il}")
        If Not String.IsNullOrEmpty(ilce) Then lines.Add($"İLÇE: {ilce}")
        If Not String.IsNullOrEmpty(mahalle) Then lines.Add($"MAHALLE: {mahalle}")
        If Not String.IsNullOrEmpty(paftaNo) Then lines.Add($"PAFTA NO: {paftaNo}")
        If Not String.IsNullOrEmpty(adaNo) Then lines.Add($"ADA NO: {adaNo}")
        If Not String.IsNullOrEmpty(parselNo) Then lines.Add($"PARSEL NO: {parselNo}")

        ' The box width comes from the widest line measured in smallFont, the font the lines are
        ' drawn with.
        Dim maxWidth As Integer = 0
        For Each line As String In lines
            Dim size As SizeF = g.MeasureString(line, smallFont)
            maxWidth = Math.Max(maxWidth, CInt(size.Width))
        Next

        Dim padding As Integer = 10
        ' Example: a panel width of 800 and a widest line of 150 give startX 630, so the box spans
        ' 625 to 785, 15 px from the right edge. Three lines give a height of 3*16+10 = 58,
        ' matching the 16 px line step below.
        Dim startX As Integer = Panel_Vaziyet.Width - maxWidth - padding - 10
        Dim startY As Integer = padding
        Dim height As Integer = lines.Count * 16 + 10

        Dim backgroundRect As New Rectangle(startX - 5, startY - 5,
                                       maxWidth + 10, height)
        g.FillRectangle(backgroundBrush, backgroundRect)
        g.DrawRectangle(Pens.Black, backgroundRect)

        For Each line As String In lines
            g.DrawString(line, smallFont, textBrush, startX, startY)
            startY += 16
        Next
        ' Only the objects created here are disposed; Brushes.DarkBlue is a shared stock brush and
        ' stays undisposed.
        font.Dispose()
        smallFont.Dispose()
        backgroundBrush.Dispose()
    End Sub
    ''' <summary>
    ''' Collects the selected il and ilce items, empty when none is selected, the three
    ''' MuellfBilgileri text boxes and OTOMATIKGUNCELLEMEKONTROLU. It passes them in one call to
    ''' RegistryHelper.TumBilgileriKaydet. Any exception is caught and dropped without a message.
    ''' </summary>
    Private Sub KaydetRegistryBilgileri()
        Try
            Dim il As String = If(ProjeBilgileri.cmbIl.SelectedItem?.ToString(), "")
            Dim ilce As String = If(ProjeBilgileri.cmbIlce.SelectedItem?.ToString(), "")
            Dim mimar As String = MuellfBilgileri.TxtMimar.Text
            Dim insaatMuh As String = MuellfBilgileri.txtINSMUH.Text
            Dim haritaMuh As String = MuellfBilgileri.txtHARITAMUH.Text
            Dim acilistaGun As String = OTOMATIKGUNCELLEMEKONTROLU

            RegistryHelper.TumBilgileriKaydet(il, ilce, mimar, insaatMuh, haritaMuh, acilistaGun)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Applies what RegistryHelper.TumBilgileriOku returns to the dialogs and the update setting.
    ''' Empty stored values change nothing, so existing selections and texts stay.
    ''' </summary>
    Private Sub RegistryBilgileriniYukle()
        Try
            Dim bilgiler = RegistryHelper.TumBilgileriOku()

            If Not String.IsNullOrEmpty(bilgiler.il) Then
                If ProjeBilgileri.cmbIl.Items.Count > 0 Then
                    ' A stored il that is not in the list falls back to the first item, and a
                    ' combo with no items is left untouched.
                    If ProjeBilgileri.cmbIl.Items.Contains(bilgiler.il) Then
                        ProjeBilgileri.cmbIl.SelectedItem = bilgiler.il
                    Else
                        ProjeBilgileri.cmbIl.SelectedIndex = 0
                    End If
                End If
            End If

            If Not String.IsNullOrEmpty(bilgiler.ilce) Then
                If ProjeBilgileri.cmbIlce.Items.Count > 0 Then
                    If ProjeBilgileri.cmbIlce.Items.Contains(bilgiler.ilce) Then
                        ProjeBilgileri.cmbIlce.SelectedItem = bilgiler.ilce
                    Else
                        ProjeBilgileri.cmbIlce.SelectedIndex = 0
                    End If
                End If
            End If

            If Not String.IsNullOrEmpty(bilgiler.mimar) Then
                MuellfBilgileri.TxtMimar.Text = bilgiler.mimar
            End If

            If Not String.IsNullOrEmpty(bilgiler.insaatMuh) Then
                MuellfBilgileri.txtINSMUH.Text = bilgiler.insaatMuh
            End If

            If Not String.IsNullOrEmpty(bilgiler.haritaMuh) Then
                MuellfBilgileri.txtHARITAMUH.Text = bilgiler.haritaMuh
            End If

            If Not String.IsNullOrEmpty(bilgiler.GuncellemeKontrolu) Then
                ' Only the exact words YAP and YAPMA, after trimming, change the setting and the
                ' menu text; any other stored value leaves both as they were.
                If bilgiler.GuncellemeKontrolu.Trim() = "YAPMA" Then
                    AcilistaGuncellemeAyarToolStripMenuItem.Text = "Açılışta güncelleme KAPALI"
                    OTOMATIKGUNCELLEMEKONTROLU = "YAPMA"
                ElseIf bilgiler.GuncellemeKontrolu.Trim() = "YAP" Then
                    AcilistaGuncellemeAyarToolStripMenuItem.Text = "Açılışta güncelleme AÇIK"
                    OTOMATIKGUNCELLEMEKONTROLU = "YAP"
                End If
            End If

            ' The redraw lets DrawProjeBilgileri show the restored selections.
            Panel_Vaziyet.Invalidate()
        Catch ex As Exception
        End Try

    End Sub

End Class
