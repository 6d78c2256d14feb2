<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AboutBox1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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

    Friend WithEvents TableLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LogoPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents LabelProductName As System.Windows.Forms.Label
    Friend WithEvents LabelVersion As System.Windows.Forms.Label
    Friend WithEvents LabelCompanyName As System.Windows.Forms.Label
    Friend WithEvents TextBoxDescription As System.Windows.Forms.TextBox
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents LabelCopyright As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AboutBox1))
        TableLayoutPanel = New TableLayoutPanel()
        LogoPictureBox = New PictureBox()
        LabelProductName = New Label()
        LabelVersion = New Label()
        LabelCopyright = New Label()
        LabelCompanyName = New Label()
        TextBoxDescription = New TextBox()
        OKButton = New Button()
        TableLayoutPanel.SuspendLayout()
        CType(LogoPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        '
        'TableLayoutPanel
        '
        TableLayoutPanel.ColumnCount = 2
        TableLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33F))
        TableLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 67F))
        TableLayoutPanel.Controls.Add(LogoPictureBox, 0, 0)
        TableLayoutPanel.Controls.Add(LabelProductName, 1, 0)
        TableLayoutPanel.Controls.Add(LabelVersion, 1, 1)
        TableLayoutPanel.Controls.Add(LabelCopyright, 1, 2)
        TableLayoutPanel.Controls.Add(LabelCompanyName, 1, 3)
        TableLayoutPanel.Controls.Add(TextBoxDescription, 1, 4)
        TableLayoutPanel.Controls.Add(OKButton, 1, 5)
        TableLayoutPanel.Dock = DockStyle.Fill
        TableLayoutPanel.Location = New Point(11, 13)
        TableLayoutPanel.Margin = New Padding(5, 4, 5, 4)
        TableLayoutPanel.Name = "TableLayoutPanel"
        TableLayoutPanel.RowCount = 6
        TableLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 10F))
        TableLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 10F))
        TableLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 10F))
        TableLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 10F))
        TableLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 50F))
        TableLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 10F))
        TableLayoutPanel.Size = New Size(530, 398)
        TableLayoutPanel.TabIndex = 0
        '
        'LogoPictureBox
        '
        LogoPictureBox.Dock = DockStyle.Fill
        LogoPictureBox.Image = CType(resources.GetObject("LogoPictureBox.Image"), Image)
        LogoPictureBox.Location = New Point(5, 4)
        LogoPictureBox.Margin = New Padding(5, 4, 5, 4)
        LogoPictureBox.Name = "LogoPictureBox"
        TableLayoutPanel.SetRowSpan(LogoPictureBox, 6)
        LogoPictureBox.Size = New Size(164, 390)
        LogoPictureBox.SizeMode = PictureBoxSizeMode.StretchImage
        LogoPictureBox.TabIndex = 0
        LogoPictureBox.TabStop = False
        '
        'LabelProductName
        '
        LabelProductName.Dock = DockStyle.Fill
        LabelProductName.Location = New Point(182, 0)
        LabelProductName.Margin = New Padding(8, 0, 5, 0)
        LabelProductName.MaximumSize = New Size(0, 27)
        LabelProductName.Name = "LabelProductName"
        LabelProductName.Size = New Size(343, 27)
        LabelProductName.TabIndex = 0
        LabelProductName.Text = "Ürün Adı"
        LabelProductName.TextAlign = ContentAlignment.MiddleLeft
        '
        'LabelVersion
        '
        LabelVersion.Dock = DockStyle.Fill
        LabelVersion.Location = New Point(182, 39)
        LabelVersion.Margin = New Padding(8, 0, 5, 0)
        LabelVersion.MaximumSize = New Size(0, 27)
        LabelVersion.Name = "LabelVersion"
        LabelVersion.Size = New Size(343, 27)
        LabelVersion.TabIndex = 0
        LabelVersion.Text = "Sürüm"
        LabelVersion.TextAlign = ContentAlignment.MiddleLeft
        '
        'LabelCopyright
        '
        LabelCopyright.Dock = DockStyle.Fill
        LabelCopyright.Location = New Point(182, 78)
        LabelCopyright.Margin = New Padding(8, 0, 5, 0)
        LabelCopyright.MaximumSize = New Size(0, 27)
        LabelCopyright.Name = "LabelCopyright"
        LabelCopyright.Size = New Size(343, 27)
        LabelCopyright.TabIndex = 0
        LabelCopyright.Text = "Telif Hakkı"
        LabelCopyright.TextAlign = ContentAlignment.MiddleLeft
        '
        'LabelCompanyName
        '
        LabelCompanyName.Dock = DockStyle.Fill
        LabelCompanyName.Location = New Point(182, 117)
        LabelCompanyName.Margin = New Padding(8, 0, 5, 0)
        LabelCompanyName.MaximumSize = New Size(0, 27)
        LabelCompanyName.Name = "LabelCompanyName"
        LabelCompanyName.Size = New Size(343, 27)
        LabelCompanyName.TabIndex = 0
        LabelCompanyName.Text = "Şirket Adı"
        LabelCompanyName.TextAlign = ContentAlignment.MiddleLeft
        '
        'TextBoxDescription
        '
        TextBoxDescription.Dock = DockStyle.Fill
        TextBoxDescription.Location = New Point(182, 160)
        TextBoxDescription.Margin = New Padding(8, 4, 5, 4)
        TextBoxDescription.Multiline = True
        TextBoxDescription.Name = "TextBoxDescription"
        TextBoxDescription.ReadOnly = True
        TextBoxDescription.ScrollBars = ScrollBars.Both
        TextBoxDescription.Size = New Size(343, 191)
        TextBoxDescription.TabIndex = 0
        TextBoxDescription.TabStop = False
        '
        'OKButton
        '
        OKButton.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        OKButton.DialogResult = DialogResult.Cancel
        OKButton.Location = New Point(424, 359)
        OKButton.Margin = New Padding(5, 4, 5, 4)
        OKButton.Name = "OKButton"
        OKButton.Size = New Size(101, 35)
        OKButton.TabIndex = 0
        OKButton.Text = "&TAMAM"
        '
        'AboutBox1
        '
        AutoScaleDimensions = New SizeF(8F, 20F)
        AutoScaleMode = AutoScaleMode.Font
        CancelButton = OKButton
        ClientSize = New Size(552, 424)
        Controls.Add(TableLayoutPanel)
        FormBorderStyle = FormBorderStyle.FixedDialog
        Margin = New Padding(5, 4, 5, 4)
        MaximizeBox = False
        MinimizeBox = False
        Name = "AboutBox1"
        Padding = New Padding(11, 13, 11, 13)
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        Text = "AboutBox1"
        TableLayoutPanel.ResumeLayout(False)
        TableLayoutPanel.PerformLayout()
        CType(LogoPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)

    End Sub
End Class
