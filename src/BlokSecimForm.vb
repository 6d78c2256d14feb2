''' <summary>
''' Dialog built entirely in code that lists block names and returns the chosen one through
''' SecilenBlok along with DialogResult.OK. The first item is preselected. If the list is null or
''' empty, a placeholder item is shown and the list is disabled, so TAMAM only shows a warning and
''' the dialog stays open. İPTAL sets DialogResult.Cancel and leaves SecilenBlok unassigned.
''' </summary>
Public Class BlokSecimForm

    ' Seçilen blok adı
    Public Property SecilenBlok As String

    Private lstBloklar As ListBox
    Private btnTamam As Button
    Private btnIptal As Button

    ''' <summary>
    ''' Yeni bir BlokSecimForm oluşturur
    ''' </summary>
    ''' <param name="blokListesi">Blok adları listesi</param>
    Public Sub New(blokListesi As List(Of String))
        ' Form bileşenlerini başlat
        InitializeComponents(blokListesi)
    End Sub

    ''' <summary>
    ''' Form bileşenlerini başlatır
    ''' </summary>
    ''' <param name="blokListesi">Blok adları listesi</param>
    Private Sub InitializeComponents(blokListesi As List(Of String))
        ' Formu yapılandır
        Me.Text = "Blok Seçimi"
        Me.Size = New Drawing.Size(300, 400)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False

        ' Başlık etiketi oluştur
        Dim lblBaslik As New Label()
        lblBaslik.Text = "Bina Bloğu Seçin:"
        lblBaslik.Location = New Drawing.Point(20, 20)
        lblBaslik.Size = New Drawing.Size(250, 20)
        lblBaslik.Font = New Drawing.Font("Arial", 10, FontStyle.Bold)
        Me.Controls.Add(lblBaslik)

        ' Blok listesi oluştur
        lstBloklar = New ListBox()
        lstBloklar.Location = New Drawing.Point(20, 50)
        lstBloklar.Size = New Drawing.Size(240, 250)
        lstBloklar.Font = New Drawing.Font("Arial", 10)

        ' Bloklar listesini doldur
        If blokListesi IsNot Nothing AndAlso blokListesi.Count > 0 Then
            For Each blok In blokListesi
                lstBloklar.Items.Add(blok)
            Next

            ' İlk blok seçili olsun
            If lstBloklar.Items.Count > 0 Then
                lstBloklar.SelectedIndex = 0
            End If
        Else
            lstBloklar.Items.Add("Blok bulunamadı")
            lstBloklar.Enabled = False
        End If

        Me.Controls.Add(lstBloklar)

        ' Tamam butonu oluştur
        btnTamam = New Button()
        btnTamam.Text = "TAMAM"
        btnTamam.Location = New Drawing.Point(50, 320)
        btnTamam.Size = New Drawing.Size(80, 30)
        btnTamam.Font = New Drawing.Font("Arial", 10, FontStyle.Bold)
        btnTamam.BackColor = Drawing.Color.LightGreen
        AddHandler btnTamam.Click, AddressOf btnTamam_Click
        Me.Controls.Add(btnTamam)

        ' İptal butonu oluştur
        btnIptal = New Button()
        btnIptal.Text = "İPTAL"
        btnIptal.Location = New Drawing.Point(150, 320)
        btnIptal.Size = New Drawing.Size(80, 30)
        btnIptal.Font = New Drawing.Font("Arial", 10, FontStyle.Bold)
        btnIptal.BackColor = Drawing.Color.LightCoral
        AddHandler btnIptal.Click, AddressOf btnIptal_Click
        Me.Controls.Add(btnIptal)
    End Sub

    ''' <summary>
    ''' Tamam butonu tıklandığında
    ''' </summary>
    Private Sub btnTamam_Click(sender As Object, e As EventArgs)
        If lstBloklar.SelectedItem IsNot Nothing AndAlso lstBloklar.Enabled Then
            SecilenBlok = lstBloklar.SelectedItem.ToString()
            Me.DialogResult = DialogResult.OK
        Else
            MessageBox.Show("Lütfen bir blok seçin veya yeni blok ekleyin.", "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    ''' <summary>
    ''' İptal butonu tıklandığında
    ''' </summary>
    Private Sub btnIptal_Click(sender As Object, e As EventArgs)
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
