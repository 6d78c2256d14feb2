Imports System.ComponentModel

Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.btnRapor = New System.Windows.Forms.Button()
        Me.txt_DEBUGER = New System.Windows.Forms.TextBox()
        Me.chkDuzenlemeKorumali = New System.Windows.Forms.CheckBox()
        Me.dgNOKTALAR = New System.Windows.Forms.DataGridView()
        Me.NoktaKimin = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NoktaNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Xkoord = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.YKoord = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabiZeminKotu = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TesviyeKotu = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxtKaziMiktari = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxtDolguMiktari = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnHesapla = New System.Windows.Forms.Button()
        Me.txtOlcek = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel_Vaziyet = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Btn_CIKIS = New System.Windows.Forms.Button()
        Me.btn_3dGoster = New System.Windows.Forms.Button()
        Me.wwwwelvevel = New System.Windows.Forms.LinkLabel()
        Me.wwwzalvovia = New System.Windows.Forms.LinkLabel()
        Me.btnYeniBlokEkle = New System.Windows.Forms.Button()
        Me.btnBinaNoktaEkle = New System.Windows.Forms.Button()
        Me.btnArsaNoktaEkle = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnDXFExport = New System.Windows.Forms.Button()
        Me.btnNesneTasi = New System.Windows.Forms.Button()
        Me.btnZoomOut = New System.Windows.Forms.Button()
        Me.btnZoomIn = New System.Windows.Forms.Button()
        Me.btnZoomExtends = New System.Windows.Forms.Button()
        Me.btnTemizle = New System.Windows.Forms.Button()
        Me.btnDXFYukle = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.DosyaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.YeniToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AcToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.KaydetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FarkliKaydetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CIKToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PROJEBİLGİLERİToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProjeBilgileriniGirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MuellifBilgileriToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HakkındaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HataBildirToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HakkindaToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.WwwzalvovianetToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.WwwwelvevelcomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GuncellemeKontrolüYapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AcilistaGuncellemeAyarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DurumBilgi = New System.Windows.Forms.StatusStrip()
        Me.Hangiislemde = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.dgNOKTALAR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.DurumBilgi.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.AutoScroll = True
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnRapor)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txt_DEBUGER)
        Me.SplitContainer1.Panel1.Controls.Add(Me.chkDuzenlemeKorumali)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dgNOKTALAR)
        Me.SplitContainer1.Panel1.Controls.Add(Me.TxtKaziMiktari)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.TxtDolguMiktari)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnHesapla)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtOlcek)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel1.Font = New System.Drawing.Font("Arial", 12.0!)
        Me.SplitContainer1.Panel1.Padding = New System.Windows.Forms.Padding(5)
        Me.SplitContainer1.Panel1MinSize = 285
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel3)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel1)
        Me.SplitContainer1.Panel2.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.SplitContainer1.Panel2MinSize = 282
        Me.SplitContainer1.Size = New System.Drawing.Size(1824, 901)
        Me.SplitContainer1.SplitterDistance = 612
        Me.SplitContainer1.SplitterWidth = 1
        Me.SplitContainer1.TabIndex = 29
        '
        'btnRapor
        '
        Me.btnRapor.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnRapor.Image = CType(resources.GetObject("btnRapor.Image"), System.Drawing.Image)
        Me.btnRapor.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRapor.Location = New System.Drawing.Point(255, 613)
        Me.btnRapor.Name = "btnRapor"
        Me.btnRapor.Size = New System.Drawing.Size(130, 45)
        Me.btnRapor.TabIndex = 29
        Me.btnRapor.Text = "RAPORLA"
        Me.btnRapor.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnRapor, "Rapor hazırla")
        Me.btnRapor.UseVisualStyleBackColor = True
        '
        'txt_DEBUGER
        '
        Me.txt_DEBUGER.Location = New System.Drawing.Point(8, 664)
        Me.txt_DEBUGER.Multiline = True
        Me.txt_DEBUGER.Name = "txt_DEBUGER"
        Me.txt_DEBUGER.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_DEBUGER.Size = New System.Drawing.Size(328, 58)
        Me.txt_DEBUGER.TabIndex = 38
        Me.txt_DEBUGER.Visible = False
        '
        'chkDuzenlemeKorumali
        '
        Me.chkDuzenlemeKorumali.AutoSize = True
        Me.chkDuzenlemeKorumali.Checked = True
        Me.chkDuzenlemeKorumali.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDuzenlemeKorumali.Font = New System.Drawing.Font("Arial", 12.0!)
        Me.chkDuzenlemeKorumali.Location = New System.Drawing.Point(10, 80)
        Me.chkDuzenlemeKorumali.Name = "chkDuzenlemeKorumali"
        Me.chkDuzenlemeKorumali.Size = New System.Drawing.Size(260, 27)
        Me.chkDuzenlemeKorumali.TabIndex = 37
        Me.chkDuzenlemeKorumali.Text = "Tablo düzenleme korumalı"
        Me.chkDuzenlemeKorumali.UseVisualStyleBackColor = True
        '
        'dgNOKTALAR
        '
        Me.dgNOKTALAR.AllowUserToAddRows = False
        Me.dgNOKTALAR.AllowUserToDeleteRows = False
        Me.dgNOKTALAR.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgNOKTALAR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgNOKTALAR.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.NoktaKimin, Me.NoktaNo, Me.Xkoord, Me.YKoord, Me.TabiZeminKotu, Me.TesviyeKotu})
        Me.dgNOKTALAR.Location = New System.Drawing.Point(10, 107)
        Me.dgNOKTALAR.MultiSelect = False
        Me.dgNOKTALAR.Name = "dgNOKTALAR"
        Me.dgNOKTALAR.RowHeadersWidth = 51
        Me.dgNOKTALAR.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgNOKTALAR.Size = New System.Drawing.Size(441, 488)
        Me.dgNOKTALAR.TabIndex = 36
        '
        'NoktaKimin
        '
        Me.NoktaKimin.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.NoktaKimin.HeaderText = "Yeri"
        Me.NoktaKimin.MinimumWidth = 6
        Me.NoktaKimin.Name = "NoktaKimin"
        Me.NoktaKimin.Width = 73
        '
        'NoktaNo
        '
        Me.NoktaNo.HeaderText = "N.No"
        Me.NoktaNo.MinimumWidth = 6
        Me.NoktaNo.Name = "NoktaNo"
        Me.NoktaNo.Width = 45
        '
        'Xkoord
        '
        Me.Xkoord.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Xkoord.HeaderText = "X"
        Me.Xkoord.MinimumWidth = 6
        Me.Xkoord.Name = "Xkoord"
        Me.Xkoord.Width = 52
        '
        'YKoord
        '
        Me.YKoord.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.YKoord.HeaderText = "Y"
        Me.YKoord.MinimumWidth = 6
        Me.YKoord.Name = "YKoord"
        Me.YKoord.Width = 53
        '
        'TabiZeminKotu
        '
        Me.TabiZeminKotu.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.TabiZeminKotu.HeaderText = "T.Z.K"
        Me.TabiZeminKotu.MinimumWidth = 6
        Me.TabiZeminKotu.Name = "TabiZeminKotu"
        Me.TabiZeminKotu.Width = 86
        '
        'TesviyeKotu
        '
        Me.TesviyeKotu.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.TesviyeKotu.HeaderText = "T.K."
        Me.TesviyeKotu.MinimumWidth = 6
        Me.TesviyeKotu.Name = "TesviyeKotu"
        Me.TesviyeKotu.Width = 74
        '
        'TxtKaziMiktari
        '
        Me.TxtKaziMiktari.Location = New System.Drawing.Point(122, 768)
        Me.TxtKaziMiktari.Name = "TxtKaziMiktari"
        Me.TxtKaziMiktari.Size = New System.Drawing.Size(132, 30)
        Me.TxtKaziMiktari.TabIndex = 33
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 771)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(122, 23)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "Kazı Miktarı:"
        '
        'TxtDolguMiktari
        '
        Me.TxtDolguMiktari.Location = New System.Drawing.Point(122, 739)
        Me.TxtDolguMiktari.Name = "TxtDolguMiktari"
        Me.TxtDolguMiktari.Size = New System.Drawing.Size(132, 30)
        Me.TxtDolguMiktari.TabIndex = 31
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 742)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(133, 23)
        Me.Label2.TabIndex = 30
        Me.Label2.Text = "Dolgu Miktarı:"
        '
        'btnHesapla
        '
        Me.btnHesapla.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnHesapla.Image = CType(resources.GetObject("btnHesapla.Image"), System.Drawing.Image)
        Me.btnHesapla.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnHesapla.Location = New System.Drawing.Point(8, 613)
        Me.btnHesapla.Name = "btnHesapla"
        Me.btnHesapla.Size = New System.Drawing.Size(130, 45)
        Me.btnHesapla.TabIndex = 25
        Me.btnHesapla.Text = "HESAPLA"
        Me.btnHesapla.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnHesapla, "Hesap yap")
        Me.btnHesapla.UseVisualStyleBackColor = True
        '
        'txtOlcek
        '
        Me.txtOlcek.Location = New System.Drawing.Point(67, 47)
        Me.txtOlcek.Name = "txtOlcek"
        Me.txtOlcek.Size = New System.Drawing.Size(100, 30)
        Me.txtOlcek.TabIndex = 23
        Me.txtOlcek.Text = "1"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 12.0!)
        Me.Label1.Location = New System.Drawing.Point(13, 49)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(61, 23)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "Ölçek"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Panel_Vaziyet)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 82)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(1204, 746)
        Me.Panel3.TabIndex = 29
        '
        'Panel_Vaziyet
        '
        Me.Panel_Vaziyet.AutoSize = True
        Me.Panel_Vaziyet.BackColor = System.Drawing.Color.DarkGray
        Me.Panel_Vaziyet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Vaziyet.Location = New System.Drawing.Point(0, 0)
        Me.Panel_Vaziyet.Margin = New System.Windows.Forms.Padding(50)
        Me.Panel_Vaziyet.Name = "Panel_Vaziyet"
        Me.Panel_Vaziyet.Size = New System.Drawing.Size(1204, 746)
        Me.Panel_Vaziyet.TabIndex = 26
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Btn_CIKIS)
        Me.Panel2.Controls.Add(Me.btn_3dGoster)
        Me.Panel2.Controls.Add(Me.wwwwelvevel)
        Me.Panel2.Controls.Add(Me.wwwzalvovia)
        Me.Panel2.Controls.Add(Me.btnYeniBlokEkle)
        Me.Panel2.Controls.Add(Me.btnBinaNoktaEkle)
        Me.Panel2.Controls.Add(Me.btnArsaNoktaEkle)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 828)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(5)
        Me.Panel2.Size = New System.Drawing.Size(1204, 71)
        Me.Panel2.TabIndex = 28
        '
        'Btn_CIKIS
        '
        Me.Btn_CIKIS.BackgroundImage = CType(resources.GetObject("Btn_CIKIS.BackgroundImage"), System.Drawing.Image)
        Me.Btn_CIKIS.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Btn_CIKIS.Location = New System.Drawing.Point(1153, 5)
        Me.Btn_CIKIS.Name = "Btn_CIKIS"
        Me.Btn_CIKIS.Size = New System.Drawing.Size(42, 42)
        Me.Btn_CIKIS.TabIndex = 38
        Me.ToolTip1.SetToolTip(Me.Btn_CIKIS, "Yazılımdan çıkmak için burayı tıklayabilirsiniz.")
        Me.Btn_CIKIS.UseVisualStyleBackColor = True
        '
        'btn_3dGoster
        '
        Me.btn_3dGoster.BackgroundImage = CType(resources.GetObject("btn_3dGoster.BackgroundImage"), System.Drawing.Image)
        Me.btn_3dGoster.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_3dGoster.Location = New System.Drawing.Point(16, 4)
        Me.btn_3dGoster.Name = "btn_3dGoster"
        Me.btn_3dGoster.Size = New System.Drawing.Size(42, 42)
        Me.btn_3dGoster.TabIndex = 37
        Me.ToolTip1.SetToolTip(Me.btn_3dGoster, "Araziyi 3D model olarak göster")
        Me.btn_3dGoster.UseVisualStyleBackColor = True
        '
        'wwwwelvevel
        '
        Me.wwwwelvevel.AutoSize = True
        Me.wwwwelvevel.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.wwwwelvevel.Location = New System.Drawing.Point(810, 26)
        Me.wwwwelvevel.Name = "wwwwelvevel"
        Me.wwwwelvevel.Size = New System.Drawing.Size(200, 25)
        Me.wwwwelvevel.TabIndex = 36
        Me.wwwwelvevel.TabStop = True
        Me.wwwwelvevel.Text = "www.sponsor-yapi.example"
        Me.ToolTip1.SetToolTip(Me.wwwwelvevel, "Sponsor linkimizi ziyaret ederek bize  katkıda bulunun.")
        '
        'wwwzalvovia
        '
        Me.wwwzalvovia.AutoSize = True
        Me.wwwzalvovia.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.wwwzalvovia.Location = New System.Drawing.Point(578, 26)
        Me.wwwzalvovia.Name = "wwwzalvovia"
        Me.wwwzalvovia.Size = New System.Drawing.Size(178, 25)
        Me.wwwzalvovia.TabIndex = 35
        Me.wwwzalvovia.TabStop = True
        Me.wwwzalvovia.Text = "www.ornek-gelistirici.example"
        Me.ToolTip1.SetToolTip(Me.wwwzalvovia, "Websitemizi  ziyaret ederek bizi motice edin.")
        '
        'btnYeniBlokEkle
        '
        Me.btnYeniBlokEkle.BackgroundImage = CType(resources.GetObject("btnYeniBlokEkle.BackgroundImage"), System.Drawing.Image)
        Me.btnYeniBlokEkle.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnYeniBlokEkle.Location = New System.Drawing.Point(446, 5)
        Me.btnYeniBlokEkle.Name = "btnYeniBlokEkle"
        Me.btnYeniBlokEkle.Size = New System.Drawing.Size(42, 42)
        Me.btnYeniBlokEkle.TabIndex = 30
        Me.ToolTip1.SetToolTip(Me.btnYeniBlokEkle, "Yeni Blok Ekle")
        Me.btnYeniBlokEkle.UseVisualStyleBackColor = True
        '
        'btnBinaNoktaEkle
        '
        Me.btnBinaNoktaEkle.BackgroundImage = CType(resources.GetObject("btnBinaNoktaEkle.BackgroundImage"), System.Drawing.Image)
        Me.btnBinaNoktaEkle.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnBinaNoktaEkle.Location = New System.Drawing.Point(333, 5)
        Me.btnBinaNoktaEkle.Name = "btnBinaNoktaEkle"
        Me.btnBinaNoktaEkle.Size = New System.Drawing.Size(42, 42)
        Me.btnBinaNoktaEkle.TabIndex = 29
        Me.ToolTip1.SetToolTip(Me.btnBinaNoktaEkle, "Bina Noktası Ekle")
        Me.btnBinaNoktaEkle.UseVisualStyleBackColor = True
        '
        'btnArsaNoktaEkle
        '
        Me.btnArsaNoktaEkle.BackgroundImage = CType(resources.GetObject("btnArsaNoktaEkle.BackgroundImage"), System.Drawing.Image)
        Me.btnArsaNoktaEkle.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnArsaNoktaEkle.Location = New System.Drawing.Point(208, 5)
        Me.btnArsaNoktaEkle.Name = "btnArsaNoktaEkle"
        Me.btnArsaNoktaEkle.Size = New System.Drawing.Size(42, 42)
        Me.btnArsaNoktaEkle.TabIndex = 28
        Me.ToolTip1.SetToolTip(Me.btnArsaNoktaEkle, "Arsa nokta ekle")
        Me.btnArsaNoktaEkle.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnDXFExport)
        Me.Panel1.Controls.Add(Me.btnNesneTasi)
        Me.Panel1.Controls.Add(Me.btnZoomOut)
        Me.Panel1.Controls.Add(Me.btnZoomIn)
        Me.Panel1.Controls.Add(Me.btnZoomExtends)
        Me.Panel1.Controls.Add(Me.btnTemizle)
        Me.Panel1.Controls.Add(Me.btnDXFYukle)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1204, 82)
        Me.Panel1.TabIndex = 27
        '
        'btnDXFExport
        '
        Me.btnDXFExport.BackgroundImage = CType(resources.GetObject("btnDXFExport.BackgroundImage"), System.Drawing.Image)
        Me.btnDXFExport.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnDXFExport.Location = New System.Drawing.Point(623, 28)
        Me.btnDXFExport.Name = "btnDXFExport"
        Me.btnDXFExport.Size = New System.Drawing.Size(50, 50)
        Me.btnDXFExport.TabIndex = 32
        Me.ToolTip1.SetToolTip(Me.btnDXFExport, "Çizimi DXF olarak dışarı ver")
        Me.btnDXFExport.UseVisualStyleBackColor = True
        '
        'btnNesneTasi
        '
        Me.btnNesneTasi.BackgroundImage = CType(resources.GetObject("btnNesneTasi.BackgroundImage"), System.Drawing.Image)
        Me.btnNesneTasi.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnNesneTasi.Location = New System.Drawing.Point(481, 28)
        Me.btnNesneTasi.Name = "btnNesneTasi"
        Me.btnNesneTasi.Size = New System.Drawing.Size(50, 50)
        Me.btnNesneTasi.TabIndex = 31
        Me.ToolTip1.SetToolTip(Me.btnNesneTasi, "Blok bilgisi taşı")
        Me.btnNesneTasi.UseVisualStyleBackColor = True
        '
        'btnZoomOut
        '
        Me.btnZoomOut.BackgroundImage = CType(resources.GetObject("btnZoomOut.BackgroundImage"), System.Drawing.Image)
        Me.btnZoomOut.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnZoomOut.Location = New System.Drawing.Point(333, 28)
        Me.btnZoomOut.Name = "btnZoomOut"
        Me.btnZoomOut.Size = New System.Drawing.Size(50, 50)
        Me.btnZoomOut.TabIndex = 30
        Me.ToolTip1.SetToolTip(Me.btnZoomOut, "Uzaklaş")
        Me.btnZoomOut.UseVisualStyleBackColor = True
        '
        'btnZoomIn
        '
        Me.btnZoomIn.BackgroundImage = CType(resources.GetObject("btnZoomIn.BackgroundImage"), System.Drawing.Image)
        Me.btnZoomIn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnZoomIn.Location = New System.Drawing.Point(277, 28)
        Me.btnZoomIn.Name = "btnZoomIn"
        Me.btnZoomIn.Size = New System.Drawing.Size(50, 50)
        Me.btnZoomIn.TabIndex = 29
        Me.ToolTip1.SetToolTip(Me.btnZoomIn, "Yaklaş")
        Me.btnZoomIn.UseVisualStyleBackColor = True
        '
        'btnZoomExtends
        '
        Me.btnZoomExtends.BackgroundImage = CType(resources.GetObject("btnZoomExtends.BackgroundImage"), System.Drawing.Image)
        Me.btnZoomExtends.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnZoomExtends.Location = New System.Drawing.Point(219, 28)
        Me.btnZoomExtends.Name = "btnZoomExtends"
        Me.btnZoomExtends.Size = New System.Drawing.Size(50, 50)
        Me.btnZoomExtends.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.btnZoomExtends, "Çizimi ekrana sığdır")
        Me.btnZoomExtends.UseVisualStyleBackColor = True
        '
        'btnTemizle
        '
        Me.btnTemizle.BackgroundImage = CType(resources.GetObject("btnTemizle.BackgroundImage"), System.Drawing.Image)
        Me.btnTemizle.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnTemizle.Location = New System.Drawing.Point(738, 28)
        Me.btnTemizle.Name = "btnTemizle"
        Me.btnTemizle.Size = New System.Drawing.Size(50, 50)
        Me.btnTemizle.TabIndex = 27
        Me.ToolTip1.SetToolTip(Me.btnTemizle, "Çizim alanını temizle")
        Me.btnTemizle.UseVisualStyleBackColor = True
        '
        'btnDXFYukle
        '
        Me.btnDXFYukle.BackgroundImage = CType(resources.GetObject("btnDXFYukle.BackgroundImage"), System.Drawing.Image)
        Me.btnDXFYukle.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnDXFYukle.Location = New System.Drawing.Point(8, 28)
        Me.btnDXFYukle.Name = "btnDXFYukle"
        Me.btnDXFYukle.Size = New System.Drawing.Size(50, 50)
        Me.btnDXFYukle.TabIndex = 26
        Me.ToolTip1.SetToolTip(Me.btnDXFYukle, "Çizim ekranına DXF içe al.")
        Me.btnDXFYukle.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.MenuStrip1.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DosyaToolStripMenuItem, Me.PROJEBİLGİLERİToolStripMenuItem, Me.HakkındaToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1824, 36)
        Me.MenuStrip1.TabIndex = 31
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'DosyaToolStripMenuItem
        '
        Me.DosyaToolStripMenuItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DosyaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.YeniToolStripMenuItem, Me.AcToolStripMenuItem1, Me.KaydetToolStripMenuItem, Me.FarkliKaydetToolStripMenuItem, Me.CIKToolStripMenuItem})
        Me.DosyaToolStripMenuItem.Name = "DosyaToolStripMenuItem"
        Me.DosyaToolStripMenuItem.Size = New System.Drawing.Size(80, 32)
        Me.DosyaToolStripMenuItem.Text = "Dosya"
        '
        'YeniToolStripMenuItem
        '
        Me.YeniToolStripMenuItem.Image = CType(resources.GetObject("YeniToolStripMenuItem.Image"), System.Drawing.Image)
        Me.YeniToolStripMenuItem.Name = "YeniToolStripMenuItem"
        Me.YeniToolStripMenuItem.Size = New System.Drawing.Size(208, 32)
        Me.YeniToolStripMenuItem.Text = "Yeni"
        '
        'AcToolStripMenuItem1
        '
        Me.AcToolStripMenuItem1.Image = CType(resources.GetObject("AcToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.AcToolStripMenuItem1.Name = "AcToolStripMenuItem1"
        Me.AcToolStripMenuItem1.Size = New System.Drawing.Size(208, 32)
        Me.AcToolStripMenuItem1.Text = "Aç"
        '
        'KaydetToolStripMenuItem
        '
        Me.KaydetToolStripMenuItem.Image = CType(resources.GetObject("KaydetToolStripMenuItem.Image"), System.Drawing.Image)
        Me.KaydetToolStripMenuItem.Name = "KaydetToolStripMenuItem"
        Me.KaydetToolStripMenuItem.Size = New System.Drawing.Size(208, 32)
        Me.KaydetToolStripMenuItem.Text = "Kaydet"
        '
        'FarkliKaydetToolStripMenuItem
        '
        Me.FarkliKaydetToolStripMenuItem.Image = CType(resources.GetObject("FarkliKaydetToolStripMenuItem.Image"), System.Drawing.Image)
        Me.FarkliKaydetToolStripMenuItem.Name = "FarkliKaydetToolStripMenuItem"
        Me.FarkliKaydetToolStripMenuItem.Size = New System.Drawing.Size(208, 32)
        Me.FarkliKaydetToolStripMenuItem.Text = "Farklı kaydet"
        '
        'CIKToolStripMenuItem
        '
        Me.CIKToolStripMenuItem.Image = CType(resources.GetObject("CIKToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CIKToolStripMenuItem.Name = "CIKToolStripMenuItem"
        Me.CIKToolStripMenuItem.Size = New System.Drawing.Size(208, 32)
        Me.CIKToolStripMenuItem.Text = "Çık"
        '
        'PROJEBİLGİLERİToolStripMenuItem
        '
        Me.PROJEBİLGİLERİToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProjeBilgileriniGirToolStripMenuItem, Me.MuellifBilgileriToolStripMenuItem})
        Me.PROJEBİLGİLERİToolStripMenuItem.Name = "PROJEBİLGİLERİToolStripMenuItem"
        Me.PROJEBİLGİLERİToolStripMenuItem.Size = New System.Drawing.Size(141, 32)
        Me.PROJEBİLGİLERİToolStripMenuItem.Text = "Proje Bilgileri"
        '
        'ProjeBilgileriniGirToolStripMenuItem
        '
        Me.ProjeBilgileriniGirToolStripMenuItem.Image = CType(resources.GetObject("ProjeBilgileriniGirToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ProjeBilgileriniGirToolStripMenuItem.Name = "ProjeBilgileriniGirToolStripMenuItem"
        Me.ProjeBilgileriniGirToolStripMenuItem.Size = New System.Drawing.Size(259, 32)
        Me.ProjeBilgileriniGirToolStripMenuItem.Text = "Proje bilgilerini gir"
        '
        'MuellifBilgileriToolStripMenuItem
        '
        Me.MuellifBilgileriToolStripMenuItem.Image = CType(resources.GetObject("MuellifBilgileriToolStripMenuItem.Image"), System.Drawing.Image)
        Me.MuellifBilgileriToolStripMenuItem.Name = "MuellifBilgileriToolStripMenuItem"
        Me.MuellifBilgileriToolStripMenuItem.Size = New System.Drawing.Size(259, 32)
        Me.MuellifBilgileriToolStripMenuItem.Text = "Müellif Bilgileri"
        '
        'HakkındaToolStripMenuItem
        '
        Me.HakkındaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HataBildirToolStripMenuItem1, Me.HakkindaToolStripMenuItem1, Me.WwwzalvovianetToolStripMenuItem1, Me.WwwwelvevelcomToolStripMenuItem, Me.GuncellemeKontrolüYapToolStripMenuItem, Me.AcilistaGuncellemeAyarToolStripMenuItem})
        Me.HakkındaToolStripMenuItem.Name = "HakkındaToolStripMenuItem"
        Me.HakkındaToolStripMenuItem.Size = New System.Drawing.Size(108, 32)
        Me.HakkındaToolStripMenuItem.Text = "Hakkında"
        '
        'HataBildirToolStripMenuItem1
        '
        Me.HataBildirToolStripMenuItem1.Image = CType(resources.GetObject("HataBildirToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.HataBildirToolStripMenuItem1.Name = "HataBildirToolStripMenuItem1"
        Me.HataBildirToolStripMenuItem1.Size = New System.Drawing.Size(370, 32)
        Me.HataBildirToolStripMenuItem1.Text = "Hata bildir"
        '
        'HakkindaToolStripMenuItem1
        '
        Me.HakkindaToolStripMenuItem1.Image = CType(resources.GetObject("HakkindaToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.HakkindaToolStripMenuItem1.Name = "HakkindaToolStripMenuItem1"
        Me.HakkindaToolStripMenuItem1.Size = New System.Drawing.Size(370, 32)
        Me.HakkindaToolStripMenuItem1.Text = "Hakkında"
        '
        'WwwzalvovianetToolStripMenuItem1
        '
        Me.WwwzalvovianetToolStripMenuItem1.Image = CType(resources.GetObject("WwwzalvovianetToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.WwwzalvovianetToolStripMenuItem1.Name = "WwwzalvovianetToolStripMenuItem1"
        Me.WwwzalvovianetToolStripMenuItem1.Size = New System.Drawing.Size(370, 32)
        Me.WwwzalvovianetToolStripMenuItem1.Text = "www.ornek-gelistirici.example"
        '
        'WwwwelvevelcomToolStripMenuItem
        '
        Me.WwwwelvevelcomToolStripMenuItem.Image = CType(resources.GetObject("WwwwelvevelcomToolStripMenuItem.Image"), System.Drawing.Image)
        Me.WwwwelvevelcomToolStripMenuItem.Name = "WwwwelvevelcomToolStripMenuItem"
        Me.WwwwelvevelcomToolStripMenuItem.Size = New System.Drawing.Size(370, 32)
        Me.WwwwelvevelcomToolStripMenuItem.Text = "www.sponsor-yapi.example"
        '
        'GuncellemeKontrolüYapToolStripMenuItem
        '
        Me.GuncellemeKontrolüYapToolStripMenuItem.Image = CType(resources.GetObject("GuncellemeKontrolüYapToolStripMenuItem.Image"), System.Drawing.Image)
        Me.GuncellemeKontrolüYapToolStripMenuItem.Name = "GuncellemeKontrolüYapToolStripMenuItem"
        Me.GuncellemeKontrolüYapToolStripMenuItem.Size = New System.Drawing.Size(370, 32)
        Me.GuncellemeKontrolüYapToolStripMenuItem.Text = "Şimdi güncelleme kontrolü yap"
        '
        'AcilistaGuncellemeAyarToolStripMenuItem
        '
        Me.AcilistaGuncellemeAyarToolStripMenuItem.Name = "AcilistaGuncellemeAyarToolStripMenuItem"
        Me.AcilistaGuncellemeAyarToolStripMenuItem.Size = New System.Drawing.Size(370, 32)
        Me.AcilistaGuncellemeAyarToolStripMenuItem.Text = "Açılışta güncelle  AÇIK"
        '
        'DurumBilgi
        '
        Me.DurumBilgi.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.DurumBilgi.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Hangiislemde})
        Me.DurumBilgi.Location = New System.Drawing.Point(0, 875)
        Me.DurumBilgi.Name = "DurumBilgi"
        Me.DurumBilgi.Size = New System.Drawing.Size(1824, 26)
        Me.DurumBilgi.TabIndex = 32
        Me.DurumBilgi.Text = "StatusStrip1"
        '
        'Hangiislemde
        '
        Me.Hangiislemde.Font = New System.Drawing.Font("Segoe UI", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Hangiislemde.Name = "Hangiislemde"
        Me.Hangiislemde.Size = New System.Drawing.Size(83, 20)
        Me.Hangiislemde.Text = "Beklemede"
        '
        'ToolTip1
        '
        Me.ToolTip1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(1824, 901)
        Me.Controls.Add(Me.DurumBilgi)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.SplitContainer1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.Text = "Hafriyat Hesap Programı"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.dgNOKTALAR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.DurumBilgi.ResumeLayout(False)
        Me.DurumBilgi.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
