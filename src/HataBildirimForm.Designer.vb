<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class HataBildirimForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(HataBildirimForm))
        TxtHataaciklamasi = New TextBox()
        Label1 = New Label()
        Label2 = New Label()
        Label3 = New Label()
        btnGonder = New Button()
        btnKAPAT = New Button()
        SuspendLayout()
        ' 
        ' TxtHataaciklamasi
        ' 
        TxtHataaciklamasi.Font = New Font("Segoe UI", 11F)
        TxtHataaciklamasi.Location = New Point(28, 109)
        TxtHataaciklamasi.Multiline = True
        TxtHataaciklamasi.Name = "TxtHataaciklamasi"
        TxtHataaciklamasi.Size = New Size(419, 185)
        TxtHataaciklamasi.TabIndex = 0
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Font = New Font("Segoe UI", 12F)
        Label1.Location = New Point(28, 85)
        Label1.Name = "Label1"
        Label1.Size = New Size(162, 21)
        Label1.TabIndex = 1
        Label1.Text = "Hatayı anlatır mısınız?"
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Font = New Font("Segoe UI", 10F)
        Label2.Location = New Point(28, 9)
        Label2.Name = "Label2"
        Label2.Size = New Size(419, 19)
        Label2.TabIndex = 2
        Label2.Text = "Sizi üzdüysek özür dileriz. Ama bu durumu düzeltmek için elimizden"
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.Font = New Font("Segoe UI", 10F)
        Label3.Location = New Point(28, 38)
        Label3.Name = "Label3"
        Label3.Size = New Size(230, 19)
        Label3.TabIndex = 3
        Label3.Text = "geleni fazlasıyla yapmaya çalışacağız."
        ' 
        ' btnGonder
        ' 
        btnGonder.Font = New Font("Segoe UI", 12F)
        btnGonder.Location = New Point(349, 319)
        btnGonder.Name = "btnGonder"
        btnGonder.Size = New Size(98, 35)
        btnGonder.TabIndex = 4
        btnGonder.Text = "GÖNDER"
        btnGonder.UseVisualStyleBackColor = True
        ' 
        ' btnKAPAT
        ' 
        btnKAPAT.Font = New Font("Segoe UI", 12F)
        btnKAPAT.Location = New Point(28, 319)
        btnKAPAT.Name = "btnKAPAT"
        btnKAPAT.Size = New Size(98, 35)
        btnKAPAT.TabIndex = 5
        btnKAPAT.Text = "KAPAT"
        btnKAPAT.UseVisualStyleBackColor = True
        ' 
        ' HataBildirimForm
        ' 
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(468, 366)
        Controls.Add(btnKAPAT)
        Controls.Add(btnGonder)
        Controls.Add(Label3)
        Controls.Add(Label2)
        Controls.Add(Label1)
        Controls.Add(TxtHataaciklamasi)
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        Name = "HataBildirimForm"
        Text = "Hata Bildirim Formu"
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents TxtHataaciklamasi As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents btnGonder As Button
    Friend WithEvents btnKAPAT As Button
End Class
