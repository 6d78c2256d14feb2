' Builds an earthwork (cut/fill) report from survey points, DXF geometry and per-block foundation
' levels, and renders it two ways: once as a single tall bitmap on a panel, and again as four
' printed landscape pages. The constructor splits the points into a parcel outline and named
' building blocks and runs the cut/fill engine once. Every later drawing method reads those shared
' fields instead of recomputing. The panel path stacks the sections top-down, each Draw method
' returning or advancing the next y. The print path spreads the same sections over pages chosen by
' a Static page counter in the PrintPage handler. Header text, owner text and signature names are
' read from the ProjeBilgileri and MuellfBilgileri forms at draw time, so they show whatever those
' forms hold when drawing happens.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

''' <summary>
''' Form that owns the report data for its lifetime; all rendering reads the private fields below,
''' which are set in the constructor, rebuilt once by HesaplamalariYap and by LoadLogos, and not
''' reassigned anywhere else.
''' </summary>
Public Class RaporForm
    ''' <summary>
    ''' Every survey point; the grouping and drawing code here only looks at NoktaTipi "Arsa" for
    ''' parcel corners and "Bina" for building corners, which are grouped by BlokAdi.
    ''' </summary>
    Private noktaBilgileri As List(Of NoktaBilgisi)
    Private dxfData As DXFData
    Private dxfBirim As String
    ''' <summary>
    ''' Scale denominator, also printed in the site plan caption as 1/olcek.
    ''' </summary>
    Private olcek As Double
    ''' <summary>
    ''' Foundation bottom level (TAK) per block name; a block without an entry is treated as level 0
    ''' in the detail tables and gets no TAK line in its plan label.
    ''' </summary>
    Private blokTemelAltKotlari As Dictionary(Of String, Double)
    ''' <summary>
    ''' Label anchor points in world coordinates keyed by block name; when a block has one, its plan
    ''' label is centred there instead of at the average of its corners.
    ''' </summary>
    Private blokTextWorldPositions As Dictionary(Of String, PointF)
    ''' <summary>
    ''' Totals returned by KaziDolguHesapMotoru.Hesapla, set once in HesaplamalariYap and read only
    ''' by the cut/fill quantity table.
    ''' </summary>
    Private kaziSonuc As KaziDolguSonuc

    ' Arsa ve bloklar için koordinat verileri
    Private arsaNoktalari As List(Of PointF)
    ''' <summary>
    ''' Block name to corner list in the order the points arrive; that order defines the polygon
    ''' edges used for area, outline and dimension drawing, so reordering input points changes the
    ''' shape.
    ''' </summary>
    Private binaBloklari As Dictionary(Of String, List(Of PointF))

    ' Logo değişkenleri
    Private softwareLogo As Image = Nothing
    ''' <summary>
    ''' Header logos; LoadLogos assigns both, from resources or generated badges, before any drawing
    ''' happens.
    ''' </summary>
    Private companyLogo As Image = Nothing

    ''' <summary>
    ''' Null inputs are replaced with empty collections, so later loops and ContainsKey calls never
    ''' see Nothing. The order of the calls below matters: the fields must be set before
    ''' HesaplamalariYap, which needs the points, scale and foundation levels. That must run before
    ''' DrawRaporOnPanel, which reads the grouped geometry, kaziSonuc and the logos.
    ''' </summary>
    Public Sub New(noktalar As List(Of NoktaBilgisi), dxfData As DXFData, temelKotlari As Dictionary(Of String, Double),
                   birim As String, olcekDegeri As Double, blokTextPositions As Dictionary(Of String, PointF))

        ' Designer için bu metot gereklidir
        InitializeComponent()

        ' Null kontrollerini yap
        Me.noktaBilgileri = If(noktalar IsNot Nothing, noktalar, New List(Of NoktaBilgisi))
        Me.dxfData = If(dxfData IsNot Nothing, dxfData, New DXFData())
        Me.blokTemelAltKotlari = If(temelKotlari IsNot Nothing, temelKotlari, New Dictionary(Of String, Double))
        ' If with two arguments replaces only Nothing; an empty string is kept as it is.
        Me.dxfBirim = If(birim, "m")
        ' Used everywhere below as the multiplier for lengths and, squared, for areas; a value of
        ' zero makes every real length and area zero.
        Me.olcek = olcekDegeri
        Me.blokTextWorldPositions = If(blokTextPositions IsNot Nothing, blokTextPositions, New Dictionary(Of String, PointF))

        ' Arsa ve blokları ayıkla
        Me.arsaNoktalari = New List(Of PointF)
        Me.binaBloklari = New Dictionary(Of String, List(Of PointF))

        ' Logoları yükle
        LoadLogos()

        ' Temel hesaplamaları yap
        HesaplamalariYap()

        ' Print dokümanını ayarla
        SetupPrintDocument(PrintDocument)

        ' Events bağlantıları
        AddHandler btnTamam.Click, AddressOf btnTamam_Click

        ' PrintPage event'ini manuel olarak bağla
        AddHandler PrintDocument.PrintPage, AddressOf PrintDocument_PrintPage
        ' Renders the on-screen report last, once all fields and handlers are ready; a drawing
        ' failure is reported in a message box rather than thrown out of the constructor.
        DrawRaporOnPanel()


    End Sub

    ''' <summary>
    ''' Reads both images from project resources; if reading throws, both are replaced by generated
    ''' circle badges of 60 and 50 pixels, so the headers always have an image to draw.
    ''' </summary>
    Private Sub LoadLogos()
        Try
            ' Kaynaklardaki logoları kullan
            softwareLogo = My.Resources.Logo_Software
            companyLogo = My.Resources.Logo_Company
        Catch ex As Exception
            ' Fallback logolar
            softwareLogo = CreateTemporaryLogo("HH", 60, 60)
            companyLogo = CreateTemporaryLogo("FR", 50, 50)
        End Try
    End Sub

    ''' <summary>
    ''' Splits the point list into the parcel outline and per-block corner lists, keeping input
    ''' order, then runs the cut/fill engine. For example, points P1 (Arsa), B1 (Bina, block A) and
    ''' B2 (Bina, block A) give one parcel point and binaBloklari("A") with two corners.
    ''' </summary>
    Private Sub HesaplamalariYap()
        ' Arsa ve blokları ayıkla
        arsaNoktalari = New List(Of PointF)
        binaBloklari = New Dictionary(Of String, List(Of PointF))

        For Each nokta In noktaBilgileri
            ' Only the exact strings Arsa and Bina are grouped; a point of any other type is left
            ' out of both collections and so out of every plan drawing.
            If nokta.NoktaTipi = "Arsa" Then
                arsaNoktalari.Add(New PointF(nokta.X, nokta.Y))
            ElseIf nokta.NoktaTipi = "Bina" Then
                ' The first corner seen for a block name creates its list, and later corners
                ' append in input order.
                If Not binaBloklari.ContainsKey(nokta.BlokAdi) Then
                    binaBloklari.Add(nokta.BlokAdi, New List(Of PointF))
                End If
                binaBloklari(nokta.BlokAdi).Add(New PointF(nokta.X, nokta.Y))
            End If
        Next

        ' The engine is handed the raw point list plus the scale and foundation levels, rather
        ' than the grouped collections built above.
        kaziSonuc = KaziDolguHesapMotoru.Hesapla(noktaBilgileri, olcek, blokTemelAltKotlari)
    End Sub

    ''' <summary>
    ''' Paints every section onto one bitmap, top to bottom, and shows it in a PictureBox that
    ''' replaces whatever the panel held. The bitmap height is fixed up front from the block count:
    ''' 2 blocks give 3500 + 600 + 200 = 4300 pixels, and anything drawn below that falls outside
    ''' the bitmap.
    ''' </summary>
    Private Sub DrawRaporOnPanel()
        ' DOĞRUDAN PANEL ÜZERİNE ÇİZ

        Try
            If panelRapor Is Nothing Then
                MessageBox.Show("panelRapor bulunamadı!", "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' Panel'in uygun boyutlarını hesapla
            Dim binaBlokSayisi As Integer = If(binaBloklari IsNot Nothing, binaBloklari.Count, 0)
            Dim yukseklik As Integer = 3500 + (binaBlokSayisi * 300) + 200 ' Arttırılmış yükseklik
            ' Falls back to 1160 pixels when the panel reports no width.
            Dim genislik As Integer = If(panelRapor.Width > 0, panelRapor.Width, 1160)

            ' Yeni bir Bitmap oluştur
            Dim bmp As New Bitmap(genislik, yukseklik)
            Dim g As Graphics = Graphics.FromImage(bmp)

            ' Çizim kalitesi ayarları
            g.SmoothingMode = SmoothingMode.HighQuality
            g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
            g.Clear(Color.White)

            ' Panel pozisyonları
            Dim x As Integer = 50
            Dim y As Integer = 30
            ' 50 px margin on each side: with width 1160, sections are 1060 wide and start at x =
            ' 50. The header call that follows takes y ByRef, so y comes back 130 px lower without
            ' an assignment.
            Dim panelGenislik As Integer = genislik - 100

            ' 1. PROFESYONEL ÜST BİLGİ - YAZILIM ADI, VERSİYON, FIRMA LOGOSU VE SİTE
            DrawProfesyonelUstBilgi(g, x, y, panelGenislik)

            ' 2. İÇİNDEKİLER TABLOSU
            y = DrawIcerik(g, x, y, panelGenislik)

            ' 3. KISALTMALAR ve AÇIKLAMALAR
            y = DrawKisaltmalarVeAciklamalar(g, x, y, panelGenislik)

            ' 4. VAZİYET PLANI - ÇİZİM İÇİN SABİT ALAN AYIR
            Dim cizimAlanYuksekligi As Integer = 600
            ' The site plan gets a fixed 600 px frame, and the plan itself is drawn 5 px inside it
            ' so the 2 px outer border stays visible.
            g.DrawRectangle(New Pen(Color.Black, 2), x, y, panelGenislik, cizimAlanYuksekligi)
            DrawGelismisCizim(g, x + 5, y + 5, panelGenislik - 10, cizimAlanYuksekligi - 10)
            ' Skips the frame plus a 60 px gap before the quantity table.
            y = y + cizimAlanYuksekligi + 60

            ' 5. KAZI DOLGU TABLOSU
            DrawKaziDolguTablosu(g, x, y, panelGenislik)
            ' DrawKaziDolguTablosu returns nothing, so the caller advances by a fixed 120 px,
            ' which is the room left for its heading and two 30 px rows.
            y = y + 120

            ' 6. ARSA ÖZET TABLOLARI
            y = DrawArsaOzetTablosu(g, x, y, panelGenislik)

            ' 7. BLOK ÖZET TABLOLARI
            y = DrawBlokOzetTablolari(g, x, y, panelGenislik)

            ' 8. DETAYLI BLOK HESAPLAMALARI
            y = DrawDetayliBlokTablolari(g, x, y, panelGenislik)

            ' 9. MÜELLİF BİLGİ ALANI
            DrawMuellifBilgileri(g, x, y, panelGenislik)
            ' The Graphics is released once every section is drawn; the bitmap itself stays in use
            ' as the PictureBox image.
            g.Dispose()

            ' Çizimi PictureBox ile panele yerleştir
            Dim pictureBox As New PictureBox()
            pictureBox.Image = bmp
            pictureBox.Size = New Size(genislik, yukseklik)
            pictureBox.Location = New Point(0, 0)
            ' Clearing first means only one report PictureBox is shown after each redraw.
            panelRapor.Controls.Clear()
            panelRapor.Controls.Add(pictureBox)

        Catch ex As Exception
            ' Any drawing exception stops the remaining sections, and nothing is added to the
            ' panel, because the PictureBox is added only after all drawing succeeds.
            MessageBox.Show($"Rapor çizim hatası: {ex.Message}", "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ' Geliştirilmiş Profesyonel Üst Bilgi Çizimi
    Private Sub DrawProfesyonelUstBilgi(g As Graphics, x As Integer, ByRef y As Integer, genislik As Integer)
        ' Üst bilgi alanı için arka plan
        g.FillRectangle(New SolidBrush(Color.FromArgb(245, 245, 245)), x, y - 10, genislik, 120)
        ' Shared header band from y − 10 to y + 110: logo and product lines on the left, centred
        ' title, date, user name and company logo on the right, and the owner sentence centred
        ' near the bottom. Because y is ByRef, the caller's y moves 130 px down, past the band
        ' plus a gap.
        g.DrawLine(New Pen(Color.Blue, 2), x, y + 110, x + genislik, y + 110)

        ' Sol üst: Logo ve yazılım bilgileri
        Dim sol_x As Integer = x + 10

        ' Yazılım logosu
        If softwareLogo IsNot Nothing Then
            g.DrawImage(softwareLogo, sol_x, y, 60, 60)
            ' Text starts 65 px further right when a logo is drawn, otherwise 10 px in from the
            ' left edge.
            sol_x += 65
        End If

        ' Yazılım bilgileri
        Dim fontBaslik As New Font("Times New Roman", 14, FontStyle.Bold)
        Dim fontAlt As New Font("Times New Roman", 10, FontStyle.Regular)

        g.DrawString("HAFRİYAT HESAP", fontBaslik, Brushes.DarkBlue, sol_x, y)
        ' The version comes from the assembly metadata at run time.
        g.DrawString($"Versiyon: {My.Application.Info.Version}", fontAlt, Brushes.Black, sol_x, y + 25)
        g.DrawString("www.ornek-firma.example", fontAlt, Brushes.DarkGreen, sol_x, y + 45)

        ' Orta: Rapor başlığı
        Dim fontTitle As New Font("Times New Roman", 18, FontStyle.Bold)
        Dim title As String = "KAZI/DOLGU HESAP RAPORU"
        Dim titleSize As SizeF = g.MeasureString(title, fontTitle)
        ' Centred by measured width, with integer division dropping half pixels; for example,
        ' width 1060 and a 400 px title give x + 330.
        Dim adjustedCenterX As Integer = x + (genislik - CInt(titleSize.Width)) \ 2
        g.DrawString(title, fontTitle, Brushes.Black, adjustedCenterX, y + 20)

        ' Sağ üst: Firma logosu ve proje bilgileri
        Dim sag_x As Integer = x + genislik - 180
        ' The right block starts 180 px from the right edge: a 50 px logo, then text 55 px further
        ' in.
        If companyLogo IsNot Nothing Then
            g.DrawImage(companyLogo, sag_x, y + 10, 50, 50)
        End If

        ' Proje bilgileri
        Dim fontProje As New Font("Times New Roman", 9, FontStyle.Regular)
        ' The timestamp is taken at draw time, so the panel and each printed page can show
        ' different minutes.
        Dim tarih As String = DateTime.Now.ToString("dd.MM.yyyy HH:mm")
        g.DrawString($"Rapor Tarihi: {tarih}", fontProje, Brushes.Black, sag_x + 55, y + 15)
        g.DrawString($"Kullanıcı: {Environment.UserName}", fontProje, Brushes.Black, sag_x + 55, y + 35)

        ' Genele yayılan malsahibi textini panelin orta üstüne ekle
        Dim malsahibiText As String = GenerateMalSahibiText()
        ' Nothing is drawn when GenerateMalSahibiText returns an empty string, which happens only
        ' when the owner and all location fields are empty.
        If Not String.IsNullOrEmpty(malsahibiText) Then
            Dim fontMalsahibi As New Font("Times New Roman", 10, FontStyle.Italic)
            Dim sizeMalsahibi As SizeF = g.MeasureString(malsahibiText, fontMalsahibi)
            Dim malsahibiX As Integer = x + (genislik - CInt(sizeMalsahibi.Width)) \ 2
            g.DrawString(malsahibiText, fontMalsahibi, Brushes.DarkBlue, malsahibiX, y + 85)
        End If

        ' Y pozisyonunu ayarla
        y = y + 130
    End Sub

    ' Geliştirilmiş Basit Logo Oluşturma Metodu
    Private Function CreateTemporaryLogo(text As String, width As Integer, height As Integer) As Bitmap
        ' Builds a badge bitmap: light blue background, a white disc outlined in blue inset by 2
        ' px, and the text centred by its measured size. Two-character text uses 14 pt and
        ' anything else 10 pt. The Using block disposes only the Graphics; the returned bitmap is
        ' the caller's to keep.
        Dim bmp As New Bitmap(width, height)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.Clear(Color.LightBlue)

            ' Daire çiz
            g.FillEllipse(Brushes.White, 2, 2, width - 4, height - 4)
            g.DrawEllipse(New Pen(Color.Blue, 2), 2, 2, width - 4, height - 4)

            ' Metin yaz
            Dim fontSize As Single = If(text.Length = 2, 14, 10)
            Dim font As New Font("Arial", fontSize, FontStyle.Bold)
            Dim size As SizeF = g.MeasureString(text, font)
            ' Centring uses floating-point halves; for example, a 60 px box and 20 px wide text
            ' start the text at 20.
            g.DrawString(text, font, Brushes.Blue, (width - size.Width) / 2, (height - size.Height) / 2)
        End Using
        Return bmp
    End Function

    ''' <summary>
    ''' Writes the centred contents heading and six fixed entries 28 px apart, and returns the y
    ''' below them plus 40 px. With a heading about 25 px tall, the section uses about 25 + 30 + 6 ×
    ''' 28 + 40 = 263 px.
    ''' </summary>
    Private Function DrawIcerik(g As Graphics, x As Integer, y As Integer, genislik As Integer) As Integer
        Dim fontBaslik As New Font("Times New Roman", 16, FontStyle.Bold)
        Dim fontMadde As New Font("Times New Roman", 12, FontStyle.Regular)

        ' İçindekiler başlığı
        Dim baslik As String = "İÇİNDEKİLER"
        Dim baslikSize As SizeF = g.MeasureString(baslik, fontBaslik)
        g.DrawString(baslik, fontBaslik, Brushes.Black, x + (genislik - baslikSize.Width) / 2, y)
        ' The heading height is measured and rounded with CInt, so the gap follows the font size.
        y += CInt(baslikSize.Height) + 30

        ' İçindekiler maddeleri
        Dim maddeler As New List(Of String) From {
        "1. KISALTMALAR ve AÇIKLAMALAR",
        "2. VAZİYET PLANI",
        "3. KAZI/DOLGU MİKTARLARI",
        "4. ARSA ÖZET BİLGİLERİ",
        "5. BLOK ÖZET TABLOLARI",
        "6. DETAYLI BLOK HESAPLAMALARI"
    }

        ' Maddeleri yaz
        For Each madde In maddeler
            g.DrawString(madde, fontMadde, Brushes.Black, x + 30, y)
            y += 28
        Next

        Return y + 40
    End Function

    ''' <summary>
    ''' Draws section 1: an abbreviation list and a block of explanatory lines, returning the y
    ''' after them plus 40 px. Non-empty lines advance 20 px and empty strings act as 12 px spacers,
    ''' so spacing can be changed by adding or removing empty entries.
    ''' </summary>
    Private Function DrawKisaltmalarVeAciklamalar(g As Graphics, x As Integer, y As Integer, genislik As Integer) As Integer
        Dim fontBaslik As New Font("Times New Roman", 16, FontStyle.Bold)
        Dim fontAltBaslik As New Font("Times New Roman", 14, FontStyle.Bold)
        Dim fontMetin As New Font("Times New Roman", 11, FontStyle.Regular)

        ' Başlık
        Dim baslik As String = "1. KISALTMALAR ve AÇIKLAMALAR"
        g.DrawString(baslik, fontBaslik, Brushes.Black, x, y)
        y += 40

        ' Kısaltmalar başlığı
        g.DrawString("KISALTMALAR", fontAltBaslik, Brushes.DarkBlue, x, y)
        y += 30

        ' Kısaltmalar listesi
        Dim kisaltmalar As New List(Of (String, String)) From {
        ("TAK", "Temel Alt Kotu"),
        ("BTA", "Blok Taban Alanı"),
        ("TZK", "Tabii Zemin Kotu"),
        ("TK", "Tesviye Kotu"),
        ("DXF", "Drawing Exchange Format"),
        ("m²", "Metrekare"),
        ("m³", "Metreküp")
    }
        ' Sorting by abbreviation with the default string comparer is done only in this panel
        ' version; the printed page keeps the order as written.
        kisaltmalar = kisaltmalar.OrderBy(Function(k) k.Item1).ToList() ' Alfabetik sırala

        For Each kisaltma In kisaltmalar
            g.DrawString($"• {kisaltma.Item1}: {kisaltma.Item2}", fontMetin, Brushes.Black, x + 20, y)
            y += 24
        Next

        y += 20

        ' Genel açıklamalar başlığı
        g.DrawString("AÇIKLAMALAR", fontAltBaslik, Brushes.DarkBlue, x, y)
        y += 30

        ' Daha detaylı açıklamalar
        Dim aciklamalar As New List(Of String) From {
        "Bu kazı/dolgu hesabı, üçgenleme (triangulation) yöntemi kullanılarak hesaplanmıştır.",
        "Hesaplamalarda arazinin topoğrafik yapısı ve blokların temel seviyeleri dikkate alınmıştır.",
        "",
        "HESAP YÖNTEMİ:",
        "• Parsel ve blok alanları Gauss alan formülü ile hesaplanmıştır.",
        "• Kazı ve dolgu hacimleri prizmatoid formülü ile bulunmuştur.",
        "• Nokta bazlı kot farkları üzerinden hacim hesabı yapılmıştır.",
        "",
        "STANDARTLAR ve UYGUNLUK:",
        "• Bu hesap yöntemi TS 11043 ve TS 13041 standartlarına uygundur.",
        "• Yöntem, inşaat mühendisliği uygulamalarında yaygın olarak kullanılmaktadır.",
        "• Benzer hesaplamalar AutoCAD Civil 3D, NetCAD gibi yazılımlarda da kullanılmaktadır.",
        "",
        "KAYNAK: İnşaat Mühendisliğinde Toprak İşleri ve Şev Stabilitesi, Prof. Dr. Ali Örnek"
    }

        For Each aciklama In aciklamalar
            ' Empty entries draw nothing and only add a smaller 12 px gap between paragraphs.
            If String.IsNullOrEmpty(aciklama) Then
                y += 12
            Else
                g.DrawString(aciklama, fontMetin, Brushes.Black, x + 20, y)
                y += 20
            End If
        Next

        Return y + 40
    End Function

    ''' <summary>
    ''' Draws the site plan into the given rectangle in this order: white fill, thin border, the
    ''' scaled geometry, the location box at top right, and the scale caption at top left, so the
    ''' captions sit on top of the geometry.
    ''' </summary>
    Private Sub DrawGelismisCizim(g As Graphics, x As Integer, y As Integer, genislik As Integer, yukseklik As Integer)
        ' Çizim alanının sınırlarını net bir şekilde belirle
        g.FillRectangle(Brushes.White, x, y, genislik, yukseklik)

        ' Çizim alanını dikdörtgen içinde sınırla
        Dim cizimAlani As New Rectangle(x, y, genislik, yukseklik)
        g.DrawRectangle(Pens.Black, cizimAlani)

        ' Arsa ve blokları göster
        DrawArsaVeBloklar(g, x, y, genislik, yukseklik)

        ' Proje bilgilerini çizimin sağ üst köşesine yerleştir
        DrawProjeBilgileriRapor(g, x, y, genislik, yukseklik)

        ' Ölçek bilgisini ekle
        Dim fontStandart As New Font("Times New Roman", 10, FontStyle.Bold)
        ' olcek is formatted with its default ToString, so 500 prints as 1/500.
        Dim yaziStr As String = $"VAZİYET PLANI - Ölçek: 1/{olcek}"
        g.DrawString(yaziStr, fontStandart, Brushes.Black, x + 10, y + 10)
    End Sub

    ''' <summary>
    ''' Builds a compact box of the non-empty location fields read from ProjeBilgileri, plus the
    ''' parcel area when the outline has at least three corners, and right-aligns it inside the
    ''' plan. It returns without drawing when every location field is empty, even if the area could
    ''' be shown.
    ''' </summary>
    Private Sub DrawProjeBilgileriRapor(g As Graphics, x As Integer, y As Integer, genislik As Integer, yukseklik As Integer)
        ' Proje bilgilerini çizimin sağ üst köşesine yerleştir
        Dim il As String = If(ProjeBilgileri.cmbIl.SelectedItem IsNot Nothing, ProjeBilgileri.cmbIl.SelectedItem.ToString(), "")
        Dim ilce As String = If(ProjeBilgileri.cmbIlce.SelectedItem IsNot Nothing, ProjeBilgileri.cmbIlce.SelectedItem.ToString(), "")
        Dim mahalle As String = ProjeBilgileri.txtMahalle.Text
        Dim pafta As String = ProjeBilgileri.txtPaftaNo.Text
        Dim ada As String = ProjeBilgileri.txtAdaNo.Text
        Dim parsel As String = ProjeBilgileri.txtParselNo.Text

        ' Boşsa çizme
        If String.IsNullOrEmpty(il) AndAlso String.IsNullOrEmpty(ilce) AndAlso
       String.IsNullOrEmpty(mahalle) AndAlso String.IsNullOrEmpty(pafta) AndAlso
       String.IsNullOrEmpty(ada) AndAlso String.IsNullOrEmpty(parsel) Then Exit Sub

        ' Font ve renkleri ayarla - daha küçük puntolar
        Dim fontBaslik As New Font("Times New Roman", 11, FontStyle.Bold)
        Dim fontBilgi As New Font("Times New Roman", 9, FontStyle.Regular)
        Dim metinBrush As Brush = Brushes.DarkBlue

        ' Önce satır sayısını ve maksimum genişliği hesapla
        Dim infoLines As New List(Of String)
        If Not String.IsNullOrEmpty(il) Then infoLines.Add($"İL: {il}")
        If Not String.IsNullOrEmpty(ilce) Then infoLines.Add($"İLÇE: {ilce}")
        If Not String.IsNullOrEmpty(mahalle) Then infoLines.Add($"MAHALLE: {mahalle}")
        If Not String.IsNullOrEmpty(pafta) Then infoLines.Add($"PAFTA NO: {pafta}")
        If Not String.IsNullOrEmpty(ada) Then infoLines.Add($"ADA NO: {ada}")
        If Not String.IsNullOrEmpty(parsel) Then infoLines.Add($"PARSEL NO: {parsel}")

        ' Alan bilgisi için arsa alanını hesapla
        If arsaNoktalari IsNot Nothing AndAlso arsaNoktalari.Count > 2 Then
            ' A failing area calculation only drops the ALAN line; the rest of the box is still
            ' drawn.
            Try
                Dim arsaAlani As Double = CalculatePolygonArea(arsaNoktalari)
                Dim gercekAlan As Double = arsaAlani * (olcek * olcek)
                infoLines.Add($"ALAN: {gercekAlan:F0} m²")
            Catch ex As Exception
                ' Alan hesaplaması başarısız olursa göstermeyelim
            End Try
        End If

        ' En uzun satırın genişliğini bul
        Dim maxWidth As Integer = 0
        For Each line In infoLines
            Dim size = g.MeasureString(line, fontBilgi)
            maxWidth = Math.Max(maxWidth, CInt(size.Width))
        Next

        ' Panel boyutları - daha kompakt
        Dim padding As Integer = 5
        ' Right alignment: text starts maxWidth + 13 px from the plan's right edge, and the white
        ' background reaches 5 px left and 7 px right of the text, ending 6 px inside the plan.
        Dim panelX As Integer = x + genislik - maxWidth - padding - 8
        Dim panelY As Integer = y + padding
        ' The height allows 13 px per line while lines are drawn 12 px apart; for example, 7 lines
        ' get 97 px for 84 px of steps.
        Dim panelHeight As Integer = (infoLines.Count * 13) + 6

        ' Arka plan paneli
        Dim panelRect As New Rectangle(panelX - 5, panelY - 4, maxWidth + 12, panelHeight)
        g.FillRectangle(Brushes.White, panelRect)
        g.DrawRectangle(Pens.Black, panelRect)

        ' Metinleri yaz
        For Each line In infoLines
            g.DrawString(line, fontBilgi, metinBrush, panelX, panelY)
            panelY += 12
        Next
    End Sub

    ' Poligon alanı hesaplama
    Private Function CalculatePolygonArea(points As List(Of PointF)) As Double
        ' Shoelace area with j trailing i, so the first step pairs the last vertex with the first
        ' and closes the ring. For the square (0,0),(10,0),(10,10),(0,10), only the pair
        ' (10,0),(10,10) contributes (20)(−10) = −200, which halved and made positive gives 100.
        ' The sign depends on winding, hence Math.Abs; fewer than three points give 0.
        If points.Count < 3 Then Return 0

        Dim area As Double = 0
        Dim j As Integer = points.Count - 1

        For i As Integer = 0 To points.Count - 1
            area += (points(j).X + points(i).X) * (points(j).Y - points(i).Y)
            j = i
        Next

        Return Math.Abs(area / 2)
    End Function

    ''' <summary>
    ''' Draws the centred section 3 heading and a two-row, four-column table of totals from
    ''' kaziSonuc: cut, fill, net and parcel area. Columns are width \ 4, so 1060 gives 265 px each.
    ''' It returns nothing, so callers advance y themselves.
    ''' </summary>
    Private Sub DrawKaziDolguTablosu(g As Graphics, x As Integer, y As Integer, genislik As Integer)
        Dim fontBaslik As New Font("Times New Roman", 16, FontStyle.Bold)
        Dim fontMetin As New Font("Times New Roman", 12, FontStyle.Regular)

        ' Kazı dolgu başlığı (3. BÖLÜM)
        Dim baslik As String = "3. KAZI/DOLGU MİKTARLARI"
        Dim baslikSize As SizeF = g.MeasureString(baslik, fontBaslik)
        g.DrawString(baslik, fontBaslik, Brushes.Black, x + (genislik - baslikSize.Width) / 2, y)
        y += CInt(baslikSize.Height) + 20

        ' Dört sütun için alan hesapla - TAM eşit bölüm
        Dim toplamGenislik As Integer = genislik ' Kazı/dolgu tablosu tam genişlikte
        Dim sutunGenislik As Integer = toplamGenislik \ 4 ' Tam eşit böl
        Dim yukseklik As Integer = 30

        ' Başlıklar
        g.DrawRectangle(Pens.Black, x, y, toplamGenislik, 2 * yukseklik)
        g.FillRectangle(New SolidBrush(Color.LightGray), x, y, toplamGenislik, yukseklik)
        g.DrawRectangle(Pens.Black, x, y, toplamGenislik, yukseklik)

        ' Başlık sütunları
        g.DrawString("TOPLAM KAZI", fontBaslik, Brushes.Black, x + 5, y + 5)
        g.DrawString("TOPLAM DOLGU", fontBaslik, Brushes.Black, x + sutunGenislik + 5, y + 5)
        g.DrawString("NET KAZI/DOLGU", fontBaslik, Brushes.Black, x + 2 * sutunGenislik + 5, y + 5)
        g.DrawString("ARSA ALANI", fontBaslik, Brushes.Black, x + 3 * sutunGenislik + 5, y + 5)

        ' Değerler satırı - KAZI DEĞERLERİ AYNI SATIRDA
        Dim degerY As Integer = y + yukseklik
        g.DrawRectangle(Pens.Black, x, degerY, toplamGenislik, yukseklik)

        ' Values print with two decimals and read kaziSonuc, which HesaplamalariYap sets in the
        ' constructor before any drawing.
        g.DrawString($"{kaziSonuc.ToplamKazi:F2} m³", fontMetin, Brushes.Black, x + 5, degerY + 5)
        g.DrawString($"{kaziSonuc.ToplamDolgu:F2} m³", fontMetin, Brushes.Black, x + sutunGenislik + 5, degerY + 5)
        g.DrawString($"{kaziSonuc.NetKaziDolgu:F2} m³", fontMetin, Brushes.Black, x + 2 * sutunGenislik + 5, degerY + 5)
        g.DrawString($"{kaziSonuc.ArsaAlani:F2} m²", fontMetin, Brushes.Black, x + 3 * sutunGenislik + 5, degerY + 5)
    End Sub

    ''' <summary>
    ''' Centres a half-width table of the parcel points and returns the y below it. The local
    ''' arsaNoktalari, a list of NoktaBilgisi, hides the PointF field of the same name inside this
    ''' function. With no parcel points nothing is drawn, not even the heading.
    ''' </summary>
    Private Function DrawArsaOzetTablosu(g As Graphics, x As Integer, y As Integer, genislik As Integer) As Integer
        ' Arsa özet bilgileri tablosu - TESVİYE KOTU SÜTUNU KALDIRILDI
        Dim arsaNoktalari As List(Of NoktaBilgisi) = noktaBilgileri.Where(Function(n) n.NoktaTipi = "Arsa").ToList()
        If arsaNoktalari.Count = 0 Then Return y ' Arsa noktası yoksa yine de y'yi geri dön

        Dim fontBaslik As New Font("Times New Roman", 16, FontStyle.Bold)

        ' 4. BÖLÜM: ARSA ÖZET BİLGİLERİ başlığı
        Dim baslik As String = "4. ARSA ÖZET BİLGİLERİ"
        Dim baslikSize As SizeF = g.MeasureString(baslik, fontBaslik)
        g.DrawString(baslik, fontBaslik, Brushes.Black, x + (genislik - baslikSize.Width) / 2, y)
        y += CInt(baslikSize.Height) + 20

        ' Arsa bilgileri tablosu
        Dim arsaGenislik As Integer = genislik \ 2 ' Tam eşit 2 parçaya böl

        ' Tabloyu ortada konumlandır
        Dim arsaX As Integer = x + (genislik - arsaGenislik) \ 2
        ' The advance mirrors DrawTekBlokTablosu: a title row, a header row and at most ten data
        ' rows of 25 px, plus a 40 px gap. For example, 4 points give (4 + 2) × 25 + 40 = 190 px
        ' and 15 points give 340 px.
        DrawTekBlokTablosu(g, arsaX, y, arsaGenislik, "ARSA", arsaNoktalari)

        ' Tam pozisyon döndürüyoruz (ArsaOzetTablosu için)
        Return y + (Math.Min(arsaNoktalari.Count, 10) + 2) * 25 + 40
    End Function

    ''' <summary>
    ''' Draws section 5 as one summary table per block, two per row, and returns the y below the
    ''' last row. Blocks are grouped from the point list by BlokAdi in first-appearance order, not
    ''' taken from binaBloklari. Each row advances by the taller table of its pair.
    ''' </summary>
    Private Function DrawBlokOzetTablolari(g As Graphics, x As Integer, y As Integer, genislik As Integer) As Integer
        ' Blok özet tabloları - 5. BÖLÜM (yan yana iki sütun olarak)
        Dim binaNoktalari As List(Of NoktaBilgisi) = noktaBilgileri.Where(Function(n) n.NoktaTipi = "Bina").ToList()
        Dim bloklar = binaNoktalari.GroupBy(Function(n) n.BlokAdi).ToList()
        If bloklar.Count = 0 Then Return y ' Blok noktası yoksa yine de y'yi geri dön

        Dim fontBaslik As New Font("Times New Roman", 16, FontStyle.Bold)

        ' 5. BÖLÜM: BLOK ÖZET TABLOLARI başlığı
        Dim baslik As String = "5. BLOK ÖZET TABLOLARI"
        Dim baslikSize As SizeF = g.MeasureString(baslik, fontBaslik)
        g.DrawString(baslik, fontBaslik, Brushes.Black, x + (genislik - baslikSize.Width) / 2, y)
        y += CInt(baslikSize.Height) + 30

        ' Blokları yan yana çiz - 2'şer grup
        For i As Integer = 0 To bloklar.Count - 1 Step 2
            ' İlk sütun
            Dim sol_x As Integer = x
            ' Two tables of (width − 30) \ 2 with a 20 px gap; for example, 1060 gives 515 px
            ' tables at x and x + 535, ending 10 px before the right edge.
            Dim tabloGenislik As Integer = (genislik - 30) \ 2 ' Tam eşit 2 parçaya böl ve 30px boşluk bırak
            DrawTekBlokTablosu(g, sol_x, y, tabloGenislik, bloklar(i).Key, bloklar(i).ToList())

            ' İkinci sütun (eğer varsa)
            If i + 1 < bloklar.Count Then
                Dim sag_x As Integer = sol_x + (tabloGenislik + 20) ' Boşluk bırak
                DrawTekBlokTablosu(g, sag_x, y, tabloGenislik, bloklar(i + 1).Key, bloklar(i + 1).ToList())

                ' En büyük tabloya göre y'yi artır
                Dim maxNokta As Integer = Math.Max(bloklar(i).Count, bloklar(i + 1).Count)
                ' For example, a pair with 3 and 12 points advances by (10 + 2) × 25 + 40 = 340
                ' px, since rows are capped at ten.
                y += (Math.Min(maxNokta, 10) + 2) * 25 + 40
            Else
                ' Sadece bir tablo varsa
                y += (Math.Min(bloklar(i).Count, 10) + 2) * 25 + 40
            End If
        Next

        ' Tam pozisyon döndürüyoruz (BlokOzetTablolari için)
        Return y
    End Function

    ''' <summary>
    ''' Draws one titled three-column table (row number, natural ground level, grading level) for at
    ''' most ten points, plus an overflow note when there are more. The title gets the block's real
    ''' area from binaBloklari unless the name is ARSA or the name has no corner list. It uses a 25
    ''' px title and then (rows + 1) × 25 px, which matches the callers' (rows + 2) × 25 advance;
    ''' the overflow note sits in their extra 40 px.
    ''' </summary>
    Private Sub DrawTekBlokTablosu(g As Graphics, x As Integer, y As Integer, genislik As Integer,
                                 blokAdi As String, noktalar As List(Of NoktaBilgisi))
        Dim fontMetin As New Font("Times New Roman", 9, FontStyle.Regular)
        Dim fontBaslik As New Font("Times New Roman", 11, FontStyle.Bold)

        ' Sütun genişliği
        Dim sutunGenislik As Integer = genislik \ 3 ' Tam eşit 3 parçaya böl

        ' Blok başlığı (alan bilgisi ile)
        Dim blokYazisi As String = blokAdi

        ' ARSA için alan yazısı yok, sadece bloklar için hesaplama yap
        If blokAdi <> "ARSA" Then
            ' A block with fewer than three corners still passes this check but gets area 0 from
            ' CalculatePolygonArea.
            If binaBloklari.ContainsKey(blokAdi) Then
                Dim blokAlani As Double = CalculatePolygonArea(binaBloklari(blokAdi))
                Dim gercekAlan As Double = blokAlani * (olcek * olcek)
                blokYazisi = $"{blokAdi} (Alan: {gercekAlan:F2} m²)"
            End If
        End If

        g.DrawString(blokYazisi, fontBaslik, Brushes.DarkBlue, x, y)
        y += 25

        ' Tablo başlıkları
        Dim satirSayisi As Integer = Math.Min(noktalar.Count, 10)
        Dim satirYukseklik As Integer = 25

        ' Tablo çerçevesi
        g.DrawRectangle(Pens.Black, x, y, genislik, (satirSayisi + 1) * satirYukseklik)

        ' Başlık satırı
        g.FillRectangle(New SolidBrush(Color.LightGray), x, y, genislik, satirYukseklik)
        g.DrawRectangle(Pens.Black, x, y, genislik, satirYukseklik)

        g.DrawString("No", fontBaslik, Brushes.Black, x + 5, y + 5)
        g.DrawString("TZK", fontBaslik, Brushes.Black, x + sutunGenislik + 5, y + 5)
        g.DrawString("TK", fontBaslik, Brushes.Black, x + 2 * sutunGenislik + 5, y + 5)

        ' Noktaları listele
        For i As Integer = 0 To satirSayisi - 1
            Dim noktaY As Integer = y + (i + 1) * satirYukseklik
            g.DrawRectangle(Pens.Black, x, noktaY, genislik, satirYukseklik)

            ' Row numbers are 1-based positions in the list, not the points' own names.
            g.DrawString((i + 1).ToString(), fontMetin, Brushes.Black, x + 5, noktaY + 5)
            g.DrawString(noktalar(i).TabiiZeminKotu.ToString("F2"), fontMetin, Brushes.Black, x + sutunGenislik + 5, noktaY + 5)
            g.DrawString(noktalar(i).TesviyeKotu.ToString("F2"), fontMetin, Brushes.Black, x + 2 * sutunGenislik + 5, noktaY + 5)
        Next

        ' Daha fazla nokta varsa
        If noktalar.Count > 10 Then
            Dim daha_fazla_y As Integer = y + (satirSayisi + 1) * satirYukseklik
            g.DrawString($"+ {noktalar.Count - 10} nokta daha...", New Font("Times New Roman", 8, FontStyle.Italic), Brushes.Black, x + 5, daha_fazla_y + 5)
        End If
    End Sub

    ''' <summary>
    ''' Draws section 6: a full six-column table for each block with at least three corners, listing
    ''' every point with no ten-row cap, and returns the y after the last table. Blocks with fewer
    ''' corners are skipped, but the section heading is still drawn whenever any Bina points exist.
    ''' </summary>
    Private Function DrawDetayliBlokTablolari(g As Graphics, x As Integer, y As Integer, genislik As Integer) As Integer
        ' Bina bloklarını grupla
        Dim binaNoktalari As List(Of NoktaBilgisi) = noktaBilgileri.Where(Function(n) n.NoktaTipi = "Bina").ToList()
        Dim blokGruplari = binaNoktalari.GroupBy(Function(n) n.BlokAdi).ToList()

        If blokGruplari.Count = 0 Then Return y ' Blok yoksa işlem yapma

        Dim fontBaslik As New Font("Times New Roman", 16, FontStyle.Bold)
        Dim fontMetin As New Font("Times New Roman", 9, FontStyle.Regular)
        Dim fontBlokBaslik As New Font("Times New Roman", 12, FontStyle.Bold)

        ' 6. BÖLÜM: DETAYLI BLOK HESAPLAMALARI başlığı
        Dim baslik As String = "6. DETAYLI BLOK HESAPLAMALARI"
        Dim baslikSize As SizeF = g.MeasureString(baslik, fontBaslik)
        g.DrawString(baslik, fontBaslik, Brushes.Black, x + (genislik - baslikSize.Width) / 2, y)
        y += CInt(baslikSize.Height) + 30

        ' Detaylı blok tabloları - her bina için ayrı bir tablo
        Dim tabloGenislik As Integer = genislik
        ' Sixths of the full width, so 1060 gives 176 px per column; header and value text start
        ' at each column's left edge, with 5 px padding only in the first column.
        Dim sutunGenislik As Integer = tabloGenislik \ 6 ' Tam eşit 6 parçaya böl
        Dim satirYukseklik As Integer = 22

        For Each blokGrup In blokGruplari
            Dim blokAdi As String = blokGrup.Key

            ' Sadece en az üç köşesi olan bloklar için göster
            If binaBloklari.ContainsKey(blokAdi) AndAlso binaBloklari(blokAdi).Count > 2 Then
                ' Blok alanını gerçek fiziksel değere çevir
                Dim blokAlani As Double = CalculatePolygonArea(binaBloklari(blokAdi)) * (olcek * olcek)

                ' TAK bilgisini dict'ten al
                Dim temelAlt As Double = 0.0
                ' Without a stored TAK the level stays 0, so every point with a positive ground
                ' level reads as cut.
                If blokTemelAltKotlari.ContainsKey(blokAdi) Then
                    temelAlt = blokTemelAltKotlari(blokAdi)
                End If

                ' Blok başlığı (alan bilgisi ile)
                Dim blokBaslik As String = $"{blokAdi} - Alan: {blokAlani:F2} m² - TAK: {temelAlt:F2} m"
                g.DrawString(blokBaslik, fontBlokBaslik, Brushes.DarkBlue, x, y)
                y += 25

                ' Tablo başlıkları
                g.FillRectangle(New SolidBrush(Color.LightGray), x, y, tabloGenislik, satirYukseklik)
                g.DrawRectangle(Pens.Black, x, y, tabloGenislik, satirYukseklik)

                g.DrawString("Nokta", fontMetin, Brushes.Black, x + 5, y + 5)
                g.DrawString("X", fontMetin, Brushes.Black, x + sutunGenislik, y + 5)
                g.DrawString("Y", fontMetin, Brushes.Black, x + 2 * sutunGenislik, y + 5)
                g.DrawString("Tabii Z.", fontMetin, Brushes.Black, x + 3 * sutunGenislik, y + 5)
                g.DrawString("Tesviye", fontMetin, Brushes.Black, x + 4 * sutunGenislik, y + 5)
                g.DrawString("Kazı/Dolgu", fontMetin, Brushes.Black, x + 5 * sutunGenislik, y + 5)

                y += satirYukseklik

                ' Noktaları listele
                For Each nokta In blokGrup
                    g.DrawRectangle(Pens.Black, x, y, tabloGenislik, satirYukseklik)

                    ' Kazı/Dolgu hesapla
                    Dim kotFarki As Double = Math.Max(0, nokta.TabiiZeminKotu - temelAlt)
                    Dim derinlik As Double = Math.Max(0, temelAlt - nokta.TabiiZeminKotu)
                    Dim durumText As String = If(kotFarki > 0, $"K:{kotFarki:F2}", $"D:{derinlik:F2}")

                    g.DrawString(nokta.NoktaAdi, fontMetin, Brushes.Black, x + 5, y + 5)
                    g.DrawString(nokta.X.ToString("F1"), fontMetin, Brushes.Black, x + sutunGenislik, y + 5)
                    g.DrawString(nokta.Y.ToString("F1"), fontMetin, Brushes.Black, x + 2 * sutunGenislik, y + 5)
                    g.DrawString(nokta.TabiiZeminKotu.ToString("F2"), fontMetin, Brushes.Black, x + 3 * sutunGenislik, y + 5)
                    g.DrawString(nokta.TesviyeKotu.ToString("F2"), fontMetin, Brushes.Black, x + 4 * sutunGenislik, y + 5)
                    g.DrawString(durumText, fontMetin, Brushes.Black, x + 5 * sutunGenislik, y + 5)

                    y += satirYukseklik
                Next

                ' Only blocks that were actually drawn add the 20 px gap.
                y += 20 ' Her blok arasında boşluk bırak
            End If
        Next

        ' Tam pozisyon döndürüyoruz (DetayliBlokTablolari için)
        Return y
    End Function

    ''' <summary>
    ''' Draws the six-column detail table for one grouped block at the given position; printed page
    ''' 4 uses it and draws the block title itself. y is a local copy, so the caller has to compute
    ''' the table's height on its own.
    ''' </summary>
    Private Sub DrawDetayliBlokTablosu(g As Graphics, x As Integer, y As Integer, genislik As Integer,
                                     blok As System.Linq.IGrouping(Of String, NoktaBilgisi))
        ' DetayliBlokTablosu için tablo başlığı ve satırlarını çiz
        Dim fontMetin As New Font("Times New Roman", 9, FontStyle.Regular)
        Dim sutunGenislik As Integer = genislik \ 6 ' Tam eşit 6 parçaya böl
        Dim satirYukseklik As Integer = 22

        ' Tablo başlıkları
        g.FillRectangle(New SolidBrush(Color.LightGray), x, y, genislik, satirYukseklik)
        g.DrawRectangle(Pens.Black, x, y, genislik, satirYukseklik)

        g.DrawString("Nokta", fontMetin, Brushes.Black, x + 5, y + 5)
        g.DrawString("X", fontMetin, Brushes.Black, x + sutunGenislik, y + 5)
        g.DrawString("Y", fontMetin, Brushes.Black, x + 2 * sutunGenislik, y + 5)
        g.DrawString("Tabii Z.", fontMetin, Brushes.Black, x + 3 * sutunGenislik, y + 5)
        g.DrawString("Tesviye", fontMetin, Brushes.Black, x + 4 * sutunGenislik, y + 5)
        g.DrawString("Kazı/Dolgu", fontMetin, Brushes.Black, x + 5 * sutunGenislik, y + 5)

        y += satirYukseklik

        ' Noktaları listele
        For Each nokta In blok
            g.DrawRectangle(Pens.Black, x, y, genislik, satirYukseklik)

            ' Kazı/Dolgu hesapla
            Dim temelAltK As Double = If(blokTemelAltKotlari.ContainsKey(blok.Key), blokTemelAltKotlari(blok.Key), 0.0)

            Dim kotFarki As Double = Math.Max(0, nokta.TabiiZeminKotu - temelAltK)
            Dim derinlik As Double = Math.Max(0, temelAltK - nokta.TabiiZeminKotu)
            ' Same rule as the panel table: K when the ground is above TAK, otherwise D with the
            ' depth below it.
            Dim durumText As String = If(kotFarki > 0, $"K:{kotFarki:F2}", $"D:{derinlik:F2}")

            g.DrawString(nokta.NoktaAdi, fontMetin, Brushes.Black, x + 5, y + 5)
            g.DrawString(nokta.X.ToString("F1"), fontMetin, Brushes.Black, x + sutunGenislik, y + 5)
            g.DrawString(nokta.Y.ToString("F1"), fontMetin, Brushes.Black, x + 2 * sutunGenislik, y + 5)
            g.DrawString(nokta.TabiiZeminKotu.ToString("F2"), fontMetin, Brushes.Black, x + 3 * sutunGenislik, y + 5)
            g.DrawString(nokta.TesviyeKotu.ToString("F2"), fontMetin, Brushes.Black, x + 4 * sutunGenislik, y + 5)
            g.DrawString(durumText, fontMetin, Brushes.Black, x + 5 * sutunGenislik, y + 5)

            y += satirYukseklik
        Next
    End Sub

    ''' <summary>
    ''' Prints through a fresh PrintDocument wired to the same PrintPage handler. The print dialog
    ''' picks the printer and page range, then a Yes/No/Cancel box chooses preview, direct print or
    ''' abort. Cancelling the print dialog ends silently. Everything sits inside one Try, so an
    ''' error in any step ends in a single message box.
    ''' </summary>
    Private Sub btnYazdir_Click(sender As Object, e As EventArgs) Handles btnYazdir.Click
        ' Direkt yazdırma yap, önizleme seçeneği ekle
        Try
            ' Her print işlemi için yeni bir doküman oluştur
            Using fullDocument As New PrintDocument()
                ' Event handler'ı bağla
                AddHandler fullDocument.PrintPage, AddressOf PrintDocument_PrintPage

                ' Doküman ayarları
                SetupPrintDocument(fullDocument)

                Using dialog As New PrintDialog()
                    dialog.Document = fullDocument
                    ' Page ranges are allowed here and read back later by PrintDocument_PrintPage;
                    ' printing a selection is turned off.
                    dialog.AllowSomePages = True
                    dialog.AllowSelection = False
                    dialog.UseEXDialog = True

                    If dialog.ShowDialog() = DialogResult.OK Then
                        ' PrintPage reads PrintRange, FromPage and ToPage from the document that
                        ' raises it, so those settings have to be on fullDocument.
                        fullDocument.PrinterSettings = dialog.PrinterSettings

                        ' Sayfa aralığını ayarla
                        If dialog.PrinterSettings.PrintRange = PrintRange.SomePages Then
                            fullDocument.PrinterSettings.FromPage = dialog.PrinterSettings.FromPage
                            fullDocument.PrinterSettings.ToPage = dialog.PrinterSettings.ToPage
                        End If

                        ' Önizleme seçeneği sun
                        Dim result As DialogResult = MessageBox.Show(
                            "Önizleme yapmak ister misiniz?" & vbCrLf &
                            "Evet: Önizleme göster" & vbCrLf &
                            "Hayır: Doğrudan yazdır" & vbCrLf &
                            "İptal: Yazdırmayı iptal et",
                            "Yazdırma Seçeneği",
                            MessageBoxButtons.YesNoCancel,
                            MessageBoxIcon.Question)

                        Select Case result
                            Case DialogResult.Yes
                                ' The preview renders its pages through the same PrintPage handler
                                ' and page counter as direct printing.
                                Using previewDialog As New PrintPreviewDialog()
                                    ' Document özelliğini ayarla (önemli!)
                                    previewDialog.Document = fullDocument

                                    ' Önizleme ayarları
                                    previewDialog.WindowState = FormWindowState.Maximized
                                    previewDialog.Text = "Kazı/Dolgu Raporu - Yazdırma Önizleme"

                                    ' Önizleme kapanınca event handler'ı kaldır
                                    AddCustomPrintPreviewButtons(previewDialog, fullDocument)

                                    ' Önizlemeyi göster
                                    previewDialog.ShowDialog()
                                End Using

                            Case DialogResult.No
                                ' Doğrudan yazdır
                                Try
                                    ' Print runs until the pages are sent; its errors get their
                                    ' own message and do not reach the outer Catch.
                                    fullDocument.Print()
                                    MessageBox.Show("Yazdırma işlemi başarıyla tamamlandı.", "Başarılı",
                                                  MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Catch ex As Exception
                                    MessageBox.Show($"Yazdırma hatası: {ex.Message}", "Hata",
                                                  MessageBoxButtons.OK, MessageBoxIcon.Error)
                                End Try

                            Case DialogResult.Cancel
                                ' Returning inside the Using blocks still disposes the dialog and
                                ' the document.
                                Return
                        End Select
                    End If
                End Using
            End Using

        Catch ex As Exception
            MessageBox.Show($"Yazdırma hatası: {ex.Message}", "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ' Önizleme diyaloğunun kapanışını yöneten metot
    Private Sub AddCustomPrintPreviewButtons(previewDialog As PrintPreviewDialog, printDoc As PrintDocument)
        ' PrintPreviewDialog'ın standart butonları kullanılabilir durumda
        ' Önizleme kapandığında event handler'ı kaldır
        AddHandler previewDialog.FormClosed, Sub(sender, e)
                                                 ' The handler is detached only when the preview
                                                 ' window closes, after all preview rendering is
                                                 ' done.
                                                 RemoveHandler printDoc.PrintPage, AddressOf PrintDocument_PrintPage
                                             End Sub
    End Sub

    ''' <summary>
    ''' Sets landscape, 50 hundredths-of-an-inch margins on every side, and the document name. The
    ''' PageSetupDialog is created, given the document and disposed without being shown, so it
    ''' changes no settings.
    ''' </summary>
    Private Sub SetupPrintDocument(belge As PrintDocument)
        ' Yazdırma ayarlarını yap
        If belge IsNot Nothing Then
            ' Yatay sayfa düzeni
            belge.DefaultPageSettings.Landscape = True
            belge.DefaultPageSettings.Margins = New Margins(50, 50, 50, 50)
            belge.DocumentName = "Kazı/Dolgu Raporu"

            ' Sayfa ayarı diyaloğu
            Using dlg As New PageSetupDialog()
                dlg.Document = belge
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Wired by AddHandler in the constructor rather than by a Handles clause.
    ''' </summary>
    Private Sub btnTamam_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Draws one page per call, choosing the content from a Static counter that persists across
    ''' calls and across documents. Values 0 to 3 map to pages 1 to 4; after page 4, or for any
    ''' other value, the counter resets to 0 and printing stops. Each call sets HasMorePages, which
    ''' makes the print system call again for the next page.
    ''' </summary>
    Private Sub PrintDocument_PrintPage(sender As Object, e As PrintPageEventArgs)
        ' Çizilecek sayfanın seçimi

        Static currentPage As Integer = 0
        ' A page range chosen in the print dialog starts at its first page and ends after its last.
        Dim ayarlar As PrinterSettings = CType(sender, PrintDocument).PrinterSettings
        If ayarlar.PrintRange = PrintRange.SomePages AndAlso currentPage < ayarlar.FromPage - 1 Then currentPage = ayarlar.FromPage - 1

        Dim g As Graphics = e.Graphics

        ' Çizim kalitesi ayarları
        g.SmoothingMode = SmoothingMode.HighQuality
        g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias

        ' Sayfa pozisyonları
        Dim x As Integer = 50
        Dim panelGenislik As Integer = e.MarginBounds.Width
        Dim panelYukseklik As Integer = e.MarginBounds.Height
        ' Every page draws relative to the top-left of the margin bounds, so changing the margins
        ' shifts the whole layout.
        Dim marginX As Integer = e.MarginBounds.Left
        Dim marginY As Integer = e.MarginBounds.Top

        ' Sayfa numarası göster
        Dim pageFont As New Font("Times New Roman", 10, FontStyle.Regular)
        ' The page number is printed near the bottom-right corner of the margins, 50 px from the
        ' right edge and 20 px from the bottom.
        g.DrawString($"Sayfa {currentPage + 1}", pageFont, Brushes.Black, marginX + panelGenislik - 50, marginY + panelYukseklik - 20)

        ' Sayfa bölümünü seç
        Select Case currentPage
            Case 0
                ' Sayfa 1: Üst Bilgi + İçindekiler + Kısaltmalar
                DrawRaporSayfa1(g, marginX, marginY, panelGenislik)
                e.HasMorePages = True
                currentPage += 1

            Case 1
                ' Sayfa 2: Üst Bilgi + Vaziyet + Kazı/Dolgu
                DrawRaporSayfa2(g, marginX, marginY, panelGenislik)
                e.HasMorePages = True
                currentPage += 1

            Case 2
                ' Sayfa 3: Üst Bilgi + Arsa Özet + Blok Özet
                DrawRaporSayfa3(g, marginX, marginY, panelGenislik)
                e.HasMorePages = True
                currentPage += 1

            Case 3
                ' Sayfa 4: Üst Bilgi + Detaylı Bloklar + Müellif
                DrawRaporSayfa4(g, marginX, marginY, panelGenislik)
                e.HasMorePages = False
                ' Resetting after the last page lets the next preview or print start again at page
                ' 1.
                currentPage = 0

            Case Else
                ' Başlangıca dön
                e.HasMorePages = False
                currentPage = 0
        End Select
        ' For example, with pages 2–3 chosen, the first call jumps the counter from 0 to 1 and
        ' prints page 2; the next prints page 3 and raises the counter to 3, which reaches ToPage,
        ' so printing stops and the counter resets for the next job.
        If ayarlar.PrintRange = PrintRange.SomePages AndAlso currentPage >= ayarlar.ToPage Then
            e.HasMorePages = False
            currentPage = 0
        End If
    End Sub

    ''' <summary>
    ''' Printed page 1: header, contents list and section 1, using the same offsets as the panel
    ''' versions but drawn inline. The abbreviation list keeps its written order, and the
    ''' explanation block ends before the source line that the panel shows.
    ''' </summary>
    Private Sub DrawRaporSayfa1(g As Graphics, x As Integer, y As Integer, genislik As Integer)
        ' Sayfa 1: Üst Başlık + İçindekiler + Kısaltmalar ve Açıklamalar
        ' Üst bilgi
        DrawProfesyonelUstBilgiForPrint(g, x, y, genislik)
        ' The header receives y by value, so the page advances its own y past the header's 130 px.
        y += 130 ' Üst bilgi yüksekliği + boşluk

        ' İçindekiler
        Dim fontBaslik As New Font("Times New Roman", 16, FontStyle.Bold)
        Dim fontMadde As New Font("Times New Roman", 12, FontStyle.Regular)

        Dim baslik As String = "İÇİNDEKİLER"
        Dim baslikSize As SizeF = g.MeasureString(baslik, fontBaslik)
        g.DrawString(baslik, fontBaslik, Brushes.Black, x + (genislik - baslikSize.Width) / 2, y)
        y += CInt(baslikSize.Height) + 30

        ' İçindekiler maddeleri
        Dim maddeler As New List(Of String) From {
        "1. KISALTMALAR ve AÇIKLAMALAR",
        "2. VAZİYET PLANI",
        "3. KAZI/DOLGU MİKTARLARI",
        "4. ARSA ÖZET BİLGİLERİ",
        "5. BLOK ÖZET TABLOLARI",
        "6. DETAYLI BLOK HESAPLAMALARI"
    }

        For Each madde In maddeler
            g.DrawString(madde, fontMadde, Brushes.Black, x + 30, y)
            y += 28
        Next
        y += 40 ' İçindekiler sonrasındaki boşluk

        ' KISALTMALAR ve AÇIKLAMALAR
        Dim kisaltmaBaslik As String = "1. KISALTMALAR ve AÇIKLAMALAR"
        g.DrawString(kisaltmaBaslik, fontBaslik, Brushes.Black, x, y)
        y += 40

        Dim fontAltBaslik As New Font("Times New Roman", 14, FontStyle.Bold)

        g.DrawString("KISALTMALAR", fontAltBaslik, Brushes.DarkBlue, x, y)
        y += 30

        Dim kisaltmalar As New List(Of (String, String)) From {
        ("TAK", "Temel Alt Kotu"),
        ("BTA", "Blok Taban Alanı"),
        ("TZK", "Tabii Zemin Kotu"),
        ("TK", "Tesviye Kotu"),
        ("DXF", "Drawing Exchange Format"),
        ("m²", "Metrekare"),
        ("m³", "Metreküp")
    }

        For Each kisaltma In kisaltmalar
            g.DrawString($"• {kisaltma.Item1}: {kisaltma.Item2}", fontMadde, Brushes.Black, x + 20, y)
            y += 24
        Next

        y += 20

        g.DrawString("AÇIKLAMALAR", fontAltBaslik, Brushes.DarkBlue, x, y)
        y += 30

        Dim aciklamalar As New List(Of String) From {
        "Bu kazı/dolgu hesabı, üçgenleme (triangulation) yöntemi kullanılarak hesaplanmıştır.",
        "Hesaplamalarda arazinin topoğrafik yapısı ve blokların temel seviyeleri dikkate alınmıştır.",
        "",
        "HESAP YÖNTEMİ:",
        "• Parsel ve blok alanları Gauss alan formülü ile hesaplanmıştır.",
        "• Kazı ve dolgu hacimleri prizmatoid formülü ile bulunmuştur.",
        "• Nokta bazlı kot farkları üzerinden hacim hesabı yapılmıştır.",
        "",
        "STANDARTLAR ve UYGUNLUK:",
        "• Bu hesap yöntemi TS 11043 ve TS 13041 standartlarına uygundur.",
        "• Yöntem, inşaat mühendisliği uygulamalarında yaygın olarak kullanılmaktadır.",
        "• Benzer hesaplamalar AutoCAD Civil 3D, NetCAD gibi yazılımlarda da kullanılmaktadır."
    }

        For Each aciklama In aciklamalar
            If String.IsNullOrEmpty(aciklama) Then
                y += 12
            Else
                g.DrawString(aciklama, fontMadde, Brushes.Black, x + 20, y)
                y += 20
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds the owner and location sentence shown under the header. Without an owner, it returns
    ''' an empty string when all location fields are empty, and otherwise a fixed pattern that lists
    ''' every field, empty ones included. With an owner, it appends only the non-empty fields and
    ''' trims a trailing comma.
    ''' </summary>
    Private Function GenerateMalSahibiText() As String
        ' MuellfBilgileri ve ProjeBilgileri formlarından bilgileri al
        Dim malSahibi As String = If(MuellfBilgileri.txtMalsahibi.Text, "")
        Dim il As String = If(ProjeBilgileri.cmbIl.SelectedItem IsNot Nothing, ProjeBilgileri.cmbIl.SelectedItem.ToString, "")
        Dim ilce As String = If(ProjeBilgileri.cmbIlce.SelectedItem IsNot Nothing, ProjeBilgileri.cmbIlce.SelectedItem.ToString, "")
        Dim mahalle As String = ProjeBilgileri.txtMahalle.Text
        Dim pafta As String = ProjeBilgileri.txtPaftaNo.Text
        Dim ada As String = ProjeBilgileri.txtAdaNo.Text
        Dim parsel As String = ProjeBilgileri.txtParselNo.Text

        If String.IsNullOrEmpty(malSahibi) Then
            ' Malsahibi boşsa, yalnızca proje bilgilerini kullan
            If String.IsNullOrEmpty(il) AndAlso String.IsNullOrEmpty(ilce) AndAlso
                   String.IsNullOrEmpty(mahalle) AndAlso String.IsNullOrEmpty(pafta) AndAlso
                   String.IsNullOrEmpty(ada) AndAlso String.IsNullOrEmpty(parsel) Then
                Return ""
            Else
                ' Normal formatta proje bilgilerini göster
                Return $"İli: {il}, İlçesi: {ilce}, Mahallesi/Köyü: {mahalle}, Pafta: {pafta}, Ada: {ada}, Parsel: {parsel}"
            End If
        Else
            ' Malik bilgisi varsa genele yayan text yap
            Dim genelYayan As String = $"{malSahibi} mülkiyetindeki "

            If Not String.IsNullOrEmpty(il) Then genelYayan += $"{il} İli, "
            If Not String.IsNullOrEmpty(ilce) Then genelYayan += $"{ilce} ilçesi, "
            If Not String.IsNullOrEmpty(mahalle) Then genelYayan += $"{mahalle} mahallesi/köyü, "
            If Not String.IsNullOrEmpty(pafta) Then genelYayan += $"{pafta} pafta, "
            If Not String.IsNullOrEmpty(ada) Then genelYayan += $"{ada} ada, "
            ' For example, owner A, province X and parcel 5 give "A mülkiyetindeki X İli, 5
            ' parsele ait". Without a parcel the text ends in ", ", which Trim and the comma check
            ' reduce to "A mülkiyetindeki X İli".
            If Not String.IsNullOrEmpty(parsel) Then genelYayan += $"{parsel} parsele ait"

            ' Sonu düzelt
            genelYayan = genelYayan.Trim()
            If genelYayan.EndsWith(",") Then genelYayan = genelYayan.Substring(0, genelYayan.Length - 1)

            Return genelYayan
        End If
    End Function

    ''' <summary>
    ''' Printed page 2: header, the section 2 title, and a 350 px site plan frame with the plan
    ''' drawn 5 px inside, followed by the section 3 title and the quantity table.
    ''' </summary>
    Private Sub DrawRaporSayfa2(g As Graphics, x As Integer, y As Integer, genislik As Integer)
        ' Sayfa 2: Üst Başlık + Vaziyet Planı + Kazı/Dolgu
        ' Üst bilgi
        DrawProfesyonelUstBilgiForPrint(g, x, y, genislik)
        y += 130

        ' 2. VAZİYET PLANI
        Dim fontBaslik As New Font("Times New Roman", 16, FontStyle.Bold)
        g.DrawString("2. VAZİYET PLANI", fontBaslik, Brushes.Black, x, y)
        y += 40

        ' Vaziyet planı çizimi - güvenli pozisyonla
        Dim cizimAlanYuksekligi As Integer = 350
        g.DrawRectangle(New Pen(Color.Black, 1), x, y, genislik, cizimAlanYuksekligi)

        ' This is the same plan renderer as the panel; the geometry fit scales to the smaller 340
        ' px height.
        DrawGelismisCizim(g, x + 5, y + 5, genislik - 10, cizimAlanYuksekligi - 10)
        y += cizimAlanYuksekligi + 40

        ' 3. KAZI/DOLGU MİKTARLARI
        g.DrawString("3. KAZI/DOLGU MİKTARLARI", fontBaslik, Brushes.Black, x, y)
        y += 40

        DrawKaziDolguTablosu(g, x, y, genislik)
    End Sub

    ''' <summary>
    ''' Printed page 3: the section 4 title and a centred parcel table, then section 5 with block
    ''' tables two per row. y advances by the parcel table's estimated height even with no parcel
    ''' points, so 0 points still reserve (0 + 2) × 25 + 80 = 130 px.
    ''' </summary>
    Private Sub DrawRaporSayfa3(g As Graphics, x As Integer, y As Integer, genislik As Integer)
        ' Sayfa 3: Üst Başlık + Arsa Özet + Blok Özet
        ' Üst bilgi
        DrawProfesyonelUstBilgiForPrint(g, x, y, genislik)
        y += 130

        ' 4. ARSA ÖZET BİLGİLERİ
        Dim fontBaslik As New Font("Times New Roman", 16, FontStyle.Bold)
        g.DrawString("4. ARSA ÖZET BİLGİLERİ", fontBaslik, Brushes.Black, x, y)
        y += 40

        ' Arsa tablosu
        Dim arsaNoktalari As List(Of NoktaBilgisi) = noktaBilgileri.Where(Function(n) n.NoktaTipi = "Arsa").ToList()
        If arsaNoktalari.Count > 0 Then
            Dim arsaGenislik As Integer = genislik \ 2
            Dim arsaX As Integer = x + (genislik - arsaGenislik) \ 2
            DrawTekBlokTablosu(g, arsaX, y, arsaGenislik, "ARSA", arsaNoktalari)
        End If
        y += (Math.Min(arsaNoktalari.Count, 10) + 2) * 25 + 80

        ' 5. BLOK ÖZET TABLOLARI
        g.DrawString("5. BLOK ÖZET TABLOLARI", fontBaslik, Brushes.Black, x, y)
        y += 40

        Dim binaNoktalari As List(Of NoktaBilgisi) = noktaBilgileri.Where(Function(n) n.NoktaTipi = "Bina").ToList()
        Dim bloklar = binaNoktalari.GroupBy(Function(n) n.BlokAdi).ToList()

        If bloklar.Count > 0 Then
            For i As Integer = 0 To bloklar.Count - 1 Step 2
                Dim sol_x As Integer = x
                Dim tabloGenislik As Integer = (genislik - 30) \ 2
                DrawTekBlokTablosu(g, sol_x, y, tabloGenislik, bloklar(i).Key, bloklar(i).ToList())

                ' En büyük tabloya göre y'yi artır
                Dim maxNokta As Integer = bloklar(i).Count
                If i + 1 < bloklar.Count Then
                    Dim sag_x As Integer = sol_x + (tabloGenislik + 20)
                    DrawTekBlokTablosu(g, sag_x, y, tabloGenislik, bloklar(i + 1).Key, bloklar(i + 1).ToList())
                    maxNokta = Math.Max(maxNokta, bloklar(i + 1).Count)
                End If

                ' Rows here use a 60 px gap instead of the panel's 40; for example, a pair of 5
                ' and 8 points advances (8 + 2) × 25 + 60 = 310 px.
                y += (Math.Min(maxNokta, 10) + 2) * 25 + 60
            Next
        End If
    End Sub

    ''' <summary>
    ''' Printed page 4: a detail table for each block with at least three corners, each preceded by
    ''' its title, then the signature area.
    ''' </summary>
    Private Sub DrawRaporSayfa4(g As Graphics, x As Integer, y As Integer, genislik As Integer)
        ' Sayfa 4: Üst Başlık + Detaylı Bloklar + Müellif Bilgileri
        DrawProfesyonelUstBilgiForPrint(g, x, y, genislik)
        y += 130

        ' 6. DETAYLI BLOK HESAPLAMALARI
        Dim fontBaslik As New Font("Times New Roman", 16, FontStyle.Bold)
        g.DrawString("6. DETAYLI BLOK HESAPLAMALARI", fontBaslik, Brushes.Black, x, y)
        y += 40

        Dim binaNoktalari As List(Of NoktaBilgisi) = noktaBilgileri.Where(Function(n) n.NoktaTipi = "Bina").ToList()
        Dim blokGruplari = binaNoktalari.GroupBy(Function(n) n.BlokAdi).ToList()

        For Each blokGrup In blokGruplari
            Dim blokAdi As String = blokGrup.Key

            If binaBloklari.ContainsKey(blokAdi) AndAlso binaBloklari(blokAdi).Count > 2 Then
                Dim blokAlani As Double = CalculatePolygonArea(binaBloklari(blokAdi)) * (olcek * olcek)

                Dim temelAlt As Double = 0.0
                If blokTemelAltKotlari.ContainsKey(blokAdi) Then
                    temelAlt = blokTemelAltKotlari(blokAdi)
                End If

                Dim blokBaslik As String = $"{blokAdi} - Alan: {blokAlani:F2} m² - TAK: {temelAlt:F2} m"
                Dim fontBlokBaslik As New Font("Times New Roman", 12, FontStyle.Bold)
                g.DrawString(blokBaslik, fontBlokBaslik, Brushes.DarkBlue, x, y)
                y += 25

                DrawDetayliBlokTablosu(g, x, y, genislik, blokGrup)
                ' DrawDetayliBlokTablosu does not return its height, so it is rebuilt here: a
                ' header plus one 22 px row per point, two extra rows and 40 px as a gap. For
                ' example, 5 points advance (5 + 3) × 22 + 40 = 216 px.
                y += (blokGrup.Count + 3) * 22 + 40
            End If
        Next

        ' MÜELLİF BİLGİLERİ
        DrawMuellifBilgileri(g, x, y, genislik)
    End Sub

    Private Sub DrawMuellifBilgileri(g As Graphics, x As Integer, y As Integer, genislik As Integer)
        ' Müellif Bilgi Tablosu - İmza ve Ad için alan - 3 SÜTUN HALİNDE
        y += 50 ' Önceki bölümden ayır

        Dim fontMetin As New Font("Times New Roman", 10, FontStyle.Regular)
        Dim fontUnvan As New Font("Times New Roman", 9, FontStyle.Italic)

        ' MuellfBilgileri formundan müellif bilgilerini al
        Dim mimarAdSoyad As String = If(MuellfBilgileri.TxtMimar.Text, "")
        Dim inşaatMuhendisAdSoyad As String = If(MuellfBilgileri.txtINSMUH.Text, "")
        Dim haritaMuhendisAdSoyad As String = If(MuellfBilgileri.txtHARITAMUH.Text, "")

        ' Müellif bilgileri yoksa çizme
        If String.IsNullOrEmpty(mimarAdSoyad) AndAlso String.IsNullOrEmpty(inşaatMuhendisAdSoyad) AndAlso String.IsNullOrEmpty(haritaMuhendisAdSoyad) Then Exit Sub

        ' 3 eşit sütun için genişlikler
        Dim sutunGenislik As Integer = genislik \ 3
        Dim imzaYukseklik As Integer = 20
        Dim imzaGenislik As Integer = 120
        Dim bosluk As Integer = 15
        Dim imzaY As Integer = y

        ' İLK SÜTUN - MİMAR (SOL)
        Dim imzaX_mimar As Integer = x + (sutunGenislik - imzaGenislik) \ 2
        ' İmza çizgisi
        g.DrawLine(Pens.Black, imzaX_mimar, imzaY, imzaX_mimar + imzaGenislik, imzaY)

        ' İKİNCİ SÜTUN - İNŞAAT MÜHENDİSİ (ORTA)
        Dim imzaX_insaat As Integer = x + sutunGenislik + (sutunGenislik - imzaGenislik) \ 2
        ' İmza çizgisi
        g.DrawLine(Pens.Black, imzaX_insaat, imzaY, imzaX_insaat + imzaGenislik, imzaY)

        ' ÜÇÜNCÜ SÜTUN - HARİTA MÜHENDİSİ (SAĞ)
        Dim imzaX_harita As Integer = x + 2 * sutunGenislik + (sutunGenislik - imzaGenislik) \ 2
        ' İmza çizgisi
        g.DrawLine(Pens.Black, imzaX_harita, imzaY, imzaX_harita + imzaGenislik, imzaY)

        ' İkinci imza çizgisi satırı
        imzaY += bosluk
        g.DrawLine(Pens.Black, imzaX_mimar, imzaY, imzaX_mimar + imzaGenislik, imzaY)
        g.DrawLine(Pens.Black, imzaX_insaat, imzaY, imzaX_insaat + imzaGenislik, imzaY)
        g.DrawLine(Pens.Black, imzaX_harita, imzaY, imzaX_harita + imzaGenislik, imzaY)

        ' Üçüncü imza çizgisi satırı
        imzaY += bosluk
        g.DrawLine(Pens.Black, imzaX_mimar, imzaY, imzaX_mimar + imzaGenislik, imzaY)
        g.DrawLine(Pens.Black, imzaX_insaat, imzaY, imzaX_insaat + imzaGenislik, imzaY)
        g.DrawLine(Pens.Black, imzaX_harita, imzaY, imzaX_harita + imzaGenislik, imzaY)

        ' Ad Soyad için alan
        Dim adSoyadY As Integer = imzaY + 20

        ' İLK SÜTUN - MİMAR AD SOYAD ALANI (SOL)
        If Not String.IsNullOrEmpty(mimarAdSoyad) Then
            Dim adSize As SizeF = g.MeasureString(mimarAdSoyad, fontMetin)
            ' Each name is centred in its column by its measured width.
            Dim adX As Integer = x + (sutunGenislik - adSize.Width) \ 2
            g.DrawString(mimarAdSoyad, fontMetin, Brushes.Black, adX, adSoyadY)
        End If

        ' İKİNCİ SÜTUN - İNŞAAT MÜHENDİSİ AD SOYAD ALANI (ORTA)
        If Not String.IsNullOrEmpty(inşaatMuhendisAdSoyad) Then
            Dim adSize As SizeF = g.MeasureString(inşaatMuhendisAdSoyad, fontMetin)
            Dim adX As Integer = x + sutunGenislik + (sutunGenislik - adSize.Width) \ 2
            g.DrawString(inşaatMuhendisAdSoyad, fontMetin, Brushes.Black, adX, adSoyadY)
        End If

        ' ÜÇÜNCÜ SÜTUN - HARİTA MÜHENDİSİ AD SOYAD ALANI (SAĞ)
        If Not String.IsNullOrEmpty(haritaMuhendisAdSoyad) Then
            Dim adSize As SizeF = g.MeasureString(haritaMuhendisAdSoyad, fontMetin)
            Dim adX As Integer = x + 2 * sutunGenislik + (sutunGenislik - adSize.Width) \ 2
            g.DrawString(haritaMuhendisAdSoyad, fontMetin, Brushes.Black, adX, adSoyadY)
        End If

        ' Ünvan belirtme
        Dim unvanY As Integer = adSoyadY + 25
        ' Mimar ünvanı
        Dim unvanMimarSize As SizeF = g.MeasureString("Mimar", fontUnvan)
        Dim unvanMimarX As Integer = x + (sutunGenislik - unvanMimarSize.Width) \ 2
        g.DrawString("Mimar", fontUnvan, Brushes.Black, unvanMimarX, unvanY)

        ' İnşaat Mühendisi ünvanı
        Dim unvanInsaatSize As SizeF = g.MeasureString("İnşaat Müh.", fontUnvan)
        Dim unvanInsaatX As Integer = x + sutunGenislik + (sutunGenislik - unvanInsaatSize.Width) \ 2
        g.DrawString("İnşaat Müh.", fontUnvan, Brushes.Black, unvanInsaatX, unvanY)

        ' Harita Mühendisi ünvanı
        Dim unvanHaritaSize As SizeF = g.MeasureString("Harita Müh.", fontUnvan)
        Dim unvanHaritaX As Integer = x + 2 * sutunGenislik + (sutunGenislik - unvanHaritaSize.Width) \ 2
        g.DrawString("Harita Müh.", fontUnvan, Brushes.Black, unvanHaritaX, unvanY)
    End Sub

    Protected Overrides Sub OnFormClosing(e As System.Windows.Forms.FormClosingEventArgs)
        ' Form kapanırken hiçbir özel temizlik yapmaya gerek yok
        MyBase.OnFormClosing(e)
    End Sub

    ''' <summary>
    ''' Fits all geometry into the given rectangle and draws it in layers: DXF lines, polylines and
    ''' circles in black, translucent parcel and block fills, block labels, edge-length labels, then
    ''' numbered vertex dots on top. One world-to-screen mapping is shared by all layers, so
    ''' everything lines up.
    ''' </summary>
    Private Sub DrawArsaVeBloklar(g As Graphics, x As Integer, y As Integer, genislik As Integer, yukseklik As Integer)
        ' Arsa ve blokları panel üzerine çiz - KESİN KOORDİNATLARLA

        ' 1. TÜM NOKTALARI TOPLA VE WORLD KOORDİNAT SINIRLARINI BELİRLE
        Dim tumNoktalar As New List(Of PointF)

        ' Arsa noktalarını ekle
        If arsaNoktalari IsNot Nothing AndAlso arsaNoktalari.Count > 0 Then
            tumNoktalar.AddRange(arsaNoktalari)
        End If

        ' Bina noktalarını ekle
        If binaBloklari IsNot Nothing Then
            For Each blok In binaBloklari.Values
                If blok IsNot Nothing AndAlso blok.Count > 0 Then
                    tumNoktalar.AddRange(blok)
                End If
            Next
        End If

        ' DXF çizgilerini ekle
        If dxfData IsNot Nothing Then
            ' The bounds include both ends of each DXF line and every polyline vertex, but only
            ' circle centres, so a circle's edge can reach past the fitted area.
            For Each line In dxfData.Lines
                tumNoktalar.Add(New PointF(line.StartX, line.StartY))
                tumNoktalar.Add(New PointF(line.EndX, line.EndY))
            Next

            ' DXF dairelerini ekle
            For Each circle In dxfData.Circles
                tumNoktalar.Add(New PointF(circle.CenterX, circle.CenterY))
            Next

            ' DXF polyline'larını ekle
            For Each polyline In dxfData.Polylines
                For Each point In polyline.Points
                    tumNoktalar.Add(point)
                Next
            Next
        End If

        ' With no points to fit, nothing is drawn.
        If tumNoktalar.Count = 0 Then Exit Sub

        ' 2. WORLD KOORDİNAT SINIRLARI
        Dim minX As Single = tumNoktalar.Min(Function(p) p.X)
        Dim maxX As Single = tumNoktalar.Max(Function(p) p.X)
        Dim minY As Single = tumNoktalar.Min(Function(p) p.Y)
        Dim maxY As Single = tumNoktalar.Max(Function(p) p.Y)

        Dim dxfGenislik As Single = maxX - minX
        Dim dxfYukseklik As Single = maxY - minY


        ' 3. KESİN ÖLÇEK FAKTÖRLERİ
        Dim marjin As Integer = 20 ' Panel marjin
        Dim panelGenislik As Integer = genislik - (2 * marjin)
        Dim panelYukseklik As Integer = yukseklik - (2 * marjin)

        ' A uniform scale from the tighter axis, shrunk by 5%: a 1010 × 550 area and a 200 × 100
        ' world extent give min(5.05, 5.5) × 0.95 ≈ 4.80 pixels per unit.
        Dim scaleXValue As Single = panelGenislik / dxfGenislik
        Dim scaleYValue As Single = panelYukseklik / dxfYukseklik
        Dim toplamOlcek As Double = Math.Min(scaleXValue, scaleYValue) * 0.95 ' Panele sığdırmak için

        ' Merkez koordinatları
        Dim panelMerkezX As Double = x + genislik / 2
        Dim panelMerkezY As Double = y + yukseklik / 2


        ' 4. KESİN KOORDİNAT DÖNÜŞÜMÜ
        Dim worldToScreen As Func(Of PointF, PointF) = Function(worldPoint As PointF) As PointF
                                                           ' World koordinatlarını panel üzerine çevir
                                                           Dim screenX As Double = panelMerkezX + (worldPoint.X - (minX + maxX) / 2) * toplamOlcek
                                                           ' The world centre maps to the area centre; Y is
                                                           ' subtracted because screen Y grows downward while
                                                           ' world Y grows upward.
                                                           Dim screenY As Double = panelMerkezY - (worldPoint.Y - (minY + maxY) / 2) * toplamOlcek
                                                           Return New PointF(screenX, screenY)
                                                       End Function

        ' 5. DXF ŞEKİLLERİNİ ÇİZ
        If dxfData IsNot Nothing Then
            ' Çizgileri çiz
            For Each line In dxfData.Lines
                Dim p1 = worldToScreen(New PointF(line.StartX, line.StartY))
                Dim p2 = worldToScreen(New PointF(line.EndX, line.EndY))
                g.DrawLine(Pens.Black, p1, p2)
            Next

            ' Polyline'ları çiz
            For Each polyline In dxfData.Polylines
                If polyline.Points.Count > 1 Then
                    For i As Integer = 0 To polyline.Points.Count - 2
                        Dim p1 = worldToScreen(polyline.Points(i))
                        Dim p2 = worldToScreen(polyline.Points(i + 1))
                        g.DrawLine(Pens.Black, p1, p2)
                    Next
                End If
            Next

            ' Daireleri çiz
            For Each circle In dxfData.Circles
                Dim center = worldToScreen(New PointF(circle.CenterX, circle.CenterY))
                ' The radius uses the same scale factor, so circles stay round whatever the aspect
                ' ratio of the area.
                Dim radius As Single = CSng(circle.Radius * toplamOlcek)
                g.DrawEllipse(Pens.Black, center.X - radius, center.Y - radius, radius * 2, radius * 2)
            Next
        End If

        ' Arsa çiz
        If arsaNoktalari IsNot Nothing AndAlso arsaNoktalari.Count > 1 Then
            ' Fill colours use alpha 30, so the DXF lines beneath stay visible.
            DrawPolygonForReport(g, arsaNoktalari, worldToScreen, New Pen(Color.Blue, 2), New SolidBrush(Color.FromArgb(30, Color.LightBlue)))
        End If

        ' Blokları çiz
        If binaBloklari IsNot Nothing Then
            For Each blok In binaBloklari
                If blok.Value IsNot Nothing AndAlso blok.Value.Count > 1 Then
                    DrawPolygonForReport(g, blok.Value, worldToScreen, New Pen(Color.Green, 2), New SolidBrush(Color.FromArgb(30, Color.LightGreen)))
                End If
            Next
        End If

        ' Her blok için metin, alan ve temel alt kot bilgisini çiz
        If binaBloklari IsNot Nothing Then
            For Each blok In binaBloklari
                ' Labels need at least three corners, matching the check inside
                ' DrawBlokAdiForReport.
                If blok.Value IsNot Nothing AndAlso blok.Value.Count > 2 Then
                    DrawBlokAdiForReport(g, blok.Key, blok.Value, worldToScreen)
                End If
            Next
        End If

        ' Ana ARSA için de göster
        If arsaNoktalari IsNot Nothing AndAlso arsaNoktalari.Count > 2 Then
            Try
                ' DrawBlokAdiForReport returns early for the name ARSA, so this call draws nothing
                ' for the parcel.
                DrawBlokAdiForReport(g, "ARSA", arsaNoktalari, worldToScreen)
            Catch ex As Exception
                ' Hata olursa çizimi atla
            End Try
        End If

        ' Ölçü çizgileri ve kenar uzunluk etiketleri çiz
        If arsaNoktalari IsNot Nothing AndAlso arsaNoktalari.Count >= 2 Then
            ' The dimension pass also redraws each edge as a 1 px line over the 2 px polygon
            ' outline.
            DrawOlcuCizgileriForReport(g, arsaNoktalari, worldToScreen, "Arsa", Color.Blue)
        End If

        ' Bina bloklarının ölçü çizgileri ve kenar uzunluk etiketleri çiz
        If binaBloklari IsNot Nothing Then
            For Each blok In binaBloklari
                If blok.Value IsNot Nothing AndAlso blok.Value.Count >= 2 Then
                    DrawOlcuCizgileriForReport(g, blok.Value, worldToScreen, blok.Key, Color.Green)
                End If
            Next
        End If

        ' Arsa noktalarını çiz
        If arsaNoktalari IsNot Nothing AndAlso arsaNoktalari.Count > 0 Then
            ' Vertex numbers are 1-based positions in each list, and block numbering restarts at 1
            ' for every block.
            For i As Integer = 0 To arsaNoktalari.Count - 1
                Dim nokta As PointF = arsaNoktalari(i)
                Dim screenPoint = worldToScreen(nokta)
                g.FillEllipse(Brushes.Blue, screenPoint.X - 4, screenPoint.Y - 4, 8, 8)
                g.DrawString((i + 1).ToString, New Font("Arial", 8, FontStyle.Bold), Brushes.DarkBlue, screenPoint.X + 6, screenPoint.Y - 6)
            Next
        End If

        ' Blok noktalarını çiz
        If binaBloklari IsNot Nothing Then
            For Each blok In binaBloklari
                For i As Integer = 0 To blok.Value.Count - 1
                    Dim nokta As PointF = blok.Value(i)
                    Dim screenPoint = worldToScreen(nokta)
                    g.FillEllipse(Brushes.Green, screenPoint.X - 4, screenPoint.Y - 4, 8, 8)
                    g.DrawString((i + 1).ToString, New Font("Arial", 8, FontStyle.Bold), Brushes.DarkGreen, screenPoint.X + 6, screenPoint.Y - 6)
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Maps points to screen, fills only when there are at least three, draws the open chain
    ''' between consecutive points, and adds the closing edge only for three or more; two points
    ''' give a single line.
    ''' </summary>
    Private Sub DrawPolygonForReport(g As Graphics, points As List(Of PointF), worldToScreen As Func(Of PointF, PointF), pen As Pen, brush As Brush)
        ' Dönüşüm yapılmış koordinatlara göre poligonu çiz

        If points.Count < 2 Then Return

        Dim screenPoints As PointF() = points.Select(Function(p) worldToScreen(p)).ToArray()

        ' İçini doldur
        If points.Count > 2 Then
            g.FillPolygon(brush, screenPoints)
        End If

        For i As Integer = 0 To screenPoints.Length - 2
            g.DrawLine(pen, screenPoints(i), screenPoints(i + 1))
        Next

        ' Kapat
        If points.Count > 2 Then
            g.DrawLine(pen, screenPoints(screenPoints.Length - 1), screenPoints(0))
        End If
    End Sub

    ''' <summary>
    ''' Draws a white, bordered label centred on the block: its name, an optional TAK line, then the
    ''' BTA area. The anchor is the stored world position from blokTextWorldPositions when one
    ''' exists, otherwise the plain average of the corners, which for irregular shapes can differ
    ''' from the area centroid.
    ''' </summary>
    Private Sub DrawBlokAdiForReport(g As Graphics, blokAdi As String, noktalar As List(Of PointF), worldToScreen As Func(Of PointF, PointF))
        ' Her blok için merkez noktasına metin yaz

        If noktalar.Count < 3 Then Return

        ' ARSA için metin çizilmez
        If blokAdi = "ARSA" Then Return

        ' Daha önce kaydedilmiş merkez noktasını kullan
        Dim merkez As PointF
        If blokTextWorldPositions.ContainsKey(blokAdi) Then
            merkez = blokTextWorldPositions(blokAdi)
        Else
            ' Fallback: Blok noktalarının ortalamasını al
            Dim merkezX As Double = noktalar.Average(Function(p) p.X)
            Dim merkezY As Double = noktalar.Average(Function(p) p.Y)
            merkez = New PointF(merkezX, merkezY)
        End If


        ' Screen koordinatlarına çevir
        Dim screenMerkez = worldToScreen(merkez)

        ' Font ayarları
        Dim fontBaslik As New Font("Arial", 8, FontStyle.Bold)
        Dim fontAlan As New Font("Arial", 7, FontStyle.Regular)

        ' Blok alanını gerçek fiziksel değere çevir
        Dim blokAlani As Double = CalculatePolygonArea(noktalar) * (olcek * olcek)

        ' TAK bilgisini dict'ten al
        Dim temelAltKotu As Double = 0.0
        Dim hasTAK As Boolean = False
        If blokTemelAltKotlari.ContainsKey(blokAdi) Then
            temelAltKotu = blokTemelAltKotlari(blokAdi)
            hasTAK = True
        End If

        ' Metin içeriği
        Dim blokAdiText As String = blokAdi
        Dim alanText As String = $"BTA:{blokAlani:F0} m²"

        ' TAK bilgisini ekle (eğer varsa)
        Dim lines As New List(Of String) From {blokAdiText, alanText}
        If hasTAK Then
            Dim takText As String = $"TAK:{temelAltKotu:F2}"
            ' Inserting at index 1 places TAK between the name and the area line.
            lines.Insert(1, takText) ' TAK'ı BTA'dan önce ekle
        End If

        ' Metin boyutunu hesapla (her satır için maksimum genişlik)
        Dim maxWidth As Single = 0
        Dim maxHeight As Single = 0

        For Each line In lines
            Dim lineSize As SizeF
            ' Lines are told apart by content: the name line uses the bold font and every other
            ' line the smaller one, so these sizes match the drawing loop below.
            If line = blokAdiText Then
                lineSize = g.MeasureString(line, fontBaslik)
            Else
                lineSize = g.MeasureString(line, fontAlan)
            End If
            maxWidth = Math.Max(maxWidth, lineSize.Width)
            maxHeight += lineSize.Height ' Toplam satır yüksekliği
        Next

        ' Arka plan boyutları
        maxHeight += 6
        ' Padding adds 8 px to the width and 6 px to the height before the box is centred on the
        ' anchor.
        maxWidth += 8

        ' Arka plan dikdörtgeni - tam ortala
        Dim bgRect As New RectangleF(screenMerkez.X - maxWidth / 2, screenMerkez.Y - maxHeight / 2, maxWidth, maxHeight)

        ' Arka plan - beyaz
        g.FillRectangle(Brushes.White, bgRect)

        ' Kenarlık
        Using borderPen As New Pen(Color.Black, 1)
            g.DrawRectangle(borderPen, bgRect.X, bgRect.Y, bgRect.Width, bgRect.Height)
        End Using

        ' Metinleri yaz - her satır ortalanmış
        Dim textY As Single = bgRect.Y + 2

        For Each line In lines
            Dim lineSize As SizeF
            Dim brush As Brush

            If line = blokAdiText Then
                lineSize = g.MeasureString(line, fontBaslik)
                brush = Brushes.DarkGreen ' Blok adı daha koyu
            ElseIf line.StartsWith("TAK:") Then
                lineSize = g.MeasureString(line, fontAlan)
                brush = Brushes.DarkBlue ' TAK değeri mavi
            Else
                lineSize = g.MeasureString(line, fontAlan)
                brush = Brushes.DarkRed ' Alan değeri
            End If

            g.DrawString(line, If(line = blokAdiText, fontBaslik, fontAlan), brush,
                         bgRect.X + (bgRect.Width - lineSize.Width) / 2, textY)
            ' Each line advances its measured height plus 1 px; with the 2 px top offset, up to
            ' three lines fit within the 6 px height allowance.
            textY += lineSize.Height + 1
        Next
    End Sub

    ' Ölçü çizgileri ve kenar uzunluk etiketleri çiz
    Private Sub DrawOlcuCizgileriForReport(g As Graphics, noktalar As List(Of PointF), worldToScreen As Func(Of PointF, PointF), tip As String, renk As Color)
        ' Her kenar için ölçü çizgisi ve metin çiz
        For i As Integer = 0 To noktalar.Count - 1
            ' Each edge runs from point i to the next, wrapping with Mod so the last edge closes
            ' back to the first; with two points the same segment is labelled twice, once in each
            ' direction.
            Dim p1 As PointF = noktalar(i)
            Dim p2 As PointF = noktalar((i + 1) Mod noktalar.Count)

            ' Screen koordinatlarına çevir
            Dim screen1 = worldToScreen(p1)
            Dim screen2 = worldToScreen(p2)

            ' Kenar uzunluğu hesapla
            Dim uzunlukWorld = Math.Sqrt(Math.Pow(p2.X - p1.X, 2) + Math.Pow(p2.Y - p1.Y, 2))
            ' Length is Euclidean in drawing units times olcek; for example, a 3–4 step is 5
            ' units, which is 250 m at scale 50.
            Dim uzunlukMetre = uzunlukWorld * olcek

            ' Kenar çizgisini çiz
            Dim linePen As New Pen(renk, 1)
            g.DrawLine(linePen, screen1, screen2)

            ' Orta noktayı bul
            Dim ortaPoint As New PointF((screen1.X + screen2.X) / 2, (screen1.Y + screen2.Y) / 2)

            ' Ölçü metnini hazırla
            Dim olcuMetni As String = $"{uzunlukMetre:F2} m"

            ' Font ayarla
            Dim font As New Font("Arial", 7, FontStyle.Bold)
            Dim textSize As SizeF = g.MeasureString(olcuMetni, font)

            ' Ölçü metnini kenarın orta noktasına çiz
            g.FillRectangle(Brushes.White, ortaPoint.X - textSize.Width / 2 - 2, ortaPoint.Y - textSize.Height / 2 - 2, textSize.Width + 4, textSize.Height + 4)
            g.DrawRectangle(Pens.Black, ortaPoint.X - textSize.Width / 2 - 2, ortaPoint.Y - textSize.Height / 2 - 2, textSize.Width + 4, textSize.Height + 4)
            Using firca As New SolidBrush(renk)
                g.DrawString(olcuMetni, font, firca, ortaPoint.X - textSize.Width / 2, ortaPoint.Y - textSize.Height / 2)
            End Using
            ' The pen and font are created for each edge and disposed at the end of each
            ' iteration.
            linePen.Dispose()
            font.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Print version of the header, with smaller fonts and logos but the same band geometry as the
    ''' panel header. y is passed by value, so callers add 130 themselves. Any exception falls back
    ''' to drawing only the report title at y.
    ''' </summary>
    Private Sub DrawProfesyonelUstBilgiForPrint(g As Graphics, x As Integer, y As Integer, genislik As Integer)
        ' Yazdırma için Profesyonel Üst Bilgi Çizimi - SİTE ADRESİ EKLENDİ
        Try
            ' Debug.WriteLine calls are compiled only into debug builds.
            Debug.WriteLine($"PDF Üst Bilgi - Başlangıç Y: {y}")

            ' Üst bilgi alanı için arka plan
            g.FillRectangle(New SolidBrush(Color.FromArgb(250, 250, 250)), x, y - 10, genislik, 120)
            g.DrawLine(New Pen(Color.Blue, 1.5), x, y + 110, x + genislik, y + 110)

            ' Sol üst: Logo ve yazılım bilgileri
            Dim sol_x As Integer = x + 10

            ' Yazılım logosu
            If softwareLogo IsNot Nothing Then
                Try
                    g.DrawImage(softwareLogo, sol_x, y, 50, 50)
                    sol_x += 55
                Catch ex As Exception
                    ' Logo çizme hatası olursa atla
                    sol_x += 55
                End Try
            Else
                ' Text is shifted 55 px whether or not a logo exists or draws, so the left column
                ' keeps the same position.
                sol_x += 55
            End If

            ' Yazılım bilgileri
            Dim fontBaslik As New Font("Times New Roman", 12, FontStyle.Bold)
            Dim fontAlt As New Font("Times New Roman", 9, FontStyle.Regular)

            g.DrawString("HAFRİYAT HESAP", fontBaslik, Brushes.DarkBlue, sol_x, y)
            g.DrawString($"v{My.Application.Info.Version}", fontAlt, Brushes.Black, sol_x, y + 20)
            g.DrawString("www.ornek-firma.example", fontAlt, Brushes.DarkGreen, sol_x, y + 35)

            ' Orta: Rapor başlığı (merkez hizalı)
            Dim fontTitle As New Font("Times New Roman", 16, FontStyle.Bold)
            Dim title As String = "KAZI/DOLGU HESAP RAPORU"
            Dim titleSize As SizeF = g.MeasureString(title, fontTitle)
            Dim centerX As Integer = x + (genislik - CInt(titleSize.Width)) \ 2
            g.DrawString(title, fontTitle, Brushes.Black, centerX, y + 15)

            ' Sağ üst: Firma logosu ve proje bilgileri
            Dim sag_x As Integer = x + genislik - 150
            ' The right block starts 150 px from the edge: a 45 px logo and text 50 px in.
            If companyLogo IsNot Nothing Then
                Try
                    g.DrawImage(companyLogo, sag_x, y + 5, 45, 45)
                Catch ex As Exception
                    ' Logo çizme hatası olursa atla
                End Try
            End If

            ' Proje bilgileri
            Dim fontProje As New Font("Times New Roman", 8, FontStyle.Regular)
            Dim tarih As String = DateTime.Now.ToString("dd.MM.yyyy HH:mm")
            g.DrawString($"Tarih: {tarih}", fontProje, Brushes.Black, sag_x + 50, y + 10)
            g.DrawString($"Kullanıcı: {Environment.UserName}", fontProje, Brushes.Black, sag_x + 50, y + 25)

            ' Genele yayan text
            Dim malsahibiText As String = GenerateMalSahibiText()
            If Not String.IsNullOrEmpty(malsahibiText) Then
                Dim fontMalsahibi As New Font("Times New Roman", 9, FontStyle.Italic)
                Dim sizeMalsahibi As SizeF = g.MeasureString(malsahibiText, fontMalsahibi)
                Dim malsahibiX As Integer = x + (genislik - CInt(sizeMalsahibi.Width)) \ 2
                ' The owner sentence sits at y + 75, 10 px higher than in the panel header.
                g.DrawString(malsahibiText, fontMalsahibi, Brushes.DarkBlue, malsahibiX, y + 75)
            End If

            Debug.WriteLine("PDF Üst Bilgi - Tamamlandı, Yükseklik: 120px")
        Catch ex As Exception
            Debug.WriteLine($"PDF üst bilgi hatası: {ex.Message}")
            ' Fallback - basit üst bilgi
            Dim fontTitle As New Font("Times New Roman", 14, FontStyle.Bold)
            g.DrawString("KAZI/DOLGU HESAP RAPORU", fontTitle, Brushes.Black, x, y)
            y += 30
        End Try
    End Sub
End Class
