<Collection("UI")>
Public Class AnaFormTestleri
    ''' <summary>Plot 0..40 square and block "A Blok" 10..30 square, olcek 1, plot 101/100, block TZK 100, TAK 98.</summary>
    Friend Shared Sub ArsaVeBlok(f As Form1)
        f.txtOlcek.Text = "1"
        f.btnArsaNoktaEkle.PerformClick()
        NoktalarEkle(f, Kare(0, 0, 40))
        f.btnBinaNoktaEkle.PerformClick()
        NoktalarEkle(f, Kare(10, 10, 20))
        Tikla(f, MouseButtons.Left, 20, 20)
    End Sub

    Friend Shared Function ArsaVeBlokYanitlari() As Action(Of Form)()
        Return Kotlar(4, "101", "100").Concat(Kotlar(4, "100", "100")).Concat({Yaz("98"), Dugme(DialogResult.OK)}).ToArray()
    End Function

    <Fact>
    Public Sub Program_kendi_baslangiciyla_acilir_ve_cikar()
        Calistir(Sub()
                     RegistryHelper.Kaydet("GuncellemeKontrolu", "YAPMA")
                     Dim ana As Form1 = Nothing
                     Dim baslik = "", hesaplaAcik = False, skt As Date
                     Dim z As New System.Windows.Forms.Timer With {.Interval = 100}
                     AddHandler z.Tick, Sub()
                                            ana = Application.OpenForms.OfType(Of Form1)().FirstOrDefault()
                                            If ana Is Nothing OrElse Not ana.Text.Contains("Yeni Proje") Then Return
                                            z.Stop()
                                            baslik = ana.Text
                                            hesaplaAcik = ana.btnHesapla.Enabled
                                            skt = ana.SKT()
                                            ana.CIKToolStripMenuItem.PerformClick()
                                        End Sub
                     z.Start()
                     Call New Global.HafriyatHesap.My.MyApplication().Run({})
                     z.Dispose()
                     Assert.StartsWith("Hafriyat Hesap  Ver. ", baslik)
                     Assert.Equal(Date.Today <= skt, hesaplaAcik)
                     Assert.True(ana.IsDisposed OrElse Not ana.Visible)
                 End Sub, Dugme(DialogResult.Yes))
        Assert.Contains("Programdan çıkmak", UI.Diyaloglar.Single())
    End Sub

    <Fact>
    Public Sub Hesapla_eklenen_noktalardan_kazi_ve_dolguyu_bulur()
        Calistir(Sub()
                     Using f = AnaForm.Ac()
                         ArsaVeBlok(f)
                         Cagir(f, "btnHesapla_Click", f.btnHesapla, EventArgs.Empty)
                         ' Garden (1600 - 400) x 1 m cut, block 400 x (100 - 98) cut.
                         Assert.Equal($"{2000.0:F2} m³", f.TxtKaziMiktari.Text)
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
                         Dim noktalar = CType(Alan(f, "noktaBilgileri"), List(Of NoktaBilgisi))
                         Dim gecmis = CType(Alan(f, "noktaGecmisi"), ICollection)
                         ' Filling the table after each add changed no level and recorded no edit.
                         Assert.Equal(100.123, noktalar(0).TabiiZeminKotu)
                         Assert.Equal(4, gecmis.Count)
                         f.btnNesneTasi.PerformClick()
                         f.btnNesneTasi.PerformClick()
                         Tikla(f, MouseButtons.Right, 0, 0)
                         Assert.Equal(3, f.dgNOKTALAR.Rows.Count)
                         f.chkDuzenlemeKorumali.Checked = False
                         f.dgNOKTALAR.CurrentCell = f.dgNOKTALAR.Rows(1).Cells(0)
                         Assert.Equal(1, Alan(f, "seciliNoktaIndex"))
                         Assert.Equal("Arsa", Alan(f, "seciliNoktaTipi"))
                         Dim onceki = f.TxtKaziMiktari.Text
                         f.dgNOKTALAR.Rows(1).Cells("TabiZeminKotu").Value = "105"
                         Assert.Equal(105.0, noktalar.Single(Function(n) n.X = 40 AndAlso n.Y = 40).TabiiZeminKotu)
                         Assert.NotEqual(onceki, f.TxtKaziMiktari.Text)
                     End Using
                 End Sub, Kotlar(4, "100.123", "100").Concat({Dugme(DialogResult.Yes)}).ToArray())
        Assert.DoesNotContain(UI.Diyaloglar, Function(d) d.Contains("bulunamadı"))
    End Sub

    <Fact>
    Public Sub Bina_noktasi_sag_tikla_silinir_ve_ctrl_z_ile_yerine_doner()
        Calistir(Sub()
                     Using f = AnaForm.Ac()
                         ArsaVeBlok(f)
                         Dim blok = CType(Alan(f, "binaBloklari"), SortedDictionary(Of String, List(Of PointF)))("A Blok")
                         Dim noktalar = CType(Alan(f, "noktaBilgileri"), List(Of NoktaBilgisi))
                         f.btnNesneTasi.PerformClick()
                         f.btnNesneTasi.PerformClick()
                         Tikla(f, MouseButtons.Right, 30, 30)
                         Assert.Equal(3, blok.Count)
                         Assert.DoesNotContain(noktalar, Function(n) n.NoktaTipi = "Bina" AndAlso n.X = 30 AndAlso n.Y = 30)
                         ' Garden (1600 - 200) x 1, block triangle 200 x 2.
                         Assert.Equal($"{1800.0:F2} m³", f.TxtKaziMiktari.Text)
                         Cagir(f, "Form1_KeyDown", f, New KeyEventArgs(Keys.Control Or Keys.Z))
                         Assert.Equal(New PointF(30, 30), blok(2))
                         Assert.Contains(noktalar, Function(n) n.BlokAdi = "A Blok" AndAlso n.X = 30 AndAlso n.Y = 30 AndAlso n.TabiiZeminKotu = 100)
                         Assert.Equal($"{2000.0:F2} m³", f.TxtKaziMiktari.Text)
                     End Using
                 End Sub, ArsaVeBlokYanitlari().Concat({Dugme(DialogResult.Yes)}).ToArray())
        Assert.Contains("Bina noktasını silmek", UI.Diyaloglar.Last())
    End Sub
End Class
