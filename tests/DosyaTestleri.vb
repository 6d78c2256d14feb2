''' <summary>
''' Covers reading DXF drawings, saving and reopening projects, the report drawing, the background
''' raster and the summary sent to the server on save. OrnekDXF writes a small drawing of six
''' entities in a chosen unit and is also used by the other test classes. The import test then
''' checks bounds, fit, snap points and entities after conversion back through the unit picked in
''' the dialog. Save and open run through the menu or key handlers, with project paths typed into
''' the file dialogs. Bekle holds the body until the expected number of dialogs has appeared.
''' </summary>
<Collection("UI")>
Public Class DosyaTestleri
    ''' <summary>Two lines, a circle, an arc, a closed polyline and a classic one of three VERTEX records around (1000..1100, 2000..2080).</summary>
    Friend Shared Function OrnekDXF(birim As Double) As String
        Dim yol = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".dxf")
        Dim kodlar As New List(Of String) From {"0", "SECTION", "2", "ENTITIES"}
        kodlar.AddRange({"0", "LINE", "8", "0", "10", "1000", "20", "2000", "11", "1100", "21", "2000"})
        kodlar.AddRange({"0", "LINE", "8", "0", "10", "1000", "20", "2080", "11", "1100", "21", "2080"})
        kodlar.AddRange({"0", "CIRCLE", "8", "0", "10", "1050", "20", "2040", "40", "10.0"})
        kodlar.AddRange({"0", "LWPOLYLINE", "8", "0", "90", "4", "10", "1000", "20", "2000", "10", "1100", "20", "2000",
                         "10", "1100", "20", "2080", "10", "1000", "20", "2080"})
        kodlar.AddRange({"0", "ARC", "8", "0", "10", "1050", "20", "2040", "40", "20.0", "50", "0", "51", "90"})
        kodlar.AddRange({"0", "POLYLINE", "8", "0", "66", "1", "10", "0.0", "20", "0.0", "0", "VERTEX", "8", "0", "10", "1000", "20", "2000",
                         "0", "VERTEX", "8", "0", "10", "1100", "20", "2000", "0", "VERTEX", "8", "0", "10", "1100", "20", "2080", "0", "SEQEND"})
        kodlar.AddRange({"0", "ENDSEC", "0", "EOF"})
        ' Strings longer than two characters that parse as numbers are divided by birim. Group
        ' codes, the count 4 and the arc angles 0 and 90 stay as written, while coordinates and
        ' radii scale. With birim 0.01, 1000 becomes 100000 and 10.0 becomes 1000, written with
        ' the invariant decimal point.
        File.WriteAllLines(yol, kodlar.Select(Function(k) If(Double.TryParse(k, Nothing) AndAlso k.Length > 2, (CDbl(k) / birim).ToString(Globalization.CultureInfo.InvariantCulture), k)))
        Return yol
    End Function

    <Fact>
    Public Sub DXF_ice_alinir_sigdirilir_projeyle_kaydedilir_acilir_ve_raporda_cizilir()
        ' The drawing is written in centimetres and read back with Santimetre, so the bounds
        ' return to 1000..1100 by 2000..2080.
        Dim dxf = OrnekDXF(0.01)
        Dim proje = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".hproje")
        Dim rapordaki As Object = Nothing, gri = -1
        Calistir(Sub()
                     Using f = AnaForm.Ac()
                         f.btnDXFYukle.PerformClick()
                         Assert.Equal({1000.0, 2000.0, 1100.0, 2080.0}, {"dxfMinX", "dxfMinY", "dxfMaxX", "dxfMaxY"}.Select(Function(a) CDbl(Alan(f, a))))
                         ' The 100 by 80 extent is fitted with a 20% margin. offsetX is -1050, the
                         ' negative of the X centre.
                         Dim olcek = Math.Min(f.Panel_Vaziyet.Width * 0.8 / 100, f.Panel_Vaziyet.Height * 0.8 / 80)
                         Assert.Equal(olcek, CDbl(Alan(f, "scaleFactor")), 6)
                         Assert.Equal(-1050.0, CDbl(Alan(f, "offsetX")), 3)
                         ' The shapes share corners, and the circle and arc share a centre, so
                         ' duplicates are removed before the five are counted.
                         Assert.Equal(5, CType(Alan(f, "snapPoints"), List(Of PointF)).Distinct().Count())
                         Assert.Equal(20.0, CType(Alan(f, "entities"), List(Of DXEntity)).Single(Function(e) e.Type = EntityType.ARC).Radius, 6)
                         f.KaydetToolStripMenuItem.PerformClick()
                         ' Waits until five dialogs have appeared: three from the import and two
                         ' from the save.
                         Bekle(Function() UI.Diyaloglar.Count = 5)
                     End Using
                     Using f = AnaForm.Ac()
                         f.AcToolStripMenuItem1.PerformClick()
                         Dim veri = CType(Alan(f, "dxfData"), DXFData)
                         Assert.Equal(2, veri.Lines.Count)
                         Assert.Equal(10.0, veri.Circles.Single().Radius, 6)
                         ' The LWPOLYLINE keeps its four points and the classic POLYLINE keeps its
                         ' three vertices.
                         Assert.Equal({4, 3}, veri.Polylines.Select(Function(p) p.Points.Count))
                         Assert.Equal(5, CType(Alan(f, "entities"), ICollection).Count)
                         Assert.Equal(1100.0, veri.MaxX)
                         f.txtOlcek.Text = "1"
                         f.btnArsaNoktaEkle.PerformClick()
                         NoktalarEkle(f, New PointF(1000, 2000))
                         Cagir(f, "btnRapor_Click", f.btnRapor, EventArgs.Empty)
                         ' The report form receives the very same drawing object the main form
                         ' holds.
                         Assert.Same(veri, rapordaki)
                     End Using
                 End Sub, Yaz(dxf), Sec("Santimetre"), Dugme(DialogResult.OK), Yaz(proje), Dugme(DialogResult.OK),
                          Yaz(proje), Dugme(DialogResult.OK), Yaz("100", "100"),
                          Sub(r)
                              rapordaki = Alan(r, "dxfData")
                              ' The plan draws the drawing once, in the points' own transform, never as a second copy fitted
                              ' on its own in a gray pen (looked for below the title, whose smoothed letters hold some gray).
                              Using b As New Bitmap(600, 400), g = Graphics.FromImage(b)
                                  Cagir(r, "DrawGelismisCizim", g, 0, 0, 600, 400)
                                  ' Rows 30 to 399 of the 600 by 400 image, below the title, are
                                  ' scanned for exact Color.Gray.
                                  gri = Enumerable.Range(600 * 30, 600 * 370).Count(Function(i) b.GetPixel(i Mod 600, i \ 600).ToArgb() = Color.Gray.ToArgb())
                              End Using
                              r.Close()
                          End Sub)
        Assert.Equal(0, gri)
    End Sub

    <Fact>
    Public Sub DXF_arka_plani_buyuk_Y_yi_yukarida_cizer()
        ' Seven lines: the first at X 0, Y 500, the rest at X 200, Y 400. Only the first starts at X 0.
        Dim yol = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".dxf")
        Dim kodlar As New List(Of String) From {"0", "SECTION", "2", "ENTITIES"}
        For i = 0 To 6
            kodlar.AddRange({"0", "LINE", "10", If(i = 0, "0", "200"), "20", If(i = 0, "500", "400"), "11", If(i = 0, "0", "200")})
        Next
        kodlar.AddRange({"0", "ENDSEC", "0", "EOF"})
        File.WriteAllLines(yol, kodlar)
        Dim satirlar As New List(Of Integer)
        Calistir(Sub()
                     Using p As New Panel With {.Size = New Size(600, 500)}, b = DXFReader.DXFArkaPlanYukle(yol, p)
                         ' Its red start mark, at column 50 inside the red frame: Y 500 maps to row 50, Y 400 to row 250.
                         For y = 20 To 480
                             If b.GetPixel(50, y).ToArgb() = Color.Red.ToArgb() Then satirlar.Add(y)
                         Next
                     End Using
                 End Sub, Dugme(DialogResult.OK))
        ' The rows found must average near 50, which shows the larger Y of 500 drawn at the top.
        Assert.InRange(satirlar.Average(), 45, 55)
    End Sub

    <Fact>
    Public Sub Kaydet_ozeti_sunucuya_gonderir_ac_projeyi_geri_getirir()
        ' The dots in the file name are there because the server path turns dots and spaces into
        ' underscores.
        Dim proje = Path.Combine(Path.GetTempPath(), "Ada.12." & Guid.NewGuid().ToString("N").Substring(0, 6) & ".hproje")
        Calistir(Sub()
                     Dim pb = Global.HafriyatHesap.My.MyProject.Forms.ProjeBilgileri
                     Using f = AnaForm.Ac()
                         AnaFormTestleri.ArsaVeBlok(f)
                         pb.cmbIl.SelectedItem = "Ankara"
                         pb.cmbIlce.SelectedItem = "Çankaya"
                         pb.txtMahalle.Text = "Kızılay"
                         Cagir(f, "Form1_KeyDown", f, New KeyEventArgs(Keys.Control Or Keys.S))
                         ' Twelve dialogs: ten from the setup and two from the save.
                         Bekle(Function() UI.Diyaloglar.Count = 12)
                     End Using
                     ' The project fields are emptied between save and open, so the asserts below
                     ' prove the opened project restores them.
                     pb.cmbIl.SelectedIndex = -1
                     pb.txtMahalle.Text = ""
                     Using f = AnaForm.Ac()
                         Cagir(f, "Form1_KeyDown", f, New KeyEventArgs(Keys.Control Or Keys.O))
                         ' Eight points, four for the plot and four for the block corners. The
                         ' reopened project yields 1200 + 800 = 2000 m³ again.
                         Assert.Equal(8, CType(Alan(f, "noktaBilgileri"), List(Of NoktaBilgisi)).Count)
                         Assert.Equal(4, CType(Alan(f, "binaBloklari"), SortedDictionary(Of String, List(Of PointF)))("A Blok").Count)
                         Assert.Equal(98.0, CType(Alan(f, "blokTemelAltKotlari"), Dictionary(Of String, Double))("A Blok"))
                         Assert.Equal($"{2000.0:F2} m³", f.TxtKaziMiktari.Text)
                     End Using
                     Assert.Equal("Ankara", pb.cmbIl.SelectedItem)
                     Assert.Equal("Çankaya", pb.cmbIlce.SelectedItem)
                     Assert.Equal("Kızılay", pb.txtMahalle.Text)
                 End Sub, AnaFormTestleri.ArsaVeBlokYanitlari().Concat({Yaz(proje), Dugme(DialogResult.OK), Yaz(proje), Dugme(DialogResult.OK)}).ToArray())
        ' Saving also records the chosen province in the registry.
        Assert.Equal("Ankara", RegistryHelper.Oku("SonIl"))
        Dim ad = Path.GetFileNameWithoutExtension(proje)
        Dim yol = $"{UserIdentityHelper.GetFirebaseUserId()}/projeler/{ad.Replace(" ", "_").Replace(".", "_")}.json"
        ' The summary is fetched from the test server under the user id and the underscored
        ' project name. It must hold the name, the four plot points and the district.
        Dim ozet = Newtonsoft.Json.Linq.JObject.Parse(New Net.WebClient() With {.Encoding = Text.Encoding.UTF8}.DownloadString(UI.Sunucu.Adres & "firebase/" & yol))
        Assert.Equal(ad, CStr(ozet("projeAdi")))
        Assert.Equal(4, CInt(ozet("arsaNoktaCount")))
        Assert.Equal("Çankaya", CStr(ozet("projeBilgileri")("ilce")))
    End Sub
End Class
