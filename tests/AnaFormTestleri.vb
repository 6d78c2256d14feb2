''' <summary>
''' Drives the main plan form end to end through its buttons, mouse clicks, key handlers and private
''' members, and checks points, blocks, volumes, view state and the 3D window. Each test hands
''' Calistir its body together with an ordered list of answers, one for each dialog the body raises.
''' Adding or removing a prompt in the form therefore shifts every later answer and every
''' UI.Diyaloglar index. ArsaVeBlok and ArsaVeBlokYanitlari form a pair: the first performs the
''' clicks for a 40 by 40 plot holding a 20 by 20 block, the second answers those prompts in the
''' same order, and tests append their own answers after them.
''' </summary>
<Collection("UI")>
Public Class AnaFormTestleri
    ''' <summary>Plot 0..40 square and block "A Blok" 10..30 square, olcek 1, plot 101/100, block TZK 100, TAK 98.</summary>
    Friend Shared Sub ArsaVeBlok(f As Form1)
        ' Scale 1 is set before any point is entered. The block square from (10,10) to (30,30)
        ' lies wholly inside the 0..40 plot, so the garden left around it is 1600 - 400 = 1200 m².
        f.txtOlcek.Text = "1"
        f.btnArsaNoktaEkle.PerformClick()
        NoktalarEkle(f, Kare(0, 0, 40))
        f.btnBinaNoktaEkle.PerformClick()
        NoktalarEkle(f, Kare(10, 10, 20))
        ' The left click at the block centre raises the foundation bottom level prompt, which the
        ' closing 98 and OK of ArsaVeBlokYanitlari answer.
        Tikla(f, MouseButtons.Left, 20, 20)
    End Sub

    Friend Shared Function ArsaVeBlokYanitlari() As Action(Of Form)()
        ' Four plot prompts answered 101 and 100, then four block prompts answered 100 and 100,
        ' then 98 with an OK. The order must match the clicks in ArsaVeBlok, or the values land on
        ' the wrong points.
        Return Kotlar(4, "101", "100").Concat(Kotlar(4, "100", "100")).Concat({Yaz("98"), Dugme(DialogResult.OK)}).ToArray()
    End Function

    <Fact>
    Public Sub Program_kendi_baslangiciyla_acilir_ve_cikar()
        ' The real application startup is run rather than AnaForm.Ac, so the opening path and the
        ' quit path of the program itself are exercised.
        Calistir(Sub()
                     RegistryHelper.Kaydet("GuncellemeKontrolu", "YAPMA")
                     Dim ana As Form1 = Nothing
                     Dim baslik = "", hesaplaAcik = False, skt As Date
                     ' Run below blocks this thread until the application ends, so a 100 ms timer
                     ' watches from inside the message loop. It waits for a main form whose title
                     ' shows a new project, records its state, then asks it to quit.
                     Dim z As New System.Windows.Forms.Timer With {.Interval = 100}
                     AddHandler z.Tick, Sub()
                                            ana = Application.OpenForms.OfType(Of Form1)().FirstOrDefault()
                                            If ana Is Nothing OrElse Not ana.Text.Contains("Yeni Proje") Then Return
                                            z.Stop()
                                            baslik = ana.Text
                                            hesaplaAcik = ana.btnHesapla.Enabled
                                            skt = ana.SKT()
                                            ' The exit item raises the quit question. The single
                                            ' Yes answer passed to Calistir confirms it, which
                                            ' ends Run.
                                            ana.CIKToolStripMenuItem.PerformClick()
                                        End Sub
                     z.Start()
                     Call New Global.HafriyatHesap.My.MyApplication().Run({})
                     z.Dispose()
                     Assert.StartsWith("Hafriyat Hesap  Ver. ", baslik)
                     ' The calculate button must be enabled exactly when today is not later than
                     ' the date returned by ana.SKT().
                     Assert.Equal(Date.Today <= skt, hesaplaAcik)
                     Assert.True(ana.IsDisposed OrElse Not ana.Visible)
                 End Sub, Dugme(DialogResult.Yes))
        ' The whole run shows just one dialog, the quit question.
        Assert.Contains("Programdan çıkmak", UI.Diyaloglar.Single())
    End Sub

    <Fact>
    Public Sub Hesapla_eklenen_noktalardan_kazi_ve_dolguyu_bulur()
        Calistir(Sub()
                     Using f = AnaForm.Ac()
                         ArsaVeBlok(f)
                         ' The click handler is called by name on the form. The extra OK appended
                         ' to the setup answers closes the results box checked after the run.
                         Cagir(f, "btnHesapla_Click", f.btnHesapla, EventArgs.Empty)
                         ' Garden (1600 - 400) x 1 m cut, block 400 x (100 - 98) cut.
                         Assert.Equal($"{2000.0:F2} m³", f.TxtKaziMiktari.Text)
                         ' Every plot level stands above its design level and the block levels
                         ' stand above the foundation level, so no fill is expected.
                         Assert.Equal($"{0.0:F2} m³", f.TxtDolguMiktari.Text)
                     End Using
                 End Sub, ArsaVeBlokYanitlari().Concat({Dugme(DialogResult.OK)}).ToArray())
        Assert.Contains("Hesaplama Sonuçları", UI.Diyaloglar.Last())
    End Sub

    <Fact>
    Public Sub Tablo_satiri_silinen_noktadan_sonra_da_kendi_noktasini_bulur_ve_duzenler()
        Calistir(Sub()
                     Using f = AnaForm.Ac()
                         f.txtOlcek.Text = "1"
                         f.btnArsaNoktaEkle.PerformClick()
                         NoktalarEkle(f, New PointF(0, 0), New PointF(40, 0), New PointF(40, 40), New PointF(0, 40))
                         ' These are the form's live collections, so later asserts see the form's
                         ' own changes without reading the fields again.
                         Dim noktalar = CType(Alan(f, "noktaBilgileri"), List(Of NoktaBilgisi))
                         Dim gecmis = CType(Alan(f, "noktaGecmisi"), ICollection)
                         ' Filling the table after each add changed no level and recorded no edit.
                         Assert.Equal(100.123, noktalar(0).TabiiZeminKotu)
                         Assert.Equal(4, gecmis.Count)
                         f.btnNesneTasi.PerformClick()
                         f.btnNesneTasi.PerformClick()
                         ' Right click on corner (0,0), confirmed by the Yes answer, deletes it.
                         ' The remaining rows are (40,0), (40,40) and (0,40), in that order.
                         Tikla(f, MouseButtons.Right, 0, 0)
                         Assert.Equal(3, f.dgNOKTALAR.Rows.Count)
                         f.chkDuzenlemeKorumali.Checked = False
                         ' Row 1 now shows (40,40), which is index 1 of the shortened point list.
                         ' The selected index and type must follow the row, not the point's
                         ' position before the deletion.
                         f.dgNOKTALAR.CurrentCell = f.dgNOKTALAR.Rows(1).Cells(0)
                         Assert.Equal(1, Alan(f, "seciliNoktaIndex"))
                         Assert.Equal("Arsa", Alan(f, "seciliNoktaTipi"))
                         Dim onceki = f.TxtKaziMiktari.Text
                         f.dgNOKTALAR.Rows(1).Cells("TabiZeminKotu").Value = "105"
                         ' The new level reaches the point found by its coordinates rather than
                         ' (40,0), which sat at index 1 before the deletion, and the cut total is
                         ' recomputed.
                         Assert.Equal(105.0, noktalar.Single(Function(n) n.X = 40 AndAlso n.Y = 40).TabiiZeminKotu)
                         Assert.NotEqual(onceki, f.TxtKaziMiktari.Text)
                     End Using
                 End Sub, Kotlar(4, "100.123", "100").Concat({Dugme(DialogResult.Yes)}).ToArray())
        ' Looking up a row's point after the deletion must never show the not-found message.
        Assert.DoesNotContain(UI.Diyaloglar, Function(d) d.Contains("bulunamadı"))
    End Sub

    <Fact>
    Public Sub Bina_noktasi_sag_tikla_silinir_ve_ctrl_z_ile_yerine_doner()
        Calistir(Sub()
                     Using f = AnaForm.Ac()
                         ArsaVeBlok(f)
                         ' The outline of A Blok and the point list are read once and watched
                         ' through both the deletion and the undo.
                         Dim blok = CType(Alan(f, "binaBloklari"), SortedDictionary(Of String, List(Of PointF)))("A Blok")
                         Dim noktalar = CType(Alan(f, "noktaBilgileri"), List(Of NoktaBilgisi))
                         f.btnNesneTasi.PerformClick()
                         f.btnNesneTasi.PerformClick()
                         ' Right click on corner (30,30), confirmed by the final Yes, removes it
                         ' from the block outline and from the point list.
                         Tikla(f, MouseButtons.Right, 30, 30)
                         Assert.Equal(3, blok.Count)
                         Assert.DoesNotContain(noktalar, Function(n) n.NoktaTipi = "Bina" AndAlso n.X = 30 AndAlso n.Y = 30)
                         ' Garden (1600 - 200) x 1, block triangle 200 x 2.
                         Assert.Equal($"{1800.0:F2} m³", f.TxtKaziMiktari.Text)
                         ' Ctrl+Z goes through the form's key handler. It must put the corner back
                         ' at index 2 of the outline with level 100, restoring 1200 + 400 x 2 =
                         ' 2000 m³.
                         Cagir(f, "Form1_KeyDown", f, New KeyEventArgs(Keys.Control Or Keys.Z))
                         Assert.Equal(New PointF(30, 30), blok(2))
                         Assert.Contains(noktalar, Function(n) n.BlokAdi = "A Blok" AndAlso n.X = 30 AndAlso n.Y = 30 AndAlso n.TabiiZeminKotu = 100)
                         Assert.Equal($"{2000.0:F2} m³", f.TxtKaziMiktari.Text)
                     End Using
                 End Sub, ArsaVeBlokYanitlari().Concat({Dugme(DialogResult.Yes)}).ToArray())
        ' The last dialog is the confirmation for deleting the building point.
        Assert.Contains("Bina noktasını silmek", UI.Diyaloglar.Last())
    End Sub

    <Fact>
    Public Sub Arsa_noktasi_cizime_yapisir_sayi_olmayan_kotu_reddeder_ve_geri_alinir()
        Dim dxf = DosyaTestleri.OrnekDXF(1)
        Calistir(Sub()
                     Using f = AnaForm.Ac()
                         f.btnDXFYukle.PerformClick()
                         f.btnArsaNoktaEkle.PerformClick()
                         Dim olcek = CDbl(Alan(f, "scaleFactor"))
                         ' 3 divided by the scale turns 3 screen pixels into world units, so the
                         ' click lands just off corner (1000,2000). The point must snap exactly
                         ' onto that drawing corner.
                         Tikla(f, MouseButtons.Right, CSng(1000 + 3 / olcek), CSng(2000 + 3 / olcek))
                         Dim nokta = CType(Alan(f, "noktaBilgileri"), List(Of NoktaBilgisi)).Single()
                         ' The first level answer, abc, is refused. Its message is dialog 4, after
                         ' the file, unit, OK and level prompts; then 101 is accepted.
                         Assert.Equal({1000.0, 2000.0, 101.0}, {nokta.X, nokta.Y, nokta.TabiiZeminKotu})
                         Assert.Equal("ARSA", f.dgNOKTALAR.Rows(0).Cells("NoktaKimin").Value)
                         ' A single undo must remove the point from the plot outline, the point
                         ' list and the table together.
                         Cagir(f, "Form1_KeyDown", f, New KeyEventArgs(Keys.Control Or Keys.Z))
                         Assert.Empty(CType(Alan(f, "arsaNoktalari"), List(Of PointF)))
                         Assert.Empty(CType(Alan(f, "noktaBilgileri"), List(Of NoktaBilgisi)))
                         Assert.Equal(0, f.dgNOKTALAR.Rows.Count)
                     End Using
                 End Sub, Yaz(dxf), Sec("Metre"), Dugme(DialogResult.OK), Yaz("abc", "100"), Dugme(DialogResult.OK), Yaz("101", "100"))
        Assert.Contains("Geçerli bir tabii zemin kotu", UI.Diyaloglar(4))
    End Sub

    <Fact>
    Public Sub Yeni_blok_sonraki_harfi_onerir_var_olan_adi_reddeder_ve_secilen_bloga_nokta_eklenir()
        Dim oneri = ""
        Calistir(Sub()
                     Using f = AnaForm.Ac()
                         ' A Blok already exists, so the first click proposes B Blok. The answer
                         ' captures that proposal and sends no text of its own. The second click
                         ' is given A Blok and refuses it.
                         f.btnYeniBlokEkle.PerformClick()
                         f.btnYeniBlokEkle.PerformClick()
                         ' With two blocks present, adding building points first asks which block
                         ' to use. It is answered by picking B Blok in the list box and pressing
                         ' TAMAM.
                         f.btnBinaNoktaEkle.PerformClick()
                         NoktalarEkle(f, New PointF(0, 0), New PointF(10, 0), New PointF(10, 10))
                         Dim bloklar = CType(Alan(f, "binaBloklari"), SortedDictionary(Of String, List(Of PointF)))
                         ' The SortedDictionary keeps the names in order. The refused duplicate
                         ' name adds no third key.
                         Assert.Equal({"A Blok", "B Blok"}, bloklar.Keys)
                         Assert.Empty(bloklar("A Blok"))
                         Assert.Equal(3, bloklar("B Blok").Count)
                         Assert.All(CType(Alan(f, "noktaBilgileri"), List(Of NoktaBilgisi)), Sub(n) Assert.Equal("B Blok", n.BlokAdi))
                     End Using
                 End Sub,
                 Sub(d)
                     oneri = Kontroller(d).OfType(Of TextBox)().Single().Text
                     Yaz()(d)
                 End Sub,
                 Dugme(DialogResult.OK), Yaz("A Blok"), Dugme(DialogResult.OK),
                 Sub(d)
                     Kontroller(d).OfType(Of ListBox)().Single().SelectedItem = "B Blok"
                     Kontroller(d).OfType(Of Button)().Single(Function(b) b.Text = "TAMAM").PerformClick()
                 End Sub,
                 Dugme(DialogResult.OK), Yaz("100", "100"), Yaz("100", "100"), Yaz("100", "100"))
        Assert.Equal("B Blok", oneri)
        ' Dialog 3 is the refusal of the duplicate name, and dialog 5 is the message naming the
        ' chosen block.
        Assert.Contains("zaten var", UI.Diyaloglar(3))
        Assert.Contains("(B Blok)", UI.Diyaloglar(5))
    End Sub

    <Fact>
    Public Sub Temel_alt_kotu_sayi_olmayani_reddeder_sayiyi_alir()
        Calistir(Sub()
                     Using f = AnaForm.Ac()
                         ArsaVeBlok(f)
                         Dim taklar = CType(Alan(f, "blokTemelAltKotlari"), Dictionary(Of String, Double))
                         ' A second click at the block centre asks for the foundation level again.
                         ' The non-numeric answer is refused, and 98 stays in place.
                         Tikla(f, MouseButtons.Left, 20, 20)
                         Assert.Equal(98.0, taklar("A Blok"))
                         Tikla(f, MouseButtons.Left, 20, 20)
                         Assert.Equal(97.0, taklar("A Blok"))
                     End Using
                 End Sub, ArsaVeBlokYanitlari().Concat({Yaz("yok"), Dugme(DialogResult.OK), Yaz("97"), Dugme(DialogResult.OK)}).ToArray())
        ' Index 11 comes from the ten setup dialogs plus the refused input at index 10.
        Assert.Contains("Geçerli bir sayısal değer", UI.Diyaloglar(11))
    End Sub

    <Fact>
    Public Sub Nokta_kotu_duzenleyicide_degisir_toplamlar_yenilenir_ctrl_z_geri_alir()
        Dim onerilen = ""
        Calistir(Sub()
                     Using f = AnaForm.Ac()
                         ArsaVeBlok(f)
                         ' The left click at (33,33) picks the nearby corner (30,30) and opens its
                         ' editor. The editor's first box shows the current level 100.00 and is
                         ' answered 103.
                         Tikla(f, MouseButtons.Left, 33, 33)
                         Dim nokta = CType(Alan(f, "noktaBilgileri"), List(Of NoktaBilgisi)).Single(Function(n) n.X = 30 AndAlso n.Y = 30 AndAlso n.NoktaTipi = "Bina")
                         Assert.Equal(103.0, nokta.TabiiZeminKotu)
                         ' Garden 1200, block 400 x (100.75 - 98).
                         Assert.Equal($"{2300.0:F2} m³", f.TxtKaziMiktari.Text)
                         ' Undo returns the level to 100 and the total to 1200 + 800 = 2000 m³.
                         Cagir(f, "Form1_KeyDown", f, New KeyEventArgs(Keys.Control Or Keys.Z))
                         Assert.Equal(100.0, nokta.TabiiZeminKotu)
                         Assert.Equal($"{2000.0:F2} m³", f.TxtKaziMiktari.Text)
                     End Using
                 End Sub, ArsaVeBlokYanitlari().Concat({
                     Sub(d)
                         onerilen = Kontroller(d).OfType(Of TextBox)().First().Text
                         Yaz("103", "100")(d)
                     End Sub}).ToArray())
        Assert.Equal(100.0.ToString("F2"), onerilen)
        ' The editor's title names the block and the point number; corner (30,30) is the third
        ' point of A Blok.
        Assert.Contains("A Blok 3. Nokta", UI.Diyaloglar.Last())
    End Sub

    <Fact>
    Public Sub Hesapla_noktasiz_ve_temel_alt_kotusuz_reddeder()
        Calistir(Sub()
                     Using f = AnaForm.Ac()
                         ' With no points, the handler stops at the first message. With a plot
                         ' point but no foundation level, it stops at the second, so neither OK
                         ' reaches the results box.
                         Cagir(f, "btnHesapla_Click", f.btnHesapla, EventArgs.Empty)
                         f.btnArsaNoktaEkle.PerformClick()
                         NoktalarEkle(f, New PointF(0, 0))
                         Cagir(f, "btnHesapla_Click", f.btnHesapla, EventArgs.Empty)
                     End Using
                 End Sub, Dugme(DialogResult.OK), Yaz("100", "100"), Dugme(DialogResult.OK))
        Assert.Contains("en az bir nokta", UI.Diyaloglar(0))
        ' Index 2 follows the level prompt of the single plot point.
        Assert.Contains("temel alt kotu", UI.Diyaloglar(2))
    End Sub

    <Fact>
    Public Sub Yeni_her_seyi_temizle_cizimi_koruyarak_noktalari_siler()
        Dim dxf = DosyaTestleri.OrnekDXF(1)
        Calistir(Sub()
                     Using f = AnaForm.Ac()
                         f.btnDXFYukle.PerformClick()
                         f.btnArsaNoktaEkle.PerformClick()
                         NoktalarEkle(f, New PointF(1000, 2000))
                         ' Clearing, confirmed Yes, drops the points but keeps all six entities
                         ' read from the drawing: two lines, a circle, an LWPOLYLINE, an arc and a
                         ' POLYLINE.
                         f.btnTemizle.PerformClick()
                         Assert.Empty(CType(Alan(f, "noktaBilgileri"), List(Of NoktaBilgisi)))
                         Assert.Empty(CType(Alan(f, "arsaNoktalari"), List(Of PointF)))
                         Assert.Equal(6, CType(Alan(f, "entities"), ICollection).Count)
                         f.btnArsaNoktaEkle.PerformClick()
                         NoktalarEkle(f, New PointF(1000, 2000))
                         ' Ctrl+N, confirmed Yes, also drops the drawing. It resets the blocks to
                         ' the single A Blok and sets the title to a new project.
                         Cagir(f, "Form1_KeyDown", f, New KeyEventArgs(Keys.Control Or Keys.N))
                         Assert.Empty(CType(Alan(f, "noktaBilgileri"), List(Of NoktaBilgisi)))
                         Assert.Equal(0, CType(Alan(f, "entities"), ICollection).Count)
                         Assert.Empty(CType(Alan(f, "dxfData"), DXFData).Lines)
                         Assert.Equal({"A Blok"}, CType(Alan(f, "binaBloklari"), SortedDictionary(Of String, List(Of PointF))).Keys)
                         Assert.EndsWith("Yeni Proje", f.Text)
                     End Using
                 End Sub, Yaz(dxf), Sec("Metre"), Dugme(DialogResult.OK), Yaz("100", "100"), Dugme(DialogResult.Yes),
                          Yaz("100", "100"), Dugme(DialogResult.Yes))
    End Sub

    <Fact>
    Public Sub Plan_yakinlasir_uzaklasir_sigdirir_kaydirilir_ve_blok_yazisi_tasinir()
        Calistir(Sub()
                     Using f = AnaForm.Ac()
                         ArsaVeBlok(f)
                         ' Fitting the 40-unit plot leaves a 20% margin: the scale is the smaller
                         ' of 0.8 times each panel side divided by 40. offsetX becomes -20, the
                         ' negative of the plot centre.
                         f.btnZoomExtends.PerformClick()
                         Dim olcek = Math.Min(f.Panel_Vaziyet.Width * 0.8 / 40, f.Panel_Vaziyet.Height * 0.8 / 40)
                         Assert.Equal(olcek, CDbl(Alan(f, "scaleFactor")), 6)
                         Assert.Equal(-20.0, CDbl(Alan(f, "offsetX")), 6)
                         ' Zooming in multiplies the scale by 1.2, and zooming out divides it
                         ' back.
                         f.btnZoomIn.PerformClick()
                         Assert.Equal(olcek * 1.2, CDbl(Alan(f, "scaleFactor")), 6)
                         f.btnZoomOut.PerformClick()
                         Assert.Equal(olcek, CDbl(Alan(f, "scaleFactor")), 6)
                         ' A wheel delta of 120 acts as one zoom-in step of 1.2.
                         Cagir(f, "Panel_Vaziyet_MouseWheel", f.Panel_Vaziyet, New MouseEventArgs(MouseButtons.None, 0, 0, 0, 120))
                         olcek *= 1.2
                         Assert.Equal(olcek, CDbl(Alan(f, "scaleFactor")), 6)
                         ' Outside move mode, a left drag of 60 pixels along X pans the view. It
                         ' adds 60 divided by the scale in world units to offsetX.
                         Dim e As New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)
                         Cagir(f, "Panel_Vaziyet_MouseDown", f.Panel_Vaziyet, e)
                         Cagir(f, "Panel_Vaziyet_MouseMove", f.Panel_Vaziyet, New MouseEventArgs(MouseButtons.Left, 0, 65, 5, 0))
                         Cagir(f, "Panel_Vaziyet_MouseUp", f.Panel_Vaziyet, e)
                         Assert.Equal(-20.0 + 60 / olcek, CDbl(Alan(f, "offsetX")), 6)
                         ' In move mode, the drag starts on the block label's screen point, found
                         ' by WorldToScreen about the panel centre, and ends 15 world units
                         ' higher. The label must follow to within rounding of the integer pixels.
                         f.btnNesneTasi.PerformClick()
                         Dim merkez As New PointF(f.Panel_Vaziyet.Width / 2.0F, f.Panel_Vaziyet.Height / 2.0F)
                         Dim ekran = Function(x As Single, y As Single) CType(Cagir(f, "WorldToScreen", New PointF(x, y), CDbl(merkez.X), CDbl(merkez.Y)), PointF)
                         Dim yazilar = CType(Alan(f, "blokTextWorldPositions"), Dictionary(Of String, PointF))
                         Dim ilk = yazilar("A Blok")
                         Dim bas = ekran(ilk.X, ilk.Y), son = ekran(ilk.X, ilk.Y + 15)
                         Cagir(f, "Panel_Vaziyet_MouseDown", f.Panel_Vaziyet, New MouseEventArgs(MouseButtons.Left, 1, CInt(bas.X), CInt(bas.Y), 0))
                         Cagir(f, "Panel_Vaziyet_MouseMove", f.Panel_Vaziyet, New MouseEventArgs(MouseButtons.Left, 0, CInt(son.X), CInt(son.Y), 0))
                         Cagir(f, "Panel_Vaziyet_MouseUp", f.Panel_Vaziyet, New MouseEventArgs(MouseButtons.Left, 1, CInt(son.X), CInt(son.Y), 0))
                         Assert.Equal(ilk.Y + 15, yazilar("A Blok").Y, 0)
                         Assert.StartsWith("Taşıma tamamlandı", f.Hangiislemde.Text)
                     End Using
                 End Sub, ArsaVeBlokYanitlari())
    End Sub

    <Fact>
    Public Sub Uc_boyutlu_gorunum_doner_kaydirilir_yakinlasir_ve_tuslarla_doner()
        ' The values read inside the 3D window's answer are collected here and compared once,
        ' after Calistir returns.
        Dim sonuc As New List(Of Single)
        Calistir(Sub()
                     Using f = AnaForm.Ac()
                         ArsaVeBlok(f)
                         f.btn_3dGoster.PerformClick()
                     End Using
                 End Sub, ArsaVeBlokYanitlari().Concat({
                     Sub(d)
                         Dim oku = Sub(ad As String) sonuc.Add(CSng(Alan(d, ad)))
                         ' A 10-pixel left drag sets rotationY to 8.
                         Cagir(d, "Form3DGoster_MouseDown", d, New MouseEventArgs(MouseButtons.Left, 1, 100, 100, 0))
                         Cagir(d, "Form3DGoster_MouseMove", d, New MouseEventArgs(MouseButtons.Left, 0, 110, 100, 0))
                         Cagir(d, "Form3DGoster_MouseUp", d, New MouseEventArgs(MouseButtons.Left, 1, 110, 100, 0))
                         oku("rotationY")
                         ' A 40-pixel right drag pans the view. The offset change multiplied by
                         ' scale gives back the 40 pixels.
                         Cagir(d, "Form3DGoster_MouseDown", d, New MouseEventArgs(MouseButtons.Right, 1, 100, 100, 0))
                         Dim x0 = CSng(Alan(d, "offsetX"))
                         Cagir(d, "Form3DGoster_MouseMove", d, New MouseEventArgs(MouseButtons.Right, 0, 140, 100, 0))
                         Cagir(d, "Form3DGoster_MouseUp", d, New MouseEventArgs(MouseButtons.Right, 1, 140, 100, 0))
                         sonuc.Add((CSng(Alan(d, "offsetX")) - x0) * CSng(Alan(d, "scale")))
                         ' One wheel step sets zoom to 1.1.
                         Cagir(d, "Form3DGoster_MouseWheel", d, New MouseEventArgs(MouseButtons.None, 0, 0, 0, 120))
                         oku("zoom")
                         ' R resets rotationY to 0 and zoom to 1.
                         Cagir(d, "Form3DGoster_KeyDown", d, New KeyEventArgs(Keys.R))
                         oku("rotationY")
                         oku("zoom")
                         ' Turned half round, the model turns about the window's centre and stays in it.
                         Cagir(d, "Form3DGoster_MouseDown", d, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                         Cagir(d, "Form3DGoster_MouseMove", d, New MouseEventArgs(MouseButtons.Left, 0, 225, 0, 0))
                         Dim merkez As New PointF(d.ClientSize.Width / 2.0F, d.ClientSize.Height / 2.0F)
                         ' The window centre at height 0 must map onto itself, giving offsets of 0
                         ' and 0.
                         Dim donmus = CType(Cagir(d, "Apply3DTransformation", merkez, 0.0), PointF)
                         sonuc.AddRange({donmus.X - merkez.X, donmus.Y - merkez.Y})
                         Cagir(d, "Form3DGoster_KeyDown", d, New KeyEventArgs(Keys.Escape))
                     End Sub}).ToArray())
        ' Values are rounded to three places to absorb single-precision error. The order is
        ' rotation, pan, zoom, the reset rotation and zoom, then the two centre offsets.
        Assert.Equal({8.0F, 40.0F, 1.1F, 0.0F, 1.0F, 0.0F, 0.0F}, sonuc.Select(Function(v) CSng(Math.Round(v, 3))))
    End Sub
End Class
