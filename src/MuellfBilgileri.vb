''' <summary>
''' Shows the saved profile values in its text boxes when the form loads, and closes when OK is
''' clicked. Editing the owner text box makes the main form's panel repaint. Nothing here writes the
''' text boxes back to the registry.
''' </summary>
Public Class MuellfBilgileri
    Private Sub BtnTAMAM_Click(sender As Object, e As EventArgs) Handles BtnTAMAM.Click
        Me.Close()
    End Sub
    Private Sub MuellfBilgileri_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        OncekiBilgileriYukle()
    End Sub

    Private Sub OncekiBilgileriYukle()
        Try
            ' Tüm profil bilgilerini oku
            Dim bilgiler = RegistryHelper.TumBilgileriOku()

            ' Registry'den okunan bilgileri formun TextBox'larına yükle
            If Not String.IsNullOrEmpty(bilgiler.mimar) Then TxtMimar.Text = bilgiler.mimar
            ' A field is filled only when the stored value is non-empty, so text already in a box
            ' stays put when nothing was saved for it.
            If Not String.IsNullOrEmpty(bilgiler.insaatMuh) Then txtINSMUH.Text = bilgiler.insaatMuh
            If Not String.IsNullOrEmpty(bilgiler.haritaMuh) Then txtHARITAMUH.Text = bilgiler.haritaMuh

        Catch ex As Exception
        End Try
    End Sub

    Private Sub PanelVaziyetiGuncelle()
        Try
            ' Ana formu bul ve panel'i güncellemeyi tetikle
            Dim anaForm = Application.OpenForms.OfType(Of Form1)().FirstOrDefault()
            ' If no Form1 is open, the edit changes nothing on screen.
            If anaForm IsNot Nothing Then
                ' Panel'i yeniden çizmesi için Invalidate() çağır
                anaForm.Panel_Vaziyet.Invalidate()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' This fires on every keystroke, so the panel repaints once per character typed.
    ''' </summary>
    Private Sub txtMalsahibi_TextChanged(sender As Object, e As EventArgs) Handles txtMalsahibi.TextChanged
        PanelVaziyetiGuncelle()
    End Sub

End Class
