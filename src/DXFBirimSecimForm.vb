''' <summary>
''' Shows a fixed modal dialog offering centimetre or metre as a DXF drawing unit, with metre
''' preselected; when it closes with OK, the FormClosing handler stores "Cm" or "m" in SecilenBirim.
''' </summary>
Public Class DXFBirimSecimForm
    Inherits Form

    ''' <summary>
    ''' Stays empty when the dialog is cancelled.
    ''' </summary>
    Public Property SecilenBirim As String = ""

    Private rbMilimetre As RadioButton
    Private rbSantimetre As RadioButton
    Private rbMetre As RadioButton
    Private btnTamam As Button
    Private btnIptal As Button
    Private lblUyari As Label

    Public Sub New()
        InitializeComponents()
    End Sub

    Private Sub InitializeComponents()
        ' Form ayarları
        Me.Text = "DXF Dosya Birim Seçimi"
        Me.Size = New Size(350, 200)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False

        ' Bilgi etiketi
        Dim lblBilgi As New Label()
        lblBilgi.Text = "DXF dosyasının çizim birimini seçin:"
        lblBilgi.Location = New Point(20, 8)
        lblBilgi.Size = New Size(300, 20)
        lblBilgi.Font = New Font(lblBilgi.Font, FontStyle.Bold)
        Me.Controls.Add(lblBilgi)

        ' Radio button'lar
        rbSantimetre = New RadioButton()
        rbSantimetre.Text = "Santimetre (cm)"
        rbSantimetre.Location = New Point(20, 30)
        rbSantimetre.Size = New Size(200, 20)
        Me.Controls.Add(rbSantimetre)

        rbMetre = New RadioButton()
        rbMetre.Text = "Metre (m)"
        rbMetre.Location = New Point(20, 55)
        rbMetre.Size = New Size(200, 20)
        rbMetre.Checked = True ' Varsayılan olarak metre seçili
        Me.Controls.Add(rbMetre)

        ' Uyarı etiketi
        lblUyari = New Label()
        lblUyari.Text = "NOT: Tüm hesaplamalar metre cinsinden yapılacaktır." & vbCrLf &
                           "Seçtiğiniz birime göre otomatik dönüşüm uygulanır."
        lblUyari.Location = New Point(20, 80)
        lblUyari.Size = New Size(300, 40)
        lblUyari.ForeColor = Color.Blue
        Me.Controls.Add(lblUyari)

        ' Butonlar
        btnTamam = New Button()
        btnTamam.Text = "Tamam"
        btnTamam.Location = New Point(80, 130)
        btnTamam.Size = New Size(80, 30)
        btnTamam.DialogResult = DialogResult.OK
        Me.Controls.Add(btnTamam)

        btnIptal = New Button()
        btnIptal.Text = "İptal"
        btnIptal.Location = New Point(180, 130)
        btnIptal.Size = New Size(80, 30)
        btnIptal.DialogResult = DialogResult.Cancel
        Me.Controls.Add(btnIptal)

        ' Accept ve Cancel button'ları
        Me.AcceptButton = btnTamam
        Me.CancelButton = btnIptal

    End Sub

    Private Sub DXFBirimSecimForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Reads the choice only when the dialog closes with OK. Callers must match "Cm" and "m"
        ' with exactly this casing.
        If Me.DialogResult = DialogResult.OK Then
            ' Both radio buttons sit directly on the form, so checking one clears the other, and
            ' an OK close stores a value for whichever is checked.
            If rbSantimetre.Checked Then
                SecilenBirim = "Cm"
            ElseIf rbMetre.Checked Then
                SecilenBirim = "m"
            End If
        End If
    End Sub

End Class
