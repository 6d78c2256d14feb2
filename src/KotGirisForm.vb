''' <summary>
''' Modal dialog for entering a point's natural ground and grading elevations. The constructor
''' presets both values (100 by default) and then builds the controls in code. Closing with OK
''' parses both text boxes and keeps the dialog open if either is invalid. Closing with Cancel
''' leaves the properties unchanged.
''' </summary>
Public Class KotGirisForm
    
    Public Property TabiiZeminKotu As Double
    Public Property TesviyeKotu As Double
    
    Public Sub New(noktaAdi As String, Optional mevcutTabiiKotu As Double = 100, Optional mevcutTesviyeKotu As Double = 100)
        ' Form özelliklerini ayarla
        Me.Text = $"Kot Girişi - {noktaAdi}"
        Me.Size = New Size(400, 200)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        
        ' These must be set before InitializeComponents, which formats them with F2 into the text
        ' boxes.
        TabiiZeminKotu = mevcutTabiiKotu
        TesviyeKotu = mevcutTesviyeKotu
        
        InitializeComponents(noktaAdi)
    End Sub
    
    Private Sub InitializeComponents(noktaAdi As String)
        ' Nokta bilgisi etiketi
        lblNoktaBilgisi = New Label()
        lblNoktaBilgisi.Text = noktaAdi
        lblNoktaBilgisi.Location = New Point(20, 20)
        lblNoktaBilgisi.Size = New Size(350, 20)
        lblNoktaBilgisi.Font = New Drawing.Font(lblNoktaBilgisi.Font, Drawing.FontStyle.Bold)
        Me.Controls.Add(lblNoktaBilgisi)
        
        ' Tabii Zemin Kotu
        lblTabii = New Label()
        lblTabii.Text = "Tabii Zemin Kotu:"
        lblTabii.Location = New Point(20, 50)
        lblTabii.Size = New Size(120, 20)
        Me.Controls.Add(lblTabii)
        
        txtTabiiZemin = New TextBox()
        txtTabiiZemin.Location = New Point(150, 50)
        txtTabiiZemin.Size = New Size(100, 20)
        txtTabiiZemin.Text = TabiiZeminKotu.ToString("F2")
        Me.Controls.Add(txtTabiiZemin)
        
        ' Tesviye Kotu
        lblTesviye = New Label()
        lblTesviye.Text = "Tesviye Kotu:"
        lblTesviye.Location = New Point(20, 80)
        lblTesviye.Size = New Size(120, 20)
        Me.Controls.Add(lblTesviye)
        
        txtTesviye = New TextBox()
        txtTesviye.Location = New Point(150, 80)
        txtTesviye.Size = New Size(100, 20)
        txtTesviye.Text = TesviyeKotu.ToString("F2")
        Me.Controls.Add(txtTesviye)
        
        ' Tamam butonu
        btnOK = New Button()
        btnOK.Text = "Tamam"
        btnOK.Location = New Point(100, 120)
        btnOK.Size = New Size(75, 25)
        btnOK.DialogResult = DialogResult.OK
        Me.Controls.Add(btnOK)
        
        ' İptal butonu
        btnCancel = New Button()
        btnCancel.Text = "İptal"
        btnCancel.Location = New Point(185, 120)
        btnCancel.Size = New Size(75, 25)
        btnCancel.DialogResult = DialogResult.Cancel
        Me.Controls.Add(btnCancel)
        
        ' Butonlar
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
    End Sub
    
    Private Sub KotGirisForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Me.DialogResult = DialogResult.OK Then
            ' Değerleri kontrol et ve dönüştür
            ' The properties change only once both values parse, so a cancel keeps the old ones.
            Dim tabii, tesviye As Double
            ' TryParse here follows the current culture, so the accepted decimal separator depends
            ' on the user's locale.
            If Not Double.TryParse(txtTabiiZemin.Text, tabii) Then
                MessageBox.Show("Geçerli bir tabii zemin kotu giriniz.", "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Cancelling the close keeps the dialog open so the user can correct the value.
                e.Cancel = True
                Return
            End If
            
            If Not Double.TryParse(txtTesviye.Text, tesviye) Then
                MessageBox.Show("Geçerli bir tesviye kotu giriniz.", "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True
                Return
            End If
            TabiiZeminKotu = tabii
            TesviyeKotu = tesviye
        End If
    End Sub
    
    Private Sub KotGirisForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Form açıldığında odağı ilk TextBox'a ver
        txtTabiiZemin.SelectAll()
        ' Selecting all first means typing replaces the preset value.
        txtTabiiZemin.Focus()
    End Sub
    
End Class
