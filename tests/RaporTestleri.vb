''' <summary>
''' Builds a plot and block, opens the report and prints it. It then waits for a fresh PDF in the
''' user's PDF folder and checks that the file holds four landscape pages.
''' </summary>
<Collection("UI")>
Public Class RaporTestleri
    <Fact>
    Public Sub Rapor_acilir_ve_dort_sayfasi_yaziciya_basilir()
        Dim klasor = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        ' Set one second early so that a file stamped in the same second as the start still
        ' counts.
        Dim basla = DateTime.Now.AddSeconds(-1)
        Dim rapor As RaporForm = Nothing
        Calistir(Sub()
                     Using f = AnaForm.Ac()
                         AnaFormTestleri.ArsaVeBlok(f)
                         Cagir(f, "btnRapor_Click", f.btnRapor, EventArgs.Empty)
                     End Using
                 End Sub, AnaFormTestleri.ArsaVeBlokYanitlari().Concat({
                     Sub(r)
                         rapor = CType(r, RaporForm)
                         rapor.btnYazdir.PerformClick()
                     End Sub,
                     Dugme(DialogResult.OK), Dugme(DialogResult.No), Dugme(DialogResult.OK), Sub(r) r.Close()}).ToArray())
        Assert.Contains("başarıyla tamamlandı", UI.Diyaloglar(UI.Diyaloglar.Count - 2))
        Dim pdf As FileInfo = Nothing
        Dim son = DateTime.Now.AddSeconds(30)
        While pdf Is Nothing AndAlso DateTime.Now < son
            Threading.Thread.Sleep(200)
            ' Only a non-empty PDF written since the start counts; the folder is polled every 200
            ' ms for up to 30 seconds.
            pdf = If(Directory.Exists(klasor), New DirectoryInfo(klasor).GetFiles("*.pdf").FirstOrDefault(Function(d) d.LastWriteTime >= basla AndAlso d.Length > 0), Nothing)
        End While
        Assert.NotNull(pdf)
        ' A further pause lets a file that is still being written be read whole.
        Threading.Thread.Sleep(500)
        Dim icerik = Text.Encoding.ASCII.GetString(File.ReadAllBytes(pdf.FullName))
        ' The [^s] keeps the /Pages tree node out of the count.
        Assert.Equal(4, Text.RegularExpressions.Regex.Matches(icerik, "/Type\s*/Page[^s]").Count)
        ' The printed document itself is set up landscape, as the report is laid out.
        Dim sayfalar = Text.RegularExpressions.Regex.Matches(icerik, "/MediaBox\s*\[\s*0 0 (\d+) (\d+)").Cast(Of Text.RegularExpressions.Match)()
        Assert.Equal(4, sayfalar.Count(Function(m) CInt(m.Groups(1).Value) > CInt(m.Groups(2).Value)))
    End Sub
End Class
