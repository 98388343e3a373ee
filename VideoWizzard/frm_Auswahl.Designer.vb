<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Auswahl
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_Auswahl))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.lbl_Thema = New System.Windows.Forms.Label()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btn_Stop = New System.Windows.Forms.Button()
        Me.TrackBar2 = New System.Windows.Forms.TrackBar()
        Me.btn_Pause = New System.Windows.Forms.Button()
        Me.btn_Play = New System.Windows.Forms.Button()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.btn_ende = New System.Windows.Forms.Button()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TreeView1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer3)
        Me.SplitContainer1.Size = New System.Drawing.Size(1043, 520)
        Me.SplitContainer1.SplitterDistance = 300
        Me.SplitContainer1.SplitterWidth = 7
        Me.SplitContainer1.TabIndex = 0
        '
        'TreeView1
        '
        Me.TreeView1.BackColor = System.Drawing.Color.Ivory
        Me.TreeView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeView1.ImageIndex = 0
        Me.TreeView1.ImageList = Me.ImageList1
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageIndex = 4
        Me.TreeView1.Size = New System.Drawing.Size(300, 520)
        Me.TreeView1.StateImageList = Me.ImageList1
        Me.TreeView1.TabIndex = 0
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "001.gif")
        Me.ImageList1.Images.SetKeyName(1, "001.gif")
        Me.ImageList1.Images.SetKeyName(2, "002.gif")
        Me.ImageList1.Images.SetKeyName(3, "003.gif")
        Me.ImageList1.Images.SetKeyName(4, "004.gif")
        Me.ImageList1.Images.SetKeyName(5, "005.gif")
        Me.ImageList1.Images.SetKeyName(6, "006.gif")
        Me.ImageList1.Images.SetKeyName(7, "007.gif")
        Me.ImageList1.Images.SetKeyName(8, "008.gif")
        Me.ImageList1.Images.SetKeyName(9, "009.gif")
        Me.ImageList1.Images.SetKeyName(10, "010.gif")
        Me.ImageList1.Images.SetKeyName(11, "011.gif")
        Me.ImageList1.Images.SetKeyName(12, "012.gif")
        Me.ImageList1.Images.SetKeyName(13, "013.gif")
        Me.ImageList1.Images.SetKeyName(14, "014.gif")
        Me.ImageList1.Images.SetKeyName(15, "015.gif")
        Me.ImageList1.Images.SetKeyName(16, "016.gif")
        Me.ImageList1.Images.SetKeyName(17, "017.gif")
        Me.ImageList1.Images.SetKeyName(18, "018.gif")
        Me.ImageList1.Images.SetKeyName(19, "019.gif")
        Me.ImageList1.Images.SetKeyName(20, "020.gif")
        Me.ImageList1.Images.SetKeyName(21, "021.gif")
        Me.ImageList1.Images.SetKeyName(22, "022.gif")
        Me.ImageList1.Images.SetKeyName(23, "023.gif")
        Me.ImageList1.Images.SetKeyName(24, "024.gif")
        Me.ImageList1.Images.SetKeyName(25, "025.gif")
        Me.ImageList1.Images.SetKeyName(26, "026.gif")
        Me.ImageList1.Images.SetKeyName(27, "027.gif")
        Me.ImageList1.Images.SetKeyName(28, "028.gif")
        Me.ImageList1.Images.SetKeyName(29, "029.gif")
        Me.ImageList1.Images.SetKeyName(30, "030.gif")
        Me.ImageList1.Images.SetKeyName(31, "031.gif")
        Me.ImageList1.Images.SetKeyName(32, "032.gif")
        Me.ImageList1.Images.SetKeyName(33, "033.gif")
        Me.ImageList1.Images.SetKeyName(34, "034.gif")
        Me.ImageList1.Images.SetKeyName(35, "035.gif")
        Me.ImageList1.Images.SetKeyName(36, "036.gif")
        Me.ImageList1.Images.SetKeyName(37, "037.gif")
        Me.ImageList1.Images.SetKeyName(38, "038.gif")
        Me.ImageList1.Images.SetKeyName(39, "039.gif")
        Me.ImageList1.Images.SetKeyName(40, "040.gif")
        Me.ImageList1.Images.SetKeyName(41, "041.gif")
        Me.ImageList1.Images.SetKeyName(42, "042.gif")
        Me.ImageList1.Images.SetKeyName(43, "043.gif")
        Me.ImageList1.Images.SetKeyName(44, "044.gif")
        Me.ImageList1.Images.SetKeyName(45, "045.gif")
        Me.ImageList1.Images.SetKeyName(46, "046.gif")
        Me.ImageList1.Images.SetKeyName(47, "047.gif")
        Me.ImageList1.Images.SetKeyName(48, "048.gif")
        Me.ImageList1.Images.SetKeyName(49, "049.gif")
        Me.ImageList1.Images.SetKeyName(50, "050.gif")
        Me.ImageList1.Images.SetKeyName(51, "051.gif")
        Me.ImageList1.Images.SetKeyName(52, "052.gif")
        Me.ImageList1.Images.SetKeyName(53, "053.gif")
        Me.ImageList1.Images.SetKeyName(54, "054.gif")
        Me.ImageList1.Images.SetKeyName(55, "055.gif")
        Me.ImageList1.Images.SetKeyName(56, "056.gif")
        Me.ImageList1.Images.SetKeyName(57, "057.gif")
        Me.ImageList1.Images.SetKeyName(58, "058.gif")
        Me.ImageList1.Images.SetKeyName(59, "059.gif")
        Me.ImageList1.Images.SetKeyName(60, "060.gif")
        Me.ImageList1.Images.SetKeyName(61, "061.gif")
        Me.ImageList1.Images.SetKeyName(62, "062.gif")
        Me.ImageList1.Images.SetKeyName(63, "063.gif")
        Me.ImageList1.Images.SetKeyName(64, "064.gif")
        Me.ImageList1.Images.SetKeyName(65, "065.gif")
        Me.ImageList1.Images.SetKeyName(66, "066.gif")
        Me.ImageList1.Images.SetKeyName(67, "067.gif")
        Me.ImageList1.Images.SetKeyName(68, "068.gif")
        Me.ImageList1.Images.SetKeyName(69, "069.gif")
        Me.ImageList1.Images.SetKeyName(70, "070.gif")
        Me.ImageList1.Images.SetKeyName(71, "071.gif")
        Me.ImageList1.Images.SetKeyName(72, "072.gif")
        Me.ImageList1.Images.SetKeyName(73, "073.gif")
        Me.ImageList1.Images.SetKeyName(74, "074.gif")
        Me.ImageList1.Images.SetKeyName(75, "075.gif")
        Me.ImageList1.Images.SetKeyName(76, "076.gif")
        Me.ImageList1.Images.SetKeyName(77, "077.gif")
        Me.ImageList1.Images.SetKeyName(78, "078.gif")
        Me.ImageList1.Images.SetKeyName(79, "079.gif")
        Me.ImageList1.Images.SetKeyName(80, "080.gif")
        Me.ImageList1.Images.SetKeyName(81, "081.gif")
        Me.ImageList1.Images.SetKeyName(82, "082.gif")
        Me.ImageList1.Images.SetKeyName(83, "083.gif")
        Me.ImageList1.Images.SetKeyName(84, "084.gif")
        Me.ImageList1.Images.SetKeyName(85, "085.gif")
        Me.ImageList1.Images.SetKeyName(86, "086.gif")
        Me.ImageList1.Images.SetKeyName(87, "087.gif")
        Me.ImageList1.Images.SetKeyName(88, "088.gif")
        Me.ImageList1.Images.SetKeyName(89, "089.gif")
        Me.ImageList1.Images.SetKeyName(90, "090.gif")
        Me.ImageList1.Images.SetKeyName(91, "091.gif")
        Me.ImageList1.Images.SetKeyName(92, "092.gif")
        Me.ImageList1.Images.SetKeyName(93, "093.gif")
        Me.ImageList1.Images.SetKeyName(94, "094.gif")
        Me.ImageList1.Images.SetKeyName(95, "095.gif")
        Me.ImageList1.Images.SetKeyName(96, "096.gif")
        Me.ImageList1.Images.SetKeyName(97, "097.gif")
        Me.ImageList1.Images.SetKeyName(98, "098.gif")
        Me.ImageList1.Images.SetKeyName(99, "099.gif")
        Me.ImageList1.Images.SetKeyName(100, "100.gif")
        Me.ImageList1.Images.SetKeyName(101, "101.gif")
        Me.ImageList1.Images.SetKeyName(102, "102.gif")
        Me.ImageList1.Images.SetKeyName(103, "103.gif")
        Me.ImageList1.Images.SetKeyName(104, "104.gif")
        Me.ImageList1.Images.SetKeyName(105, "105.gif")
        Me.ImageList1.Images.SetKeyName(106, "106.gif")
        Me.ImageList1.Images.SetKeyName(107, "107.gif")
        Me.ImageList1.Images.SetKeyName(108, "108.gif")
        Me.ImageList1.Images.SetKeyName(109, "109.gif")
        Me.ImageList1.Images.SetKeyName(110, "110.gif")
        Me.ImageList1.Images.SetKeyName(111, "111.gif")
        Me.ImageList1.Images.SetKeyName(112, "112.gif")
        Me.ImageList1.Images.SetKeyName(113, "113.gif")
        Me.ImageList1.Images.SetKeyName(114, "114.gif")
        Me.ImageList1.Images.SetKeyName(115, "115.gif")
        Me.ImageList1.Images.SetKeyName(116, "116.gif")
        Me.ImageList1.Images.SetKeyName(117, "117.gif")
        Me.ImageList1.Images.SetKeyName(118, "118.gif")
        Me.ImageList1.Images.SetKeyName(119, "119.gif")
        Me.ImageList1.Images.SetKeyName(120, "120.gif")
        Me.ImageList1.Images.SetKeyName(121, "121.gif")
        Me.ImageList1.Images.SetKeyName(122, "122.gif")
        Me.ImageList1.Images.SetKeyName(123, "123.gif")
        Me.ImageList1.Images.SetKeyName(124, "124.gif")
        Me.ImageList1.Images.SetKeyName(125, "125.gif")
        Me.ImageList1.Images.SetKeyName(126, "126.gif")
        Me.ImageList1.Images.SetKeyName(127, "127.gif")
        Me.ImageList1.Images.SetKeyName(128, "128.gif")
        Me.ImageList1.Images.SetKeyName(129, "129.gif")
        Me.ImageList1.Images.SetKeyName(130, "130.gif")
        Me.ImageList1.Images.SetKeyName(131, "131.gif")
        Me.ImageList1.Images.SetKeyName(132, "132.gif")
        Me.ImageList1.Images.SetKeyName(133, "133.gif")
        Me.ImageList1.Images.SetKeyName(134, "134.gif")
        Me.ImageList1.Images.SetKeyName(135, "135.gif")
        Me.ImageList1.Images.SetKeyName(136, "136.gif")
        Me.ImageList1.Images.SetKeyName(137, "137.gif")
        Me.ImageList1.Images.SetKeyName(138, "138.gif")
        Me.ImageList1.Images.SetKeyName(139, "139.gif")
        Me.ImageList1.Images.SetKeyName(140, "140.gif")
        Me.ImageList1.Images.SetKeyName(141, "141.gif")
        Me.ImageList1.Images.SetKeyName(142, "142.gif")
        Me.ImageList1.Images.SetKeyName(143, "143.gif")
        Me.ImageList1.Images.SetKeyName(144, "144.gif")
        Me.ImageList1.Images.SetKeyName(145, "145.GIF")
        Me.ImageList1.Images.SetKeyName(146, "146.GIF")
        Me.ImageList1.Images.SetKeyName(147, "147.GIF")
        Me.ImageList1.Images.SetKeyName(148, "148.GIF")
        Me.ImageList1.Images.SetKeyName(149, "149.gif")
        Me.ImageList1.Images.SetKeyName(150, "150.gif")
        Me.ImageList1.Images.SetKeyName(151, "151.gif")
        Me.ImageList1.Images.SetKeyName(152, "152.gif")
        Me.ImageList1.Images.SetKeyName(153, "153.gif")
        Me.ImageList1.Images.SetKeyName(154, "154.gif")
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.IsSplitterFixed = True
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.BackColor = System.Drawing.Color.Ivory
        Me.SplitContainer3.Panel1.Controls.Add(Me.lbl_Thema)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.SplitContainer4)
        Me.SplitContainer3.Size = New System.Drawing.Size(736, 520)
        Me.SplitContainer3.SplitterDistance = 30
        Me.SplitContainer3.TabIndex = 0
        '
        'lbl_Thema
        '
        Me.lbl_Thema.AutoSize = True
        Me.lbl_Thema.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Thema.Location = New System.Drawing.Point(0, 8)
        Me.lbl_Thema.Name = "lbl_Thema"
        Me.lbl_Thema.Size = New System.Drawing.Size(57, 18)
        Me.lbl_Thema.TabIndex = 0
        Me.lbl_Thema.Text = "Label1"
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.Panel1)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer4.Panel2.Controls.Add(Me.TrackBar1)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Label2)
        Me.SplitContainer4.Panel2.Controls.Add(Me.btn_Stop)
        Me.SplitContainer4.Panel2.Controls.Add(Me.TrackBar2)
        Me.SplitContainer4.Panel2.Controls.Add(Me.btn_Pause)
        Me.SplitContainer4.Panel2.Controls.Add(Me.btn_Play)
        Me.SplitContainer4.Size = New System.Drawing.Size(736, 486)
        Me.SplitContainer4.SplitterDistance = 425
        Me.SplitContainer4.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(736, 425)
        Me.Panel1.TabIndex = 0
        Me.Panel1.Visible = False
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(371, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(102, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "00:00:00 / 00:00:00"
        '
        'TrackBar1
        '
        Me.TrackBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TrackBar1.Location = New System.Drawing.Point(375, 3)
        Me.TrackBar1.Maximum = 0
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(350, 45)
        Me.TrackBar1.TabIndex = 11
        Me.TrackBar1.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(260, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Lautstärke"
        '
        'btn_Stop
        '
        Me.btn_Stop.Location = New System.Drawing.Point(169, 3)
        Me.btn_Stop.Name = "btn_Stop"
        Me.btn_Stop.Size = New System.Drawing.Size(75, 40)
        Me.btn_Stop.TabIndex = 9
        Me.btn_Stop.Text = "Stop"
        Me.btn_Stop.UseVisualStyleBackColor = True
        '
        'TrackBar2
        '
        Me.TrackBar2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TrackBar2.Location = New System.Drawing.Point(250, 3)
        Me.TrackBar2.Maximum = 100000
        Me.TrackBar2.Minimum = 1
        Me.TrackBar2.Name = "TrackBar2"
        Me.TrackBar2.Size = New System.Drawing.Size(80, 45)
        Me.TrackBar2.TabIndex = 8
        Me.TrackBar2.TickFrequency = 0
        Me.TrackBar2.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.TrackBar2.Value = 100000
        '
        'btn_Pause
        '
        Me.btn_Pause.Location = New System.Drawing.Point(88, 3)
        Me.btn_Pause.Name = "btn_Pause"
        Me.btn_Pause.Size = New System.Drawing.Size(75, 40)
        Me.btn_Pause.TabIndex = 1
        Me.btn_Pause.Text = "Pause"
        Me.btn_Pause.UseVisualStyleBackColor = True
        '
        'btn_Play
        '
        Me.btn_Play.Location = New System.Drawing.Point(7, 3)
        Me.btn_Play.Name = "btn_Play"
        Me.btn_Play.Size = New System.Drawing.Size(75, 40)
        Me.btn_Play.TabIndex = 0
        Me.btn_Play.Text = "Play"
        Me.btn_Play.UseVisualStyleBackColor = True
        '
        'SplitContainer2
        '
        Me.SplitContainer2.BackColor = System.Drawing.Color.Ivory
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.IsSplitterFixed = True
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.SplitContainer1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.BackColor = System.Drawing.Color.Ivory
        Me.SplitContainer2.Panel2.Controls.Add(Me.btn_ende)
        Me.SplitContainer2.Size = New System.Drawing.Size(1043, 580)
        Me.SplitContainer2.SplitterDistance = 520
        Me.SplitContainer2.TabIndex = 1
        '
        'btn_ende
        '
        Me.btn_ende.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_ende.Location = New System.Drawing.Point(0, 0)
        Me.btn_ende.Name = "btn_ende"
        Me.btn_ende.Size = New System.Drawing.Size(1043, 56)
        Me.btn_ende.TabIndex = 0
        Me.btn_ende.Text = "Fenster Schließen"
        Me.btn_ende.UseVisualStyleBackColor = True
        '
        'frm_Auswahl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1043, 580)
        Me.Controls.Add(Me.SplitContainer2)
        Me.MinimizeBox = False
        Me.Name = "frm_Auswahl"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Media Player"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel1.PerformLayout()
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        Me.SplitContainer4.Panel2.PerformLayout()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents TreeView1 As TreeView
    Friend WithEvents SplitContainer2 As SplitContainer
    Friend WithEvents btn_ende As Button
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents SplitContainer3 As SplitContainer
    Friend WithEvents Panel1 As Panel
    Friend WithEvents lbl_Thema As Label
    Friend WithEvents SplitContainer4 As SplitContainer
    Friend WithEvents TrackBar1 As TrackBar
    Friend WithEvents Label2 As Label
    Friend WithEvents btn_Stop As Button
    Friend WithEvents TrackBar2 As TrackBar
    Friend WithEvents btn_Pause As Button
    Friend WithEvents btn_Play As Button
    Friend WithEvents Label1 As Label
End Class
