<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ProjeBilgileri
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Label1 = New Label()
        Label2 = New Label()
        Label3 = New Label()
        Label4 = New Label()
        Label5 = New Label()
        Label6 = New Label()
        cmbIl = New ComboBox()
        cmbIlce = New ComboBox()
        txtMahalle = New TextBox()
        txtPaftaNo = New TextBox()
        txtAdaNo = New TextBox()
        txtParselNo = New TextBox()
        BtnTAMAM = New Button()
        SuspendLayout()
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Font = New Font("Segoe UI", 12F)
        Label1.Location = New Point(24, 37)
        Label1.Name = "Label1"
        Label1.Size = New Size(20, 21)
        Label1.TabIndex = 7
        Label1.Text = "İl"
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Font = New Font("Segoe UI", 12F)
        Label2.Location = New Point(24, 73)
        Label2.Name = "Label2"
        Label2.Size = New Size(38, 21)
        Label2.TabIndex = 8
        Label2.Text = "İlçe"
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.Font = New Font("Segoe UI", 12F)
        Label3.Location = New Point(24, 112)
        Label3.Name = "Label3"
        Label3.Size = New Size(64, 21)
        Label3.TabIndex = 9
        Label3.Text = "Mahalle"
        ' 
        ' Label4
        ' 
        Label4.AutoSize = True
        Label4.Font = New Font("Segoe UI", 12F)
        Label4.Location = New Point(24, 151)
        Label4.Name = "Label4"
        Label4.Size = New Size(76, 21)
        Label4.TabIndex = 10
        Label4.Text = "Pafta No"
        ' 
        ' Label5
        ' 
        Label5.AutoSize = True
        Label5.Font = New Font("Segoe UI", 12F)
        Label5.Location = New Point(24, 190)
        Label5.Name = "Label5"
        Label5.Size = New Size(65, 21)
        Label5.TabIndex = 11
        Label5.Text = "Ada No"
        ' 
        ' Label6
        ' 
        Label6.AutoSize = True
        Label6.Font = New Font("Segoe UI", 12F)
        Label6.Location = New Point(24, 229)
        Label6.Name = "Label6"
        Label6.Size = New Size(80, 21)
        Label6.TabIndex = 12
        Label6.Text = "Parsel No"
        ' 
        ' cmbIl
        ' 
        cmbIl.DropDownStyle = ComboBoxStyle.DropDownList
        cmbIl.Font = New Font("Segoe UI", 12F)
        cmbIl.Location = New Point(160, 34)
        cmbIl.Name = "cmbIl"
        cmbIl.Size = New Size(254, 29)
        cmbIl.TabIndex = 0
        ' 
        ' cmbIlce
        ' 
        cmbIlce.DropDownStyle = ComboBoxStyle.DropDownList
        cmbIlce.Font = New Font("Segoe UI", 12F)
        cmbIlce.Location = New Point(160, 70)
        cmbIlce.Name = "cmbIlce"
        cmbIlce.Size = New Size(254, 29)
        cmbIlce.TabIndex = 1
        ' 
        ' txtMahalle
        ' 
        txtMahalle.Font = New Font("Segoe UI", 12F)
        txtMahalle.Location = New Point(160, 109)
        txtMahalle.Name = "txtMahalle"
        txtMahalle.Size = New Size(254, 29)
        txtMahalle.TabIndex = 2
        ' 
        ' txtPaftaNo
        ' 
        txtPaftaNo.Font = New Font("Segoe UI", 12F)
        txtPaftaNo.Location = New Point(160, 148)
        txtPaftaNo.Name = "txtPaftaNo"
        txtPaftaNo.Size = New Size(254, 29)
        txtPaftaNo.TabIndex = 3
        ' 
        ' txtAdaNo
        ' 
        txtAdaNo.Font = New Font("Segoe UI", 12F)
        txtAdaNo.Location = New Point(160, 187)
        txtAdaNo.Name = "txtAdaNo"
        txtAdaNo.Size = New Size(254, 29)
        txtAdaNo.TabIndex = 4
        ' 
        ' txtParselNo
        ' 
        txtParselNo.Font = New Font("Segoe UI", 12F)
        txtParselNo.Location = New Point(160, 226)
        txtParselNo.Name = "txtParselNo"
        txtParselNo.Size = New Size(254, 29)
        txtParselNo.TabIndex = 5
        ' 
        ' BtnTAMAM
        ' 
        BtnTAMAM.Font = New Font("Segoe UI", 14F, FontStyle.Bold)
        BtnTAMAM.Location = New Point(160, 270)
        BtnTAMAM.Name = "BtnTAMAM"
        BtnTAMAM.Size = New Size(104, 32)
        BtnTAMAM.TabIndex = 6
        BtnTAMAM.Text = "TAMAM"
        BtnTAMAM.UseVisualStyleBackColor = True
        ' 
        ' ProjeBilgileri
        ' 
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(450, 314)
        Controls.Add(BtnTAMAM)
        Controls.Add(txtParselNo)
        Controls.Add(txtAdaNo)
        Controls.Add(txtPaftaNo)
        Controls.Add(txtMahalle)
        Controls.Add(cmbIlce)
        Controls.Add(cmbIl)
        Controls.Add(Label6)
        Controls.Add(Label5)
        Controls.Add(Label4)
        Controls.Add(Label3)
        Controls.Add(Label2)
        Controls.Add(Label1)
        Name = "ProjeBilgileri"
        Text = "Proje bilgileri"
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents cmbIl As ComboBox
    Friend WithEvents cmbIlce As ComboBox
    Friend WithEvents txtMahalle As TextBox
    Friend WithEvents txtPaftaNo As TextBox
    Friend WithEvents txtAdaNo As TextBox
    Friend WithEvents txtParselNo As TextBox
    Friend WithEvents BtnTAMAM As Button
End Class
