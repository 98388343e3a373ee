<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Video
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
        Me.btn_weiter = New System.Windows.Forms.Button()
        Me.btn_Pause = New System.Windows.Forms.Button()
        Me.btn_Nochmal = New System.Windows.Forms.Button()
        Me.btn_Beenden = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btn_weiter
        '
        Me.btn_weiter.BackColor = System.Drawing.Color.Silver
        Me.btn_weiter.Location = New System.Drawing.Point(181, 60)
        Me.btn_weiter.Name = "btn_weiter"
        Me.btn_weiter.Size = New System.Drawing.Size(67, 23)
        Me.btn_weiter.TabIndex = 1
        Me.btn_weiter.Text = "Play"
        Me.btn_weiter.UseVisualStyleBackColor = False
        Me.btn_weiter.Visible = False
        '
        'btn_Pause
        '
        Me.btn_Pause.BackColor = System.Drawing.Color.Silver
        Me.btn_Pause.Location = New System.Drawing.Point(181, 60)
        Me.btn_Pause.Name = "btn_Pause"
        Me.btn_Pause.Size = New System.Drawing.Size(67, 23)
        Me.btn_Pause.TabIndex = 2
        Me.btn_Pause.Text = "Pause"
        Me.btn_Pause.UseVisualStyleBackColor = False
        '
        'btn_Nochmal
        '
        Me.btn_Nochmal.BackColor = System.Drawing.Color.Silver
        Me.btn_Nochmal.Location = New System.Drawing.Point(15, 60)
        Me.btn_Nochmal.Name = "btn_Nochmal"
        Me.btn_Nochmal.Size = New System.Drawing.Size(140, 23)
        Me.btn_Nochmal.TabIndex = 3
        Me.btn_Nochmal.Text = "restart Video"
        Me.btn_Nochmal.UseVisualStyleBackColor = False
        '
        'btn_Beenden
        '
        Me.btn_Beenden.BackColor = System.Drawing.Color.Silver
        Me.btn_Beenden.Location = New System.Drawing.Point(15, 89)
        Me.btn_Beenden.Name = "btn_Beenden"
        Me.btn_Beenden.Size = New System.Drawing.Size(140, 23)
        Me.btn_Beenden.TabIndex = 4
        Me.btn_Beenden.Text = "quit Video"
        Me.btn_Beenden.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.btn_Beenden)
        Me.Panel1.Controls.Add(Me.btn_Pause)
        Me.Panel1.Controls.Add(Me.btn_Nochmal)
        Me.Panel1.Controls.Add(Me.btn_weiter)
        Me.Panel1.Location = New System.Drawing.Point(648, 482)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(264, 133)
        Me.Panel1.TabIndex = 5
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.VideoWizzard.My.Resources.Resources.BRINOLIA_Logo
        Me.PictureBox1.Location = New System.Drawing.Point(68, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(138, 48)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 5
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(28, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(545, 55)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Das Video wird geladen."
        Me.Label1.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(949, 647)
        Me.Panel2.TabIndex = 9
        '
        'frm_Video
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(949, 647)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frm_Video"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Video"
        Me.TopMost = True
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btn_weiter As System.Windows.Forms.Button
    Friend WithEvents btn_Pause As System.Windows.Forms.Button
    Friend WithEvents btn_Nochmal As System.Windows.Forms.Button
    Friend WithEvents btn_Beenden As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Public WithEvents player As DirectShow.MediaPlayer
End Class
