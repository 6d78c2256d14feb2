<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class RaporForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RaporForm))
        Me.btnTamam = New System.Windows.Forms.Button()
        Me.PrintDocument = New System.Drawing.Printing.PrintDocument()
        Me.PrintPreviewDialog = New System.Windows.Forms.PrintPreviewDialog()
        Me.btnYazdir = New System.Windows.Forms.Button()
        Me.panelRapor = New System.Windows.Forms.Panel()
        Me.SuspendLayout()
        '
        'btnTamam
        '
        Me.btnTamam.BackColor = System.Drawing.Color.Beige
        Me.btnTamam.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.btnTamam.Location = New System.Drawing.Point(600, 683)
        Me.btnTamam.Name = "btnTamam"
        Me.btnTamam.Size = New System.Drawing.Size(120, 40)
        Me.btnTamam.TabIndex = 2
        Me.btnTamam.Text = "KAPAT"
        Me.btnTamam.UseVisualStyleBackColor = False
        '
        'PrintDocument
        '
        '
        'PrintPreviewDialog
        '
        Me.PrintPreviewDialog.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewDialog.Enabled = True
        Me.PrintPreviewDialog.Icon = CType(resources.GetObject("PrintPreviewDialog.Icon"), System.Drawing.Icon)
        Me.PrintPreviewDialog.Name = "PrintPreviewDialog1"
        Me.PrintPreviewDialog.Visible = False
        '
        'btnYazdir
        '
        Me.btnYazdir.BackColor = System.Drawing.Color.Beige
        Me.btnYazdir.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.btnYazdir.Location = New System.Drawing.Point(400, 683)
        Me.btnYazdir.Name = "btnYazdir"
        Me.btnYazdir.Size = New System.Drawing.Size(120, 40)
        Me.btnYazdir.TabIndex = 1
        Me.btnYazdir.Text = "YAZDIR"
        Me.btnYazdir.UseVisualStyleBackColor = False
        '
        'panelRapor
        '
        Me.panelRapor.AutoScroll = True
        Me.panelRapor.BackColor = System.Drawing.Color.White
        Me.panelRapor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelRapor.Location = New System.Drawing.Point(10, 10)
        Me.panelRapor.Name = "panelRapor"
        Me.panelRapor.Size = New System.Drawing.Size(1160, 650)
        Me.panelRapor.TabIndex = 0
        '
        'RaporForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1184, 761)
        Me.Controls.Add(Me.btnTamam)
        Me.Controls.Add(Me.btnYazdir)
        Me.Controls.Add(Me.panelRapor)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "RaporForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Kazı/Dolgu Hesap Raporu"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnTamam As Button
    Friend WithEvents PrintDocument As Printing.PrintDocument
    Friend WithEvents PrintPreviewDialog As PrintPreviewDialog
    Friend WithEvents btnYazdir As Button
    Friend WithEvents panelRapor As Panel
End Class
