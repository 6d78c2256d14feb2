''' <summary>
''' Checks the project, author and about dialogs and the DXF export. Each dialog answer fills its
''' form and presses TAMAM, and the effect is read back either from the painted plan or from the
''' exported file. The default instances of ProjeBilgileri and MuellfBilgileri keep their text from
''' one test to the next, so tests clear the fields they rely on. Ciftler splits an exported DXF
''' into group code and value pairs. KoyuMavi paints the plan into a bitmap and counts dark blue
''' pixels in a region, which shows whether an information box was drawn.
''' </summary>
<Collection("UI")>
Public Class BilgiTestleri
    ''' <summary>Group code / value pairs of a DXF file.</summary>
    Private Shared Function Ciftler(yol As String) As List(Of (Kod As String, Deger As String))
        Dim satirlar = File.ReadAllLines(yol)
        ' Lines are taken two at a time, so an odd last line is dropped by the integer division.
        ' Both halves are trimmed because DXF pads group codes with spaces.
        Return Enumerable.Range(0, satirlar.Length \ 2).Select(Function(i) (satirlar(2 * i).Trim(), satirlar(2 * i + 1).Trim())).ToList()
    End Function

    ''' <summary>Dark blue pixels (the plan's project and owner boxes) inside an area of the painted plan.</summary>
    Private Shared Function KoyuMavi(f As Form1, alan As Func(Of Size, Rectangle)) As Integer
        Dim boyut = f.Panel_Vaziyet.Size
        Using resim As New Bitmap(boyut.Width, boyut.Height), g = Graphics.FromImage(resim)
            ' The paint handler draws into an offscreen bitmap the size of the panel, so the count
            ' does not depend on the window being on screen.
            Cagir(f, "Panel_Vaziyet_Paint", f.Panel_Vaziyet, New PaintEventArgs(g, New Rectangle(Point.Empty, boyut)))
            Dim r = alan(boyut)
            Dim sayi = 0
            For x = r.Left To r.Right - 1
                For y = r.Top To r.Bottom - 1
                    Dim c = resim.GetPixel(x, y)
                    ' Dark blue means a blue channel above 100 with red and green both below 60.
                    If c.B > 100 AndAlso c.R < 60 AndAlso c.G < 60 Then sayi += 1
                Next
            Next
            Return sayi
        End Using
    End Function

    <Fact>
    Public Sub DXF_disa_aktarim_katmanlari_kapali_cokgenleri_ve_yazilari_yazar()
        Dim yol = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".dxf")
        Calistir(Sub()
                     Dim muellif = Global.HafriyatHesap.My.MyProject.Forms.MuellfBilgileri
                     ' The author form is a default instance that outlives this test, so the owner
                     ' name is cleared in Finally even when the export throws.
                     muellif.txtMalsahibi.Text = "Ayşe Yılmaz"
                     Try
                         Using f = AnaForm.Ac()
                             AnaFormTestleri.ArsaVeBlok(f)
                             f.btnDXFExport.PerformClick()
                         End Using
                     Finally
                         muellif.txtMalsahibi.Text = ""
                     End Try
                 End Sub, AnaFormTestleri.ArsaVeBlokYanitlari().Concat({Yaz(yol), Dugme(DialogResult.OK)}).ToArray())
        Dim c = Ciftler(yol)
        ' Each layer record opens with the pair 0/LAYER, and the pair after it carries the layer
        ' name.
        Dim katmanlar = c.Select(Function(p, i) (p, i)).Where(Function(t) t.p.Deger = "LAYER" AndAlso t.p.Kod = "0").Select(Function(t) c(t.i + 1).Deger)
        Assert.Equal({"0", "ARSA", "BINA", "TEXT", "PROJE_BILGI", "MAL_SAHIBI"}, katmanlar)
        Dim cokgenler = c.Select(Function(p, i) i).Where(Function(i) c(i).Deger = "LWPOLYLINE").ToList()
        Assert.Equal({"ARSA", "BINA"}, cokgenler.Select(Function(i) c(i + 1).Deger))
        ' After each polyline's layer come the vertex count 4 and the flag 1, which DXF uses to
        ' mark a closed polyline.
        Assert.All(cokgenler, Sub(i) Assert.Equal({"4", "1"}, {c(i + 2).Deger, c(i + 3).Deger}))
        Dim yazilar = c.Where(Function(p) p.Kod = "1").Select(Function(p) p.Deger).ToList()
        Assert.Contains("A Blok", yazilar)
        ' The exported texts include the block label, its foundation level, the owner line with
        ' Turkish letters folded to ASCII, and the plot area 40 x 40 = 1600.
        Assert.Contains($"TAK: {98.0:F2}", yazilar)
        Assert.Contains("Ayse Yilmaz projesi", yazilar)
        Assert.Contains($"Arsa Alani: {1600.0:F2} m2", yazilar)
    End Sub

    <Fact>
    Public Sub Proje_bilgileri_ilin_ilcelerini_getirir_plana_ve_disa_aktarima_gecer()
        Dim yol = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".dxf")
        Dim ilceSayisi = 0, once = 0, sonra = 0
        Calistir(Sub()
                     Dim pb = Global.HafriyatHesap.My.MyProject.Forms.ProjeBilgileri
                     Using f = AnaForm.Ac()
                         ' Province and text fields are emptied first so that values left by other
                         ' tests cannot draw the box early.
                         pb.cmbIl.SelectedIndex = -1
                         For Each kutu In {pb.txtMahalle, pb.txtPaftaNo, pb.txtAdaNo, pb.txtParselNo}
                             kutu.Text = ""
                         Next
                         ' The project box region is the top-right 250 by 110 pixels. It holds no
                         ' dark blue before details are entered and some after.
                         Dim sagUst = Function(b As Size) New Rectangle(b.Width - 250, 0, 250, 110)
                         once = KoyuMavi(f, sagUst)
                         f.ProjeBilgileriniGirToolStripMenuItem.PerformClick()
                         sonra = KoyuMavi(f, sagUst)
                         f.btnDXFExport.PerformClick()
                     End Using
                 End Sub,
                 Sub(d)
                     Dim p = CType(d, ProjeBilgileri)
                     p.cmbIl.SelectedItem = "İzmir"
                     ilceSayisi = p.cmbIlce.Items.Count
                     p.cmbIlce.SelectedItem = "Karşıyaka"
                     p.txtAdaNo.Text = "1234"
                     p.BtnTAMAM.PerformClick()
                 End Sub, Yaz(yol), Dugme(DialogResult.OK))
        ' Choosing İzmir loads 30 districts. The export writes the three filled fields first,
        ' folded to ASCII.
        Assert.Equal(30, ilceSayisi)
        Assert.Equal(0, once)
        Assert.True(sonra > 0)
        Dim yazilar = Ciftler(yol).Where(Function(p) p.Kod = "1").Select(Function(p) p.Deger).ToList()
        Assert.Equal({"IL: Izmir", "ILCE: Karsiyaka", "ADA NO: 1234"}, yazilar.Take(3))
    End Sub

    <Fact>
    Public Sub Muellif_bilgileri_kayittan_gelir_mal_sahibi_planda_cizilir()
        Dim mimar = ""
        Dim once = 0, sonra = 0
        ' Written before the form opens so that the author form shows this architect name from the
        ' registry.
        RegistryHelper.Kaydet("SonMimar", "Mimar Sinan")
        Calistir(Sub()
                     Dim muellif = Global.HafriyatHesap.My.MyProject.Forms.MuellfBilgileri
                     Using f = AnaForm.Ac()
                         muellif.txtMalsahibi.Text = ""
                         ' The owner name is looked for in the bottom-left strip, 250 by 40
                         ' pixels.
                         Dim solAlt = Function(b As Size) New Rectangle(0, b.Height - 40, 250, 40)
                         once = KoyuMavi(f, solAlt)
                         f.MuellifBilgileriToolStripMenuItem.PerformClick()
                         sonra = KoyuMavi(f, solAlt)
                     End Using
                     muellif.txtMalsahibi.Text = ""
                 End Sub,
                 Sub(d)
                     Dim m = CType(d, MuellfBilgileri)
                     mimar = m.TxtMimar.Text
                     m.txtMalsahibi.Text = "Ayşe Yılmaz"
                     m.BtnTAMAM.PerformClick()
                 End Sub)
        Assert.Equal("Mimar Sinan", mimar)
        Assert.Equal(0, once)
        Assert.True(sonra > 0)
    End Sub

    <Fact>
    Public Sub Hakkinda_kutusu_surumu_gosterir()
        Dim metinler As New List(Of String)
        Calistir(Sub()
                     Using f = AnaForm.Ac()
                         f.HakkindaToolStripMenuItem1.PerformClick()
                     End Using
                 End Sub,
                 Sub(d)
                     Dim a = CType(d, AboutBox1)
                     metinler.AddRange({a.Text, a.LabelVersion.Text})
                     a.OKButton.PerformClick()
                 End Sub)
        Assert.Equal({"Hakkında HafriyatHesap", "Sürüm Notu: Sürüm 1.0.0.0"}, metinler)
    End Sub
End Class
