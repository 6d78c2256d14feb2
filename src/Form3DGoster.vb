''' <summary>
''' Shows a draggable pseudo-3D view of a parcel. The natural ground and graded surfaces are drawn
''' as translucent polygons from the "Arsa" points, and each building block's foundation is drawn as
''' a flat polygon at its foundation-bottom elevation. Every plan point goes through the same steps:
''' add the pan offset, multiply by scale and zoom, flip Y about the client centre, then
''' Apply3DTransformation lifts it by its elevation and turns it by pitch and yaw. The constructor
''' must compute the world bounds first, because the initial offsets and the fit-to-window scale
''' both come from them. The mouse and keyboard handlers only change the shared rotation, offset,
''' zoom and scale fields and call Invalidate, so all drawing happens in the Paint handler.
''' </summary>
Public Class Form3DGoster

    ''' <summary>
    ''' Points that are actually drawn, filtered by NoktaTipi ("Arsa" or "Bina") and BlokAdi. Their
    ''' list order is the polygon vertex order, so each group must be stored in boundary order.
    ''' </summary>
    Private noktaBilgileri As List(Of NoktaBilgisi)
    ''' <summary>
    ''' Only used for the world bounds and for the three-point check in Draw3DTerrain; these points
    ''' are never drawn themselves.
    ''' </summary>
    Private arsaNoktalari As List(Of PointF)
    ''' <summary>
    ''' Block name to outline points. The sorted keys set the order in which blocks are drawn. The
    ''' point lists feed the bounds and the three-point check, while the drawn vertices come from
    ''' noktaBilgileri.
    ''' </summary>
    Private binaBloklari As SortedDictionary(Of String, List(Of PointF))
    ''' <summary>
    ''' Foundation-bottom elevation per block name; a block with no entry gets a default computed in
    ''' Draw3DBuildings.
    ''' </summary>
    Private blokTemelAltKotlari As Dictionary(Of String, Double)

    ''' <summary>
    ''' Angles are in degrees. MouseMove clamps the pitch to -90..90 and leaves the yaw unbounded,
    ''' which is harmless because only its sine and cosine are used.
    ''' </summary>
    Private rotationX As Single = 45.0F ' X ekseni etrafında dönme (pitch)
    Private rotationY As Single = 0.0F ' Y ekseni etrafında dönme (yaw)
    ''' <summary>
    ''' Multiplies scale. The wheel keeps it within 0.1..10, and every zoom-extents call sets it
    ''' back to 1.
    ''' </summary>
    Private zoom As Single = 1.0F
    ''' <summary>
    ''' Pan offsets are in plan units and are added to each point before any scaling, so they do not
    ''' depend on the zoom level.
    ''' </summary>
    Private offsetX As Single = 0.0F
    Private offsetY As Single = 0.0F
    Private isDragging As Boolean = False
    Private isPanning As Boolean = False
    Private lastMousePos As Point
    ''' <summary>
    ''' Pixels per plan unit, computed from the client size and the bounds.
    ''' </summary>
    Private scale As Single = 1.0F
    ''' <summary>
    ''' Bounds of the parcel and block outline points, used for centring, for the fit scale and for
    ''' the extra vertical shift.
    ''' </summary>
    Private minX, maxX, minY, maxY As Single

    ' İlk değerler için değişkenler
    Private initialRotationX As Single = 45.0F
    ''' <summary>
    ''' Snapshot that the R key restores, together with initialScale.
    ''' </summary>
    Private initialRotationY As Single = 0.0F
    Private initialZoom As Single = 1.0F
    Private initialOffsetX As Single = 0.0F
    Private initialOffsetY As Single = 0.0F
    Private initialScale As Single = 1.0F

    Public Sub New(noktalar As List(Of NoktaBilgisi),
                   arsaNokta As List(Of PointF),
                   binaBlok As SortedDictionary(Of String, List(Of PointF)),
                   temelAltKot As Dictionary(Of String, Double))

        noktaBilgileri = noktalar
        arsaNoktalari = arsaNokta
        binaBloklari = binaBlok
        blokTemelAltKotlari = temelAltKot
        InitializeComponent1()
        ' Lets the form's KeyDown handler see keys before any child control does.
        Me.KeyPreview = True
        ' The order matters: SetInitialView centres on the bounds computed here, and
        ' CalculateInitialZoomExtends copies the initial values that SetInitialView sets.
        CalculateWorldBounds()
        SetInitialView() ' İlk değerleri sakla
        CalculateInitialZoomExtends() ' Zoom extends yap ve ilk scale değerini sakla
    End Sub

    Private Sub InitializeComponent1()
        ' 
        ' Form3DGoster
        ' 
        SuspendLayout()
        ClientSize = New Size(1200, 800)
        BackColor = Color.White
        WindowState = FormWindowState.Maximized
        DoubleBuffered = True
        ResumeLayout(False)
        Me.Text = "3D Model görüntüsü"
        Me.Icon = Application.OpenForms("Form1").Icon

        ' Event handler'lar
        AddHandler Paint, AddressOf Form3DGoster_Paint
        AddHandler MouseDown, AddressOf Form3DGoster_MouseDown
        AddHandler MouseMove, AddressOf Form3DGoster_MouseMove
        AddHandler MouseUp, AddressOf Form3DGoster_MouseUp
        AddHandler MouseWheel, AddressOf Form3DGoster_MouseWheel
        AddHandler KeyDown, AddressOf Form3DGoster_KeyDown
        AddHandler Resize, AddressOf Form3DGoster_Resize
    End Sub

    ''' <summary>
    ''' Sets the initial offsets so that the centre of the bounds lands on the client centre. With X
    ''' 0..100 and Y 0..200, the centre is (50, 100) and the offsets are (-50, -100).
    ''' </summary>
    Private Sub SetInitialView()
        ' Daha iyi bir başlangıç görünümü için rotation değerlerini ayarla
        initialRotationX = 45.0F ' Pitch açısı
        initialRotationY = 0.0F ' Yaw açısı (isteğe göre değiştirilebilir)
        initialZoom = 1.0F

        ' Merkezlemeyi garanti etmek için offset değerlerini ayarla
        Dim centerX As Single = (minX + maxX) / 2
        Dim centerY As Single = (minY + maxY) / 2
        initialOffsetX = -centerX
        initialOffsetY = -centerY
    End Sub

    Private Sub CalculateWorldBounds()
        ' With no parcel points, a 100×100 box at the origin stands in as the bounds, so the later
        ' divisions and the centring still have values.
        If arsaNoktalari Is Nothing OrElse arsaNoktalari.Count = 0 Then
            minX = 0 : maxX = 100 : minY = 0 : maxY = 100 ' Default değerler
            Return
        End If

        Dim allPoints As New List(Of PointF)
        allPoints.AddRange(arsaNoktalari)

        ' Bina noktalarını da dikkate al
        For Each blok In binaBloklari.Values
            allPoints.AddRange(blok)
        Next

        ' The bounds cover the parcel points and every block vertex. A block lying outside the
        ' parcel therefore widens the fitted area.
        minX = allPoints.Min(Function(p) p.X)
        maxX = allPoints.Max(Function(p) p.X)
        minY = allPoints.Min(Function(p) p.Y)
        maxY = allPoints.Max(Function(p) p.Y)
    End Sub

    ''' <summary>
    ''' Makes the current view equal to the initial view, fits the scale and then moves the model
    ''' down by 30% of the bounds height. With height 200, offsetY goes from -100 to -160. The R key
    ''' reapplies the same shift, so the two must be kept in step.
    ''' </summary>
    Private Sub CalculateInitialZoomExtends()
        ' Paint metoduna gerek kalmadan direkt zoom extends hesapla
        rotationX = initialRotationX
        rotationY = initialRotationY
        offsetX = initialOffsetX
        offsetY = initialOffsetY

        CalculateZoomExtendsForCurrentRotation()
        ' initialScale is taken from the client size at construction. R restores this value rather
        ' than refitting to the current window size.
        initialScale = scale ' İlk scale değerini sakla
        ' Merkezlemeyi garanti etmek için offsetY'i ayarla
        offsetY -= (maxY - minY) * 0.3F
    End Sub

    ''' <summary>
    ''' Despite its name, the result depends only on the bounds and the client size, not on the
    ''' rotation. It does not touch the offsets.
    ''' </summary>
    Private Sub CalculateZoomExtendsForCurrentRotation()
        If arsaNoktalari Is Nothing OrElse arsaNoktalari.Count = 0 Then
            scale = 1.0F
            Return
        End If

        ' İzometrik görünümü dikkate alarak boyutları hesapla
        Dim width As Single = maxX - minX
        Dim height As Single = maxY - minY

        ' Tüm modelin sığabilmesi için scale hesapla
        ' İzometrik görünümde genişlik ve yükseklik etkileri farklı olduğu için
        ' daha muhafazakar bir yaklaşım kullan
        If width > 0 AndAlso height > 0 Then
            ' The fit uses 70% of each client dimension, then takes the tighter axis and applies
            ' another 0.8. Example: client 1200×800 and bounds 100 wide by 200 high give 8.4 and
            ' 2.8, so scale is 2.8 × 0.8 = 2.24.
            Dim scaleX As Double = (Me.ClientSize.Width * 0.7) / width
            Dim scaleY As Double = (Me.ClientSize.Height * 0.7) / height
            scale = CSng(Math.Min(scaleX, scaleY) * 0.8F) ' Güvenlik payı
        Else
            scale = 1.0F
        End If

        ' Because of this, a resize or the E key also drops any wheel zoom.
        zoom = 1.0F ' Her zaman normal zoom'a dön
    End Sub

    ''' <summary>
    ''' Draws the model first and the legend, help box and status text afterwards, so these overlays
    ''' always sit on top of the model.
    ''' </summary>
    Private Sub Form3DGoster_Paint(sender As Object, e As PaintEventArgs)
        Dim g = e.Graphics
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        g.Clear(Color.White)

        ' Screen origin for the plan mapping; Apply3DTransformation recomputes the same centre
        ' itself.
        Dim centerX As Single = Me.ClientSize.Width / 2
        Dim centerY As Single = Me.ClientSize.Height / 2

        ' Her paint işleminde sadece transformasyon uygula
        Draw3DTerrain(g, centerX, centerY)

        DrawLegend(g)
        DrawInstructions(g)

        ' Pan modu bilgisi
        If isPanning Then
            Using panFontu As New Font("Arial", 9, FontStyle.Bold)
                g.DrawString("PAN MODU AKTİF - Sağ tıklayıp sürükleyin",
                             panFontu, Brushes.Red, 20, Me.ClientSize.Height - 30)
            End Using
        End If

        ' Debug bilgileri
        Dim infoFont As New Font("Arial", 8)
        ' The status lines are stacked upward from the bottom edge in 15-pixel steps, above the
        ' pan notice at 30 pixels from the bottom.
        Dim info = $"Zoom: {zoom:F2}x  Scale: {scale:F4}"
        Dim offsetInfo = $"Offset: X={offsetX:F1}, Y={offsetY:F1}"
        Dim rotationInfo = $"Rotation: X={rotationX:F1}°, Y={rotationY:F1}°"
        Dim commandInfo = "E: Mevcut açıda Zoom | R: İlk görünüm"

        g.DrawString(info, infoFont, Brushes.DarkBlue, 20, Me.ClientSize.Height - 50)
        g.DrawString(offsetInfo, infoFont, Brushes.DarkBlue, 20, Me.ClientSize.Height - 65)
        g.DrawString(rotationInfo, infoFont, Brushes.DarkBlue, 20, Me.ClientSize.Height - 80)
        g.DrawString(commandInfo, infoFont, Brushes.DarkGreen, 20, Me.ClientSize.Height - 95)
        infoFont.Dispose()
    End Sub

    ''' <summary>
    ''' Draws natural ground, then the graded surface, then the foundations. Each later layer is
    ''' painted over the earlier ones, and the alpha lets the layers below show through.
    ''' </summary>
    Private Sub Draw3DTerrain(g As Graphics, centerX As Single, centerY As Single)
        ' The check is on arsaNoktalari, not on the "Arsa" entries in noktaBilgileri, so the
        ' surfaces can still come out with fewer than three vertices.
        If arsaNoktalari.Count < 3 Then
            Using uyariFontu As New Font("Arial", 12, FontStyle.Bold)
                g.DrawString("3D görüntülenecek nokta bulunamadı!", uyariFontu,
                                Brushes.Red, centerX - 150, centerY - 20)
            End Using
            Return
        End If

        ' 3D yüzey çizimi - Tabii Zemin (Mavi)
        Draw3DSurface(g, centerX, centerY, Function(n) n.TabiiZeminKotu,
                         Color.FromArgb(120, Color.Blue), "Tabii Zemin")

        ' 3D yüzey çizimi - Tesviye Kotu (Yeşil)
        Draw3DSurface(g, centerX, centerY, Function(n) n.TesviyeKotu,
                         Color.FromArgb(120, Color.Green), "Tesviye Kotu")

        ' 3D bina temelleri çizimi
        Draw3DBuildings(g, centerX, centerY)
    End Sub

    ''' <summary>
    ''' Each "Arsa" point is projected with the elevation that kotSelector returns, and the results
    ''' are drawn as one filled, outlined polygon with a dot at every vertex.
    ''' </summary>
    Private Sub Draw3DSurface(g As Graphics, centerX As Single, centerY As Single,
                             kotSelector As Func(Of NoktaBilgisi, Double), surfaceColor As Color,
                             surfaceName As String)

        ' Arsa noktalarını 3D transform uygula
        Dim terrainPoints As New List(Of PointF)

        For Each nokta In noktaBilgileri
            ' Exact, case-sensitive match; points of any other type are ignored here.
            If nokta.NoktaTipi = "Arsa" Then
                Dim worldX As Single = nokta.X + offsetX
                Dim worldY As Single = nokta.Y + offsetY
                ' Example with centre (600, 400), offsets (-50, -160), scale 2.24 and zoom 1: plan
                ' point (60, 150) becomes world (10, -10) and screen (622.4, 422.4). Y is
                ' subtracted because plan Y grows upward while screen Y grows downward.
                Dim screenX As Single = centerX + (worldX * scale * zoom)
                Dim screenY As Single = centerY - (worldY * scale * zoom)

                ' İlgili kotu al
                Dim kot As Double = kotSelector(nokta)
                ' The elevation is used as an absolute value, so a higher datum moves the whole
                ' surface up the screen.
                Dim point3D = Apply3DTransformation(New PointF(screenX, screenY), kot)
                terrainPoints.Add(point3D)
            End If
        Next

        ' Fill and outline need three vertices, while the dots below are drawn for any count.
        If terrainPoints.Count >= 3 Then
            ' Yüzeyi doldur
            Using brush = New SolidBrush(surfaceColor)
                g.FillPolygon(brush, terrainPoints.ToArray())
            End Using

            ' Yüzey çerçevesi
            Using pen = New Pen(Color.FromArgb(200, surfaceColor), 2)
                g.DrawPolygon(pen, terrainPoints.ToArray())
            End Using
        End If

        ' Noktaları göster
        For Each point In terrainPoints
            ' A 4-pixel dot centred on the projected vertex.
            g.FillEllipse(Brushes.Black, point.X - 2, point.Y - 2, 4, 4)
        Next
    End Sub

    ''' <summary>
    ''' For each block in sorted name order, picks that block's "Bina" points and a foundation
    ''' elevation, then draws the foundation.
    ''' </summary>
    Private Sub Draw3DBuildings(g As Graphics, centerX As Single, centerY As Single)
        For Each blok In binaBloklari

            ' A block whose outline has fewer than three points is skipped entirely, even if
            ' noktaBilgileri holds points for it.
            If blok.Value.Count < 3 Then Continue For

            ' Bu bloğa ait tüm noktaları bul
            Dim blokNoktalari = noktaBilgileri.Where(Function(n) n.NoktaTipi = "Bina" AndAlso n.BlokAdi = blok.Key).ToList()

            If blokNoktalari.Count > 0 Then
                ' TAK değerini kontrol et
                Dim temelAltKotu As Double = 0.0R
                ' hasTemelAltKotu chooses between the stored value and the default, and it is also
                ' passed on to pick the fill colour and the label text.
                Dim hasTemelAltKotu As Boolean = blokTemelAltKotlari.ContainsKey(blok.Key)

                If hasTemelAltKotu Then
                    temelAltKotu = blokTemelAltKotlari(blok.Key)
                Else
                    ' Varsayılan TAK: Ortalama TAZ - 1.0
                    Dim ortalamaTabanKotu As Double = blokNoktalari.Average(Function(n) n.TabiiZeminKotu)
                    ' Example: natural ground elevations 101.2 and 100.8 average to 101.0, which
                    ' gives a default of 100.0.
                    temelAltKotu = ortalamaTabanKotu - 1.0R
                End If

                ' Bina temelini çiz - TAK değerine göre renk ayarla
                Draw3DBuildingBase(g, centerX, centerY, blokNoktalari, temelAltKotu, blok.Key, hasTemelAltKotu)
            End If
        Next
    End Sub

    ''' <summary>
    ''' All vertices are projected at the single elevation temelAltKotu, so the foundation is drawn
    ''' as a flat polygon at that height. It is labelled with the block name and the value used.
    ''' </summary>
    Private Sub Draw3DBuildingBase(g As Graphics, centerX As Single, centerY As Single,
                                  blokNoktalari As List(Of NoktaBilgisi), temelAltKotu As Double,
                                  blokAdi As String, hasTemelAltKotu As Boolean)

        ' Bina noktalarını 3D transform uygula
        Dim baseBuildingPoints As New List(Of PointF)

        For Each nokta In blokNoktalari
            Dim worldX As Single = nokta.X + offsetX
            Dim worldY As Single = nokta.Y + offsetY
            Dim screenX As Single = centerX + (worldX * scale * zoom)
            Dim screenY As Single = centerY - (worldY * scale * zoom)

            Dim point3D = Apply3DTransformation(New PointF(screenX, screenY), temelAltKotu)
            baseBuildingPoints.Add(point3D)
        Next

        If baseBuildingPoints.Count >= 3 Then
            ' Bina temelini doldur - TAK durumuna göre renk ayarla
            Dim baseColor As Color
            ' These colours must match the last two swatches in DrawLegend.
            If hasTemelAltKotu Then
                baseColor = Color.FromArgb(150, Color.Red) ' TAK tanımlı - Kırmızı
            Else
                baseColor = Color.FromArgb(150, Color.Orange) ' Varsayılan TAK - Turuncu
            End If

            Using brush = New SolidBrush(baseColor)
                g.FillPolygon(brush, baseBuildingPoints.ToArray())
            End Using

            ' Bina temeli çerçevesi
            Using pen = New Pen(Color.DarkRed, 2)
                g.DrawPolygon(pen, baseBuildingPoints.ToArray())
            End Using

            ' Bina adını göster - Daha küçük fontta
            If baseBuildingPoints.Count > 2 Then
                ' The label anchor is the plain average of the vertices, not the polygon's area
                ' centroid.
                Dim centerPoint = CalculateCenter(baseBuildingPoints)
                Dim displayName = blokAdi
                If Not hasTemelAltKotu Then
                    displayName &= " (Varsayılan TAK)"
                End If

                ' Ölçeğe göre font büyüklüğünü ayarla
                Dim fontSize As Single = 1 * scale
                fontSize = Math.Max(6, Math.Min(12, fontSize)) ' Font boyutunu sınırla
                Dim smallFont = New Font("Arial", fontSize, FontStyle.Bold)

                g.DrawString(displayName, smallFont, Brushes.DarkRed, centerPoint)
                smallFont.Dispose()

                ' TAK değerini de göster - Daha küçük
                Dim kotPoint As PointF = CalculateCenter(baseBuildingPoints)
                ' Places the elevation text 2 × scale pixels below the name's anchor point.
                kotPoint.Y += 2 * scale ' Dinamik offset

                ' Unlike the name font, this size has no upper limit and grows with scale; scale
                ' 2.24 gives 2.24 points.
                Dim tinyFont As New Font("Arial", Math.Max(0.5F, 1 * scale))
                g.DrawString($"TAK: {temelAltKotu:F2}", tinyFont, Brushes.DarkBlue, kotPoint)
                tinyFont.Dispose()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Takes a point that is already in screen pixels, with centerX/centerY included, and turns
    ''' both rotations about the client area's centre. Example in a 1200×800 client at pitch 45°,
    ''' yaw 0, scale 2, zoom 1: point (500, 300) with z = 100 gives zScaled 20 and returns about
    ''' (500, 315).
    ''' </summary>
    Private Function Apply3DTransformation(point As PointF, z As Double) As PointF
        ' 3D transformasyon uygula - Daha iyi derinlik efekti için düzenlendi
        Dim zScaled As Single = CSng(z) * scale * zoom * 0.1F ' Z ekseninin ölçeklenmesi

        ' X ekseni etrafında rotasyon (pitch) - Pozitif değerlerle gökyüzüne doğru bakış
        Dim cosX As Single = CSng(Math.Cos(rotationX * Math.PI / 180))
        ' Elevations are scaled by scale × zoom × 0.1, so one elevation unit covers a tenth of the
        ' pixels of one plan unit. The angles are converted from degrees to radians here.
        Dim sinX As Single = CSng(Math.Sin(rotationX * Math.PI / 180))

        ' Y ekseni etrafında rotasyon (yaw)
        Dim cosY As Single = CSng(Math.Cos(rotationY * Math.PI / 180))
        Dim sinY As Single = CSng(Math.Sin(rotationY * Math.PI / 180))

        Dim merkezX As Single = Me.ClientSize.Width / 2
        Dim merkezY As Single = Me.ClientSize.Height / 2

        ' İlk olarak X ekseni etrafında döndür (pitch)
        Dim x1 As Single = (point.Y - merkezY) * cosX - zScaled * sinX
        ' Pitch rotates the pair (screen-y offset, elevation). x1 becomes the final vertical
        ' offset, and y1 is a depth value that only shows up through yaw. At pitch 0, x1 is the
        ' plain plan offset and elevation has no effect; at pitch 90, x1 is -zScaled, so only
        ' elevation sets the height.
        Dim y1 As Single = (point.Y - merkezY) * sinX + zScaled * cosX

        ' Sonra Y ekseni etrafında döndür (yaw)
        Dim x2 As Single = (point.X - merkezX) * cosY + y1 * sinY
        ' Yaw mixes the horizontal offset with the depth y1, while the vertical result stays x1.
        ' Yaw therefore never moves points up or down, and at yaw 0 the horizontal position is
        ' unchanged.
        Dim y2 As Single = x1

        Return New PointF(merkezX + x2, merkezY + y2)
    End Function

    ''' <summary>
    ''' Arithmetic mean of the points. An empty list returns PointF.Empty, which is the origin.
    ''' </summary>
    Private Function CalculateCenter(points As List(Of PointF)) As PointF
        If points.Count = 0 Then Return PointF.Empty

        Dim ortalamaX As Single = points.Average(Function(p) p.X)
        Dim ortalamaY As Single = points.Average(Function(p) p.Y)

        Return New PointF(ortalamaX, ortalamaY)
    End Function

    ''' <summary>
    ''' Fixed box at the top left. Its four swatches use the same ARGB colours as the surfaces and
    ''' foundations.
    ''' </summary>
    Private Sub DrawLegend(g As Graphics)
        Dim rect As New Rectangle(20, 20, 220, 120)
        g.FillRectangle(Brushes.White, rect)
        g.DrawRectangle(Pens.Black, rect)

        Dim baslikFontu As New Font("Arial", 10, FontStyle.Bold)
        Dim yaziFontu As New Font("Arial", 8)
        g.DrawString("3D Arazi Görünümü",
                     baslikFontu, Brushes.Black, 30, 28)

        ' The rows are 18 pixels apart starting at 50, so the fourth row sits at 104, inside the
        ' box that ends at 140.
        Dim yPos As Integer = 50

        ' Tabii Zemin
        Using firca As New SolidBrush(Color.FromArgb(120, Color.Blue))
            g.FillRectangle(firca, 30, yPos, 15, 12)
        End Using
        g.DrawRectangle(Pens.Blue, 30, yPos, 15, 12)
        g.DrawString("Tabii Zemin (Ham)", yaziFontu, Brushes.Black, 50, yPos)
        yPos += 18

        ' Tesviye Kotu
        Using firca As New SolidBrush(Color.FromArgb(120, Color.Green))
            g.FillRectangle(firca, 30, yPos, 15, 12)
        End Using
        g.DrawRectangle(Pens.Green, 30, yPos, 15, 12)
        g.DrawString("Tesviye Kotu", yaziFontu, Brushes.Black, 50, yPos)
        yPos += 18

        ' Bina Temelleri
        Using firca As New SolidBrush(Color.FromArgb(150, Color.Red))
            g.FillRectangle(firca, 30, yPos, 15, 12)
        End Using
        g.DrawRectangle(Pens.DarkRed, 30, yPos, 15, 12)
        g.DrawString("Bina Temeli (TAK Tanımlı)", yaziFontu, Brushes.Black, 50, yPos)
        yPos += 18

        ' Varsayılan TAK
        Using firca As New SolidBrush(Color.FromArgb(150, Color.Orange))
            g.FillRectangle(firca, 30, yPos, 15, 12)
        End Using
        g.DrawRectangle(Pens.DarkOrange, 30, yPos, 15, 12)
        g.DrawString("Bina Temeli (Varsayılan TAK)", yaziFontu, Brushes.Black, 50, yPos)
        baslikFontu.Dispose()
        yaziFontu.Dispose()
    End Sub

    ''' <summary>
    ''' Help box anchored 220 pixels from the right edge, so it follows the window width.
    ''' </summary>
    Private Sub DrawInstructions(g As Graphics)
        Dim rect As New Rectangle(Me.ClientSize.Width - 220, 20, 200, 140)
        g.FillRectangle(Brushes.White, rect)
        g.DrawRectangle(Pens.Black, rect)

        Using baslikFontu As New Font("Arial", 10, FontStyle.Bold)
            g.DrawString("Kullanım Kılavuzu",
                         baslikFontu, Brushes.Black, Me.ClientSize.Width - 210, 28)
        End Using

        Dim instructions() As String = {
            "• Sol tık: 3D Döndürme",
            "• Sağ tık: Pan (Kaydırma)",
            "• Tekerlek: Zoom",
            "• R: İlk Görünüm",
            "• E: Mevcut Açıda Zoom",
            "• ESC: Çıkış"
        }

        Dim yPos As Integer = 48
        Dim yaziFontu As New Font("Arial", 8)
        For Each instruction In instructions
            g.DrawString(instruction, yaziFontu, Brushes.Black, Me.ClientSize.Width - 210, yPos)
            yPos += 16
        Next
        yaziFontu.Dispose()
    End Sub

    ' Form yeniden boyutlandırıldığında
    Private Sub Form3DGoster_Resize(sender As Object, e As EventArgs)
        ' Mevcut açıda ölçeği yeniden hesapla
        CalculateZoomExtendsForCurrentRotation()
        ' Refits the scale to the new client size. Rotation and offsets are kept, but zoom goes
        ' back to 1.
        Invalidate()
    End Sub

    ' Mouse events
    Private Sub Form3DGoster_MouseDown(sender As Object, e As MouseEventArgs)
        ' Left and right buttons start mutually exclusive modes. Both store the press position, so
        ' the first move measures from there.
        If e.Button = MouseButtons.Left Then
            isDragging = True
            isPanning = False
            lastMousePos = e.Location
        ElseIf e.Button = MouseButtons.Right Then
            isPanning = True
            isDragging = False
            lastMousePos = e.Location
            Cursor = Cursors.SizeAll
            ' Pan modu aktif olduğunda offset'leri reset etme, sadece görünümü güncelle
            Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Deltas are taken between successive events, not from the original press point.
    ''' </summary>
    Private Sub Form3DGoster_MouseMove(sender As Object, e As MouseEventArgs)
        If isDragging Then
            Dim deltaX As Single = e.X - lastMousePos.X
            Dim deltaY As Single = e.Y - lastMousePos.Y

            ' 0.8 degree per pixel: a 50-pixel drag to the right adds 40 degrees of yaw.
            rotationY += deltaX * 0.8F ' Yaw
            rotationX += deltaY * 0.8F ' Pitch

            ' Dönüş açısını sınırla
            rotationX = Math.Max(-90, Math.Min(90, rotationX))

            lastMousePos = e.Location
            Invalidate()
        ElseIf isPanning Then
            Dim deltaX As Single = e.X - lastMousePos.X
            Dim deltaY As Single = e.Y - lastMousePos.Y

            ' Dividing by scale × zoom turns pixels into plan units: at scale 2.24 and zoom 1, a
            ' 22.4-pixel drag moves 10 units. The pan is applied before projection, so at 45
            ' degrees pitch a vertical drag moves the model only about 0.71 of the drag distance.
            offsetX += deltaX / (scale * zoom)
            offsetY -= deltaY / (scale * zoom)

            lastMousePos = e.Location
            Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Any button release clears both modes, including a pan mode turned on with P.
    ''' </summary>
    Private Sub Form3DGoster_MouseUp(sender As Object, e As MouseEventArgs)
        isDragging = False
        isPanning = False
        Cursor = Cursors.Default
        Invalidate()
    End Sub

    ''' <summary>
    ''' Each event changes zoom by a factor of 1.1 whatever the size of Delta, and any non-positive
    ''' Delta zooms out.
    ''' </summary>
    Private Sub Form3DGoster_MouseWheel(sender As Object, e As MouseEventArgs)
        If e.Delta > 0 Then
            zoom *= 1.1F
        Else
            zoom /= 1.1F
        End If

        ' Starting from 1, 24 notches in give about 9.85; the 25th would give about 10.83 and is
        ' clamped to 10.
        zoom = Math.Max(0.1F, Math.Min(10.0F, zoom))
        Invalidate()
    End Sub

    ''' <summary>
    ''' Escape closes, R restores the initial view, E refits the scale at the current angle, and P
    ''' toggles pan mode. While pan mode is on, MouseMove pans without any button held.
    ''' </summary>
    Private Sub Form3DGoster_KeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
            Case Keys.R
                ' İlk görünüme dön - saklanan ilk değerlere geri dön
                rotationX = initialRotationX
                rotationY = initialRotationY
                zoom = initialZoom
                offsetX = initialOffsetX
                ' Reapplies the same 30% height shift that CalculateInitialZoomExtends makes, so R
                ' reproduces the opening view.
                offsetY = initialOffsetY - (maxY - minY) * 0.3F
                ' This is the scale from the construction-time client size; after a resize it can
                ' differ from what E would compute.
                scale = initialScale ' İlk scale değerini kullan
                Invalidate()
            Case Keys.E
                ' Mevcut açıda zoom extends yap - sadece ölçeği yeniden hesapla
                CalculateZoomExtendsForCurrentRotation()
                ' Refits the scale and resets zoom, but keeps the rotation and the pan offsets.
                Invalidate()
            Case Keys.P
                ' Pan modunu toggle et
                isPanning = Not isPanning
                ' The pan starts from where the mouse is now, not from the last click.
                lastMousePos = PointToClient(MousePosition)
                ' The cursor shows the toggled mode, since no button press sets it in this path.
                Cursor = If(isPanning, Cursors.SizeAll, Cursors.Default)
                Invalidate()
        End Select
    End Sub

End Class
