' Writes an ASCII DXF file for a parcel outline and named building polygons, multiplying every
' point by the scale factor olcek. ExportToDXF opens the file and calls the section writers in a
' fixed order: an empty HEADER, a TABLES section defining six layers, an ENTITIES section, then
' EOF. Inside ENTITIES it writes the parcel polyline first, then each building polyline with its
' name, area and TAK label. After those come the project details at the top right, the owner line
' and a stacked area list. Every DXF value goes out as a group-code line followed by a value line,
' with numbers formatted by FormatCoordinate.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Globalization
Imports System.IO
Imports System.Text

Public Class DXFEXPORT

    ' Export dosyasını oluştur
    Public Shared Sub ExportToDXF(ByVal filePath As String,
                           ByVal arsaNoktalari As List(Of PointF),
                           ByVal binaBloklari As SortedDictionary(Of String, List(Of PointF)),
                           ByVal blokTextWorldPositions As Dictionary(Of String, PointF),
                           ByVal blokTemelAltKotlari As Dictionary(Of String, Double),
                           ByVal olcek As Double,
                           ByVal projeBilgileri As ProjeBilgileri,
                           ByVal muellifBilgileri As MuellfBilgileri)
        ' False overwrites any existing file. With ASCII encoding, characters outside ASCII cannot
        ' be kept as written, which is why names and some text pass through ReplaceTurkishChars
        ' first.
        Using writer As New StreamWriter(filePath, False, Encoding.ASCII)
            ' Başlık bölümü
            WriteHeader(writer)

            ' Tablolar bölümü (layer tanımları)
            WriteTables(writer)

            ' Entities bölümü (çizimler)
            WriteEntities(writer, arsaNoktalari, binaBloklari, blokTextWorldPositions, blokTemelAltKotlari, olcek, projeBilgileri, muellifBilgileri)

            ' Dosya sonu
            writer.WriteLine("0")
            ' A group 0 with EOF must come last, after all sections are closed with ENDSEC.
            writer.WriteLine("EOF")
        End Using
    End Sub

    ' Başlık bölümünü yaz
    Private Shared Sub WriteHeader(ByVal writer As StreamWriter)
        ' The header section is written empty: only its SECTION/HEADER opening and its ENDSEC
        ' close.
        writer.WriteLine("0")
        writer.WriteLine("SECTION")
        writer.WriteLine("2")
        writer.WriteLine("HEADER")
        writer.WriteLine("0")
        writer.WriteLine("ENDSEC")
    End Sub

    ' Tablolar bölümünü yaz (Layer tanımları için)
    Private Shared Sub WriteTables(ByVal writer As StreamWriter)
        writer.WriteLine("0")
        writer.WriteLine("SECTION")
        writer.WriteLine("2")
        writer.WriteLine("TABLES")

        ' Layer tablosu
        writer.WriteLine("0")
        writer.WriteLine("TABLE")
        writer.WriteLine("2")
        writer.WriteLine("LAYER")
        writer.WriteLine("70")
        ' Group 70 gives the table's entry count. The value 6 matches the six WriteLayer calls
        ' below, so adding or removing a layer means changing this value too.
        writer.WriteLine("6") ' 6 tane layer var

        ' Varsayılan layer
        WriteLayer(writer, "0", 7)  ' Beyaz renk

        ' Arsa layer'ı
        WriteLayer(writer, "ARSA", 5)  ' Mavi renk

        ' Bina layer'ı
        WriteLayer(writer, "BINA", 3)  ' Yeşil renk

        ' Text layer'ı
        WriteLayer(writer, "TEXT", 2)  ' Sarı renk

        ' Proje Bilgi layer'ı
        WriteLayer(writer, "PROJE_BILGI", 1)  ' Kırmızı renk

        ' Mal Sahibi layer'ı
        WriteLayer(writer, "MAL_SAHIBI", 4)  ' Cyan renk

        writer.WriteLine("0")
        writer.WriteLine("ENDTAB")
        writer.WriteLine("0")
        writer.WriteLine("ENDSEC")
    End Sub

    ' Layer tanımı yaz
    Private Shared Sub WriteLayer(ByVal writer As StreamWriter, ByVal layerName As String, ByVal colorCode As Integer)
        ' Each layer entry has its name (group 2), flags 70 = 0, color index (group 62) and line
        ' type (group 6), all set to CONTINUOUS.
        writer.WriteLine("0")
        writer.WriteLine("LAYER")
        writer.WriteLine("2")
        writer.WriteLine(layerName)
        writer.WriteLine("70")
        writer.WriteLine("0")
        writer.WriteLine("62")
        writer.WriteLine(colorCode.ToString())
        writer.WriteLine("6")
        writer.WriteLine("CONTINUOUS")
    End Sub

    ' Entities bölümünü yaz (Çizimler)
    Private Shared Sub WriteEntities(ByVal writer As StreamWriter,
                              ByVal arsaNoktalari As List(Of PointF),
                              ByVal binaBloklari As SortedDictionary(Of String, List(Of PointF)),
                              ByVal blokTextWorldPositions As Dictionary(Of String, PointF),
                              ByVal blokTemelAltKotlari As Dictionary(Of String, Double),
                              ByVal olcek As Double,
                              ByVal projeBilgileri As ProjeBilgileri,
                              ByVal muellifBilgileri As MuellfBilgileri)

        ' The layer names used here (ARSA, BINA, TEXT, PROJE_BILGI, MAL_SAHIBI) must match those
        ' declared in WriteTables.
        writer.WriteLine("0")
        writer.WriteLine("SECTION")
        writer.WriteLine("2")
        writer.WriteLine("ENTITIES")

        ' 1. Arsa noktalarını çiz
        If arsaNoktalari.Count > 1 Then
            WritePolyline(writer, arsaNoktalari, olcek, "ARSA")
        End If

        ' 2. Bina bloklarını çiz
        For Each kvp In binaBloklari
            ' A block with zero or one point is skipped entirely, label included. A block with
            ' exactly two points gets a polyline but WriteBlokText adds no label.
            If kvp.Value.Count > 1 Then
                WritePolyline(writer, kvp.Value, olcek, "BINA")

                ' Bina bloğu için text ve alan bilgisini ekle
                WriteBlokText(writer, kvp.Key, kvp.Value, blokTextWorldPositions, blokTemelAltKotlari, olcek)
            End If
        Next

        ' 3. Proje bilgilerini yaz
        WriteProjeBilgileri(writer, projeBilgileri, olcek, arsaNoktalari, binaBloklari)

        ' 4. Mal sahibi bilgisini yaz
        WriteMalSahibiBilgisi(writer, muellifBilgileri, olcek)

        ' 5. Alanları yaz
        WriteAlanBilgileri(writer, arsaNoktalari, binaBloklari, olcek)

        writer.WriteLine("0")
        writer.WriteLine("ENDSEC")
    End Sub

    ' Polyline çiz (Arsa veya Bina için)
    Private Shared Sub WritePolyline(ByVal writer As StreamWriter,
                              ByVal points As List(Of PointF),
                              ByVal olcek As Double,
                              ByVal layer As String)

        writer.WriteLine("0")
        ' Group 8 is the layer, 90 the vertex count and 70 = 1 the closed flag. Because of that
        ' flag the last vertex need not repeat the first.
        writer.WriteLine("LWPOLYLINE")
        writer.WriteLine("8")
        writer.WriteLine(layer)
        writer.WriteLine("90")
        writer.WriteLine(points.Count.ToString())
        writer.WriteLine("70")
        writer.WriteLine("1") ' Closed polyline

        ' Each vertex becomes a 10/20 pair after scaling. For example, (12.5, 4) with olcek 2 is
        ' written as 25.00 and 8.00.
        For Each p In points
            writer.WriteLine("10")
            writer.WriteLine(FormatCoordinate(p.X * olcek))
            writer.WriteLine("20")
            writer.WriteLine(FormatCoordinate(p.Y * olcek))
        Next
    End Sub

    ' Bina bloğu için text ve alan yaz
    Private Shared Sub WriteBlokText(ByVal writer As StreamWriter,
                              ByVal blokAdi As String,
                              ByVal points As List(Of PointF),
                              ByVal blokTextWorldPositions As Dictionary(Of String, PointF),
                              ByVal blokTemelAltKotlari As Dictionary(Of String, Double),
                              ByVal olcek As Double)

        ' A label needs at least three points, the same minimum that CalculatePolygonArea uses.
        If points.Count < 3 Then Return

        Dim textPoint As PointF
        ' A stored position is in unscaled units like the points, since it is multiplied by olcek
        ' below. Without one, the plain average of the vertices is used.
        If blokTextWorldPositions.ContainsKey(blokAdi) Then
            textPoint = blokTextWorldPositions(blokAdi)
        Else
            textPoint = New PointF(
                points.Average(Function(p) p.X),
                points.Average(Function(p) p.Y)
            )
        End If

        Dim x As Double = textPoint.X * olcek
        Dim y As Double = textPoint.Y * olcek

        ' Blok adı
        Dim textBlokAdi As String = ReplaceTurkishChars(blokAdi)
        WriteText(writer, x, y, textBlokAdi, "TEXT", 1.0)

        ' Alan
        Dim blokAlani As Double = CalculatePolygonArea(points) * (olcek * olcek)
        ' The 1.5 and 2.5 line offsets are in drawing units and are not multiplied by olcek.
        WriteText(writer, x, y - 1.5, $"Alan: {blokAlani:F0} m2", "TEXT", 0.75)

        ' TAK
        Dim takAlt As Double = 0.0
        If blokTemelAltKotlari.ContainsKey(blokAdi) Then
            takAlt = blokTemelAltKotlari(blokAdi)
        End If
        WriteText(writer, x, y - 2.5, $"TAK: {takAlt:F2}", "TEXT", 0.75)
    End Sub

    ' Proje bilgilerini yaz
    Private Shared Sub WriteProjeBilgileri(ByVal writer As StreamWriter,
                                    ByVal projeBilgileri As ProjeBilgileri,
                                    ByVal olcek As Double,
                                    ByVal arsaNoktalari As List(Of PointF),
                                    ByVal binaBloklari As SortedDictionary(Of String, List(Of PointF)))

        ' With no project details object, nothing is written for this part.
        If projeBilgileri Is Nothing Then Return

        Dim bilgiSatirlari As New List(Of String)

        ' Proje bilgilerini topla (türkçe karakterleri değiştir)
        If projeBilgileri.cmbIl.SelectedItem IsNot Nothing AndAlso Not String.IsNullOrEmpty(projeBilgileri.cmbIl.SelectedItem.ToString()) Then
            bilgiSatirlari.Add($"IL: {ReplaceTurkishChars(projeBilgileri.cmbIl.SelectedItem.ToString())}")
        End If

        If projeBilgileri.cmbIlce.SelectedItem IsNot Nothing AndAlso Not String.IsNullOrEmpty(projeBilgileri.cmbIlce.SelectedItem.ToString()) Then
            bilgiSatirlari.Add($"ILCE: {ReplaceTurkishChars(projeBilgileri.cmbIlce.SelectedItem.ToString())}")
        End If

        If Not String.IsNullOrEmpty(projeBilgileri.txtMahalle.Text) Then
            bilgiSatirlari.Add($"MAHALLE: {ReplaceTurkishChars(projeBilgileri.txtMahalle.Text)}")
        End If

        ' Unlike il, ilce and mahalle, the pafta, ada and parsel values are written without
        ' ReplaceTurkishChars.
        If Not String.IsNullOrEmpty(projeBilgileri.txtPaftaNo.Text) Then
            bilgiSatirlari.Add($"PAFTA NO: {projeBilgileri.txtPaftaNo.Text}")
        End If

        If Not String.IsNullOrEmpty(projeBilgileri.txtAdaNo.Text) Then
            bilgiSatirlari.Add($"ADA NO: {projeBilgileri.txtAdaNo.Text}")
        End If

        If Not String.IsNullOrEmpty(projeBilgileri.txtParselNo.Text) Then
            bilgiSatirlari.Add($"PARSEL NO: {projeBilgileri.txtParselNo.Text}")
        End If

        ' Eğer bilgi yoksa çık
        If bilgiSatirlari.Count = 0 Then Return

        ' Bilgiyi çizimin sağ üstüne yerleştir
        Dim maxX, maxY As Double

        ' Arsa noktalarından sağ üst köşeyi bul
        maxX = 0
        maxY = 0

        ' Both maxima start at 0, so a drawing lying wholly at negative coordinates still anchors
        ' the text at (10, 5).
        For Each p In arsaNoktalari
            maxX = Math.Max(maxX, p.X * olcek)
            maxY = Math.Max(maxY, p.Y * olcek)
        Next

        ' Bina bloklarından sağ üst köşeyi bul
        For Each kvp In binaBloklari
            For Each p In kvp.Value
                maxX = Math.Max(maxX, p.X * olcek)
                maxY = Math.Max(maxY, p.Y * olcek)
            Next
        Next

        ' Bilgi pozisyonunu ayarla (sağ üst köşenin biraz dışında)
        Dim posX As Double = maxX + 10
        ' The text block starts 10 units right of and 5 units above the top-right extent. For
        ' example, maxX 40 and maxY 30 put the first line at (50, 35).
        Dim posY As Double = maxY + 5

        ' Bilgi satırlarını yaz
        For i As Integer = 0 To bilgiSatirlari.Count - 1
            ' Each line sits 1.5 units below the previous one, so the third line is at posY - 3.
            WriteText(writer, posX, posY - (i * 1.5), bilgiSatirlari(i), "PROJE_BILGI", 0.75)
        Next
    End Sub

    ' Mal sahibi bilgisini yaz
    Private Shared Sub WriteMalSahibiBilgisi(ByVal writer As StreamWriter,
                                      ByVal muellifBilgileri As MuellfBilgileri,
                                      ByVal olcek As Double)

        ' The owner line is skipped when there is no details object or the owner text is null or
        ' empty.
        If muellifBilgileri Is Nothing OrElse String.IsNullOrEmpty(muellifBilgileri.txtMalsahibi.Text) Then Return

        ' Sol alt köşeye mal sahibi bilgisi
        Dim bilgi As String = $"{ReplaceTurkishChars(muellifBilgileri.txtMalsahibi.Text)} projesi"
        ' The owner line is placed at a fixed (5, 5), independent of olcek and the drawing
        ' extents.
        WriteText(writer, 5, 5, bilgi, "MAL_SAHIBI", 1.0)
    End Sub

    ' Alan bilgilerini yaz
    Private Shared Sub WriteAlanBilgileri(ByVal writer As StreamWriter,
                                   ByVal arsaNoktalari As List(Of PointF),
                                   ByVal binaBloklari As SortedDictionary(Of String, List(Of PointF)),
                                   ByVal olcek As Double)

        ' Arsa alanı
        Dim posX As Double = 5 ' Sol kenar
        ' The list starts 10 units above the highest scaled parcel Y, or at Y 100 when there are
        ' no parcel points. For example, a top point Y of 20 with olcek 2 starts it at 50.
        Dim posY As Double = If(arsaNoktalari.Count > 0, arsaNoktalari.Max(Function(p) p.Y * olcek) + 10, 100)

        ' The parcel area line appears only for three or more points. posY moves down only when a
        ' line is written, so the list has no gaps.
        If arsaNoktalari.Count > 2 Then
            Dim arsaAlani As Double = CalculatePolygonArea(arsaNoktalari) * (olcek * olcek)
            WriteText(writer, posX, posY, $"Arsa Alani: {arsaAlani:F2} m2", "TEXT", 0.6)
            posY -= 1.5 ' Sonraki satırın konumu
        End If

        ' Bina alanları
        For Each kvp In binaBloklari
            ' Because binaBloklari is a SortedDictionary, block area lines come out in key order,
            ' each 1.5 units below the last.
            If kvp.Value.Count > 2 Then
                Dim binaAlani As Double = CalculatePolygonArea(kvp.Value) * (olcek * olcek)
                WriteText(writer, posX, posY, $"{ReplaceTurkishChars(kvp.Key)} Alani: {binaAlani:F2} m2", "TEXT", 0.6)
                posY -= 1.5 ' Sonraki satırın konumu
            End If
        Next
    End Sub

    ' Text çiz
    Private Shared Sub WriteText(ByVal writer As StreamWriter,
                          ByVal x As Double,
                          ByVal y As Double,
                          ByVal text As String,
                          ByVal layer As String,
                          ByVal height As Double)

        ' A TEXT entity carries its layer (8), insertion point (10/20), height (40) and string
        ' (1). The string is written unchanged on a single line.
        writer.WriteLine("0")
        writer.WriteLine("TEXT")
        writer.WriteLine("8")
        writer.WriteLine(layer)
        writer.WriteLine("10")
        writer.WriteLine(FormatCoordinate(x))
        writer.WriteLine("20")
        writer.WriteLine(FormatCoordinate(y))
        writer.WriteLine("40")
        writer.WriteLine(FormatCoordinate(height))
        writer.WriteLine("1")
        writer.WriteLine(text)
    End Sub

    ' Türkçe karakterleri değiştir (AutoCAD versiyonları arasında uyumluluk sorunları yaşanmaması için)
    Private Shared Function ReplaceTurkishChars(ByVal text As String) As String
        ' Null or empty input is returned as is.
        If String.IsNullOrEmpty(text) Then Return text

        ' Only these twelve Turkish letters are mapped to ASCII look-alikes. Every other character
        ' passes through untouched.
        Dim result As String = text
        result = result.Replace("İ", "I")
        result = result.Replace("ı", "i")
        result = result.Replace("Ğ", "G")
        result = result.Replace("ğ", "g")
        result = result.Replace("Ü", "U")
        result = result.Replace("ü", "u")
        result = result.Replace("Ş", "S")
        result = result.Replace("ş", "s")
        result = result.Replace("Ö", "O")
        result = result.Replace("ö", "o")
        result = result.Replace("Ç", "C")
        result = result.Replace("ç", "c")
        Return result
    End Function

    ' Poligon alanını hesapla
    Private Shared Function CalculatePolygonArea(ByVal points As List(Of PointF)) As Double
        ' Fewer than three points enclose no area, so 0 is returned.
        If points.Count < 3 Then Return 0

        Dim area As Double = 0
        ' j trails i and starts at the last vertex, so the first term is the closing edge from
        ' last to first. The sum of (xj + xi)(yj - yi) over all edges is twice the signed area,
        ' and Abs removes the dependence on winding. For the square (0,0), (2,0), (2,2), (0,2) the
        ' terms are 0, 0, -8, 0, giving |-8 / 2| = 4.
        Dim j As Integer = points.Count - 1

        For i As Integer = 0 To points.Count - 1
            area += (points(j).X + points(i).X) * (points(j).Y - points(i).Y)
            j = i
        Next

        Return Math.Abs(area / 2)
    End Function

    ' Koordinat formatla (Nokta ile ayır, virgül kullanma)
    Private Shared Function FormatCoordinate(ByVal value As Double) As String
        ' Invariant culture always uses a dot as the decimal separator. F2 rounds to two places
        ' with no grouping, so 1234.5 becomes "1234.50" and 3.14159 becomes "3.14".
        Return value.ToString("F2", CultureInfo.InvariantCulture)
    End Function

End Class
