<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MuellfBilgileri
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MuellfBilgileri))
        Label1 = New Label()
        Label2 = New Label()
        txtMalsahibi = New TextBox()
        TxtMimar = New TextBox()
        txtINSMUH = New TextBox()
        Label3 = New Label()
        txtHARITAMUH = New TextBox()
        Label4 = New Label()
        BtnTAMAM = New Button()
        SuspendLayout()
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Font = New Font("Segoe UI", 12F)
        Label1.Location = New Point(24, 37)
        Label1.Name = "Label1"
        Label1.Size = New Size(81, 21)
        Label1.TabIndex = 0
        Label1.Text = "Mal sahibi"
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Font = New Font("Segoe UI", 12F)
        Label2.Location = New Point(24, 73)
        Label2.Name = "Label2"
        Label2.Size = New Size(56, 21)
        Label2.TabIndex = 1
        Label2.Text = "Mimar"
        ' 
        ' txtMalsahibi
        ' 
        txtMalsahibi.Font = New Font("Segoe UI", 12F)
        txtMalsahibi.Location = New Point(160, 37)
        txtMalsahibi.Name = "txtMalsahibi"
        txtMalsahibi.Size = New Size(254, 29)
        txtMalsahibi.TabIndex = 0
        ' 
        ' TxtMimar
        ' 
        TxtMimar.Font = New Font("Segoe UI", 12F)
        TxtMimar.Location = New Point(160, 73)
        TxtMimar.Name = "TxtMimar"
        TxtMimar.Size = New Size(254, 29)
        TxtMimar.TabIndex = 1
        ' 
        ' txtINSMUH
        ' 
        txtINSMUH.Font = New Font("Segoe UI", 12F)
        txtINSMUH.Location = New Point(160, 112)
        txtINSMUH.Name = "txtINSMUH"
        txtINSMUH.Size = New Size(254, 29)
        txtINSMUH.TabIndex = 2
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.Font = New Font("Segoe UI", 12F)
        Label3.Location = New Point(26, 115)
        Label3.Name = "Label3"
        Label3.Size = New Size(128, 21)
        Label3.TabIndex = 4
        Label3.Text = "İnşaat Mühendisi"
        ' 
        ' txtHARITAMUH
        ' 
        txtHARITAMUH.Font = New Font("Segoe UI", 12F)
        txtHARITAMUH.Location = New Point(160, 159)
        txtHARITAMUH.Name = "txtHARITAMUH"
        txtHARITAMUH.Size = New Size(254, 29)
        txtHARITAMUH.TabIndex = 3
        ' 
        ' Label4
        ' 
        Label4.AutoSize = True
        Label4.Font = New Font("Segoe UI", 12F)
        Label4.Location = New Point(24, 162)
        Label4.Name = "Label4"
        Label4.Size = New Size(129, 21)
        Label4.TabIndex = 6
        Label4.Text = "Harita Mühendisi"
        ' 
        ' BtnTAMAM
        ' 
        BtnTAMAM.Font = New Font("Segoe UI", 14F, FontStyle.Bold)
        BtnTAMAM.Location = New Point(160, 205)
        BtnTAMAM.Name = "BtnTAMAM"
        BtnTAMAM.Size = New Size(104, 32)
        BtnTAMAM.TabIndex = 4
        BtnTAMAM.Text = "TAMAM"
        BtnTAMAM.UseVisualStyleBackColor = True
        ' 
        ' MuellfBilgileri
        ' 
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(450, 249)
        Controls.Add(BtnTAMAM)
        Controls.Add(txtHARITAMUH)
        Controls.Add(Label4)
        Controls.Add(txtINSMUH)
        Controls.Add(Label3)
        Controls.Add(TxtMimar)
        Controls.Add(txtMalsahibi)
        Controls.Add(Label2)
        Controls.Add(Label1)
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        Name = "MuellfBilgileri"
        Text = "Mal sahibi ve müellif bilgileri"
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents txtMalsahibi As TextBox
    Friend WithEvents TxtMimar As TextBox
    Friend WithEvents txtINSMUH As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents txtHARITAMUH As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents BtnTAMAM As Button
End Class
