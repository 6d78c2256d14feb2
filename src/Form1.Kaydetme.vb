' Implements the Save command and the update-check command for the main form. Saving gathers the
' form's in-memory drawing state and the project and author fields into a HafriyatProjesi, writes
' it locally with ProjeJsonSerializer, then uploads a summary to Firebase. After that it remembers
' the path, refreshes the title and status text and stores registry information. The update-check
' handler disables its menu item while CheckForUpdatesAsync runs.
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Net.Http
Imports System.Text.Json
Imports System.Text.Json.Nodes
Imports System.Text.Json.Serialization
Imports Microsoft.Win32
Imports Newtonsoft.Json


Partial Public Class Form1
    Inherits Form

    ''' <summary>
    ''' Any exception while choosing the path, filling the project or writing the file lands in the
    ''' catch. The remaining steps are then skipped and mevcutProjeDosyasi keeps its old value.
    ''' </summary>
    Private Async Sub KaydetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles KaydetToolStripMenuItem.Click
        Try
            ' Proje adı belirle
            Dim projeAdi As String = ""
            ' Every branch that continues assigns this, because the cancel branch returns before
            ' it is read.
            Dim dosyaYolu As String

            ' Eğer mevcut proje dosyası yoksa kaydetme dialogu göster
            If String.IsNullOrEmpty(mevcutProjeDosyasi) Then
                Using dialog As New SaveFileDialog
                    dialog.Filter = $"Hafriyat Projesi (*{projeDosyaUzantisi})|*{projeDosyaUzantisi}|Tüm Dosyalar (*.*)|*.*"
                    dialog.Title = "Projeyi Kaydet"
                    dialog.DefaultExt = projeDosyaUzantisi

                    If dialog.ShowDialog() = DialogResult.OK Then
                        dosyaYolu = dialog.FileName
                        ' A chosen path ending in "Ada 12" plus the extension gives the project
                        ' name "Ada 12".
                        projeAdi = Path.GetFileNameWithoutExtension(dosyaYolu)
                    Else
                        Return ' Kullanıcı iptal etti
                    End If
                End Using
            Else
                dosyaYolu = mevcutProjeDosyasi
                projeAdi = Path.GetFileNameWithoutExtension(dosyaYolu)
            End If

            ' Yeni HafriyatProjesi oluştur
            Dim proje As New HafriyatProjesi()
            proje.ProjeAdi = projeAdi
            proje.KayitTarihi = DateTime.Now
            proje.NoktaBilgileri = noktaBilgileri
            proje.DxfBirim = dxfBirim
            proje.Olcek = txtOlcek.Text
            proje.MevcutBinaBlokAdi = mevcutBinaBlokAdi

            ' Arsa noktalarını listelere çevir
            proje.ArsaNoktaX.Clear()
            proje.ArsaNoktaY.Clear()
            ' Points are split into two parallel lists, so index i in ArsaNoktaX and ArsaNoktaY is
            ' the same point. Anything that reads them back must pair them by index.
            For Each nokta In arsaNoktalari
                proje.ArsaNoktaX.Add(nokta.X)
                proje.ArsaNoktaY.Add(nokta.Y)
            Next

            ' Bina bloklarını kaydet
            proje.BinaBloklari.Clear()
            For Each kvp In binaBloklari
                ' Each dictionary entry becomes one BlokData, keeping its key and value together
                ' in list form.
                proje.BinaBloklari.Add(New BlokData(kvp.Key, kvp.Value))
            Next

            ' Blok temel alt kotlarını kaydet
            proje.BlokTemelAltKotlari.Clear()
            For Each kvp In blokTemelAltKotlari
                proje.BlokTemelAltKotlari.Add(New BlokKotData(kvp.Key, kvp.Value))
            Next

            ' DXF verisini kaydet
            proje.DXFData = dxfData

            ' Blok text pozisyonlarını kaydet
            proje.BlokTextPositionsX.Clear()
            proje.BlokTextPositionsY.Clear()
            proje.BlokTextPositionsKeys.Clear()
            ' Keys and coordinates go into three lists in the same order, so index i in all three
            ' describes one block label position.
            For Each kvp In blokTextWorldPositions
                proje.BlokTextPositionsKeys.Add(kvp.Key)
                proje.BlokTextPositionsX.Add(kvp.Value.X)
                proje.BlokTextPositionsY.Add(kvp.Value.Y)
            Next

            ' Proje bilgileri
            proje.Il = If(ProjeBilgileri.cmbIl.SelectedItem?.ToString(), "")
            proje.Ilce = If(ProjeBilgileri.cmbIlce.SelectedItem?.ToString(), "")
            proje.Mahalle = ProjeBilgileri.txtMahalle.Text
            proje.PaftaNo = ProjeBilgileri.txtPaftaNo.Text
            proje.AdaNo = ProjeBilgileri.txtAdaNo.Text
            proje.ParselNo = ProjeBilgileri.txtParselNo.Text

            ' Müellif bilgileri
            proje.MalSahibi = MuellfBilgileri.txtMalsahibi.Text
            proje.Mimar = MuellfBilgileri.TxtMimar.Text
            proje.InsaatMuhendisi = MuellfBilgileri.txtINSMUH.Text
            proje.HaritaMuhendisi = MuellfBilgileri.txtHARITAMUH.Text

            ' JSON olarak kaydet
            ProjeJsonSerializer.SerializeToFile(proje, dosyaYolu)

            ' Firebase'e de kaydet
            Await FirebaseKaydet(proje, dosyaYolu)

            ' The path is stored only after a successful write, so later saves go straight to this
            ' file without the dialog.
            mevcutProjeDosyasi = dosyaYolu

            ' Başlığı güncelle
            Me.Text = "Hafriyat Hesap  Ver. " & My.Application.Info.Version.ToString() & " - " & dosyaYolu
            Hangiislemde.Text = $"Proje başarıyla kaydedildi: {dosyaYolu}"
            KaydetRegistryBilgileri()

            ' Başarı mesajı
            MessageBox.Show($"Proje başarıyla kaydedildi: {dosyaYolu}", "Kayıt Başarılı", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show($"Proje kaydedilirken hata oluştu: {ex.Message}", "Kayıt Hatası", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Only a summary is uploaded: names, scale, unit, the project and author fields, and item
    ''' counts. DXF data and coordinates are not sent. Exceptions are caught inside so the caller
    ''' continues either way.
    ''' </summary>
    Private Async Function FirebaseKaydet(proje As HafriyatProjesi, dosyaYolu As String) As Task
        ' The version is read outside the Try and sent as the Versiyon field.
        Dim versiyon As String = My.Application.Info.Version.ToString()
        Try
            Dim userId As String = UserIdentityHelper.GetFirebaseUserId()

            Dim firebaseService As New FirebaseService()
            Dim firebaseData = New With {
                .projeAdi = proje.ProjeAdi,
                .kayitTarihi = proje.KayitTarihi.ToString("yyyy-MM-dd HH:mm:ss"),
                .dosyaYolu = dosyaYolu,
                .olcek = proje.Olcek,
                .dxfBirim = proje.DxfBirim,
                .mevcutBinaBlokAdi = proje.MevcutBinaBlokAdi,
                .noktaBilgileriCount = If(proje.NoktaBilgileri Is Nothing, 0, proje.NoktaBilgileri.Count),
                .arsaNoktaCount = proje.ArsaNoktaX.Count,
                .binaBlokSayisi = proje.BinaBloklari.Count,
                .temelAltKotusayısı = proje.BlokTemelAltKotlari.Count,
                .blokTextPositionsCount = proje.BlokTextPositionsKeys.Count,
                .projeBilgileri = New With {
                    .il = proje.Il,
                    .ilce = proje.Ilce,
                    .mahalle = proje.Mahalle,
                    .paftaNo = proje.PaftaNo,
                    .adaNo = proje.AdaNo,
                    .parselNo = proje.ParselNo
                },
                .muellifBilgileri = New With {
                    .malSahibi = proje.MalSahibi,
                    .mimar = proje.Mimar,
                    .insaatMuhendisi = proje.InsaatMuhendisi,
                    .haritaMuhendisi = proje.HaritaMuhendisi
                },
                .Versiyon = versiyon,
                .localSaveTime = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
            }

            ' Proje adını Firebase için güvenli hale getir
            Dim safeProjeAdi As String = proje.ProjeAdi.Replace(" ", "_") _
                                                           .Replace(".", "_") _
                                                           .Replace("#", "_") _
                                                           .Replace("$", "_") _
                                                           .Replace("[", "_") _
                                                           .Replace("]", "_") _
                                                           .Replace("/", "_")

            ' Space, dot, #, $, [, ] and / are replaced with underscores because Firebase keys
            ' cannot contain ., #, $, [, ] or /. For example, "Ada 12.1" becomes "Ada_12_1" under
            ' userId/projeler. Names that map to the same safe name share one path.
            Dim projePath As String = $"{userId}/projeler/{safeProjeAdi}"

            ' Firebase'e kaydet
            Await firebaseService.PutDataAsync(projePath, firebaseData)
        Catch ex As Exception
        End Try
    End Function


    '========================Güncelleme===========================
    Private Async Sub GuncellemeKontrolüYapToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GuncellemeKontrolüYapToolStripMenuItem.Click
        ' The status text is set before the await so it shows while the check runs.
        Hangiislemde.Text = "Güncelleme kontrol ediliyor..."
        ' TryCast leaves menuItem as Nothing if sender is not a menu item, and the guards below
        ' then skip the enable and disable steps.
        Dim menuItem As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
        If menuItem IsNot Nothing Then
            ' Disabling the item while awaiting stops repeated clicks from starting overlapping
            ' checks.
            menuItem.Enabled = False
        End If
        Try
            Await CheckForUpdatesAsync(False, True)
        Finally
            ' Finally re-enables the item even when CheckForUpdatesAsync throws, so the command
            ' never stays greyed out.
            If menuItem IsNot Nothing Then
                menuItem.Enabled = True
            End If
        End Try
    End Sub
End Class
