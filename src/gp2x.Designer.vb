Partial Class gp2x
    Inherits System.Windows.Forms.Form

    'La méthode substituée Dispose du formulaire pour nettoyer la liste des composants.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents nbimages As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents bpause As System.Windows.Forms.Button
    Friend WithEvents bstop As System.Windows.Forms.Button
    Friend WithEvents bplay As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtnbtiles As System.Windows.Forms.TextBox
    Friend WithEvents nomimage As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents barretotal As System.Windows.Forms.ProgressBar
    Friend WithEvents barre As System.Windows.Forms.ProgressBar
    Friend WithEvents tol As System.Windows.Forms.TrackBar
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents charger As System.Windows.Forms.Button
    Friend WithEvents toll As System.Windows.Forms.Label
    Friend WithEvents mode0 As System.Windows.Forms.Button
    Friend WithEvents imag As System.Windows.Forms.PictureBox
    Friend WithEvents operation As System.Windows.Forms.TextBox
    Friend WithEvents Reset As System.Windows.Forms.Button
    Friend WithEvents abort As System.Windows.Forms.Button
    Friend WithEvents adressevideo As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LabelExtra As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents pertesLabel As System.Windows.Forms.TextBox
    Friend WithEvents debug As System.Windows.Forms.TextBox
    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(gp2x))
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.TextBox8 = New System.Windows.Forms.TextBox
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.nbimages = New System.Windows.Forms.TextBox
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.bpause = New System.Windows.Forms.Button
        Me.bstop = New System.Windows.Forms.Button
        Me.bplay = New System.Windows.Forms.Button
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtnbtiles = New System.Windows.Forms.TextBox
        Me.nomimage = New System.Windows.Forms.TextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.adressevideo = New System.Windows.Forms.TextBox
        Me.operation = New System.Windows.Forms.TextBox
        Me.barretotal = New System.Windows.Forms.ProgressBar
        Me.barre = New System.Windows.Forms.ProgressBar
        Me.tol = New System.Windows.Forms.TrackBar
        Me.Label4 = New System.Windows.Forms.Label
        Me.charger = New System.Windows.Forms.Button
        Me.toll = New System.Windows.Forms.Label
        Me.mode0 = New System.Windows.Forms.Button
        Me.imag = New System.Windows.Forms.PictureBox
        Me.Reset = New System.Windows.Forms.Button
        Me.abort = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.LabelExtra = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.pertesLabel = New System.Windows.Forms.TextBox
        Me.debug = New System.Windows.Forms.TextBox
        Me.Panel1.SuspendLayout()
        CType(Me.tol, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        '
        'TextBox8
        '
        Me.TextBox8.BackColor = System.Drawing.Color.White
        Me.TextBox8.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox8.Enabled = False
        Me.TextBox8.Location = New System.Drawing.Point(344, 312)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(56, 13)
        Me.TextBox8.TabIndex = 139
        Me.TextBox8.Text = "frames"
        '
        'nbimages
        '
        Me.nbimages.BackColor = System.Drawing.Color.White
        Me.nbimages.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.nbimages.Enabled = False
        Me.nbimages.Location = New System.Drawing.Point(400, 312)
        Me.nbimages.Name = "nbimages"
        Me.nbimages.Size = New System.Drawing.Size(56, 13)
        Me.nbimages.TabIndex = 137
        Me.nbimages.Text = "total frames"
        '
        'TextBox4
        '
        Me.TextBox4.BackColor = System.Drawing.Color.White
        Me.TextBox4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox4.Enabled = False
        Me.TextBox4.Location = New System.Drawing.Point(344, 376)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(56, 13)
        Me.TextBox4.TabIndex = 130
        Me.TextBox4.Text = "tiles"
        '
        'Timer1
        '
        Me.Timer1.Interval = 50
        '
        'bpause
        '
        Me.bpause.Enabled = False
        Me.bpause.Location = New System.Drawing.Point(72, 8)
        Me.bpause.Name = "bpause"
        Me.bpause.Size = New System.Drawing.Size(56, 25)
        Me.bpause.TabIndex = 117
        Me.bpause.Text = "pause"
        '
        'bstop
        '
        Me.bstop.Enabled = False
        Me.bstop.Location = New System.Drawing.Point(128, 8)
        Me.bstop.Name = "bstop"
        Me.bstop.Size = New System.Drawing.Size(56, 25)
        Me.bstop.TabIndex = 116
        Me.bstop.Text = "stop"
        '
        'bplay
        '
        Me.bplay.Enabled = False
        Me.bplay.Location = New System.Drawing.Point(16, 8)
        Me.bplay.Name = "bplay"
        Me.bplay.Size = New System.Drawing.Size(56, 25)
        Me.bplay.TabIndex = 115
        Me.bplay.Text = "play"
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.Black
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.ForeColor = System.Drawing.Color.White
        Me.TextBox1.Location = New System.Drawing.Point(0, 504)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(472, 24)
        Me.TextBox1.TabIndex = 113
        Me.TextBox1.Text = "contact : contact@codecstudio.example | www.codecstudio.example"
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Black
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.ForeColor = System.Drawing.Color.Orchid
        Me.Label1.Location = New System.Drawing.Point(344, 400)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 32)
        Me.Label1.TabIndex = 111
        Me.Label1.Text = "-"
        '
        'txtnbtiles
        '
        Me.txtnbtiles.BackColor = System.Drawing.Color.White
        Me.txtnbtiles.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtnbtiles.Enabled = False
        Me.txtnbtiles.Location = New System.Drawing.Point(400, 376)
        Me.txtnbtiles.Name = "txtnbtiles"
        Me.txtnbtiles.Size = New System.Drawing.Size(56, 13)
        Me.txtnbtiles.TabIndex = 108
        Me.txtnbtiles.Text = "tiles"
        '
        'nomimage
        '
        Me.nomimage.BackColor = System.Drawing.SystemColors.Control
        Me.nomimage.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.nomimage.Enabled = False
        Me.nomimage.Location = New System.Drawing.Point(16, 32)
        Me.nomimage.Name = "nomimage"
        Me.nomimage.Size = New System.Drawing.Size(168, 13)
        Me.nomimage.TabIndex = 107
        Me.nomimage.Text = ""
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.Controls.Add(Me.adressevideo)
        Me.Panel1.Controls.Add(Me.operation)
        Me.Panel1.Controls.Add(Me.barretotal)
        Me.Panel1.Controls.Add(Me.barre)
        Me.Panel1.Controls.Add(Me.tol)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.charger)
        Me.Panel1.Controls.Add(Me.toll)
        Me.Panel1.Controls.Add(Me.mode0)
        Me.Panel1.ForeColor = System.Drawing.Color.White
        Me.Panel1.Location = New System.Drawing.Point(16, 296)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(320, 200)
        Me.Panel1.TabIndex = 110
        '
        'adressevideo
        '
        Me.adressevideo.Location = New System.Drawing.Point(8, 40)
        Me.adressevideo.Name = "adressevideo"
        Me.adressevideo.Size = New System.Drawing.Size(304, 20)
        Me.adressevideo.TabIndex = 152
        Me.adressevideo.Text = "k2x file name"
        '
        'operation
        '
        Me.operation.AutoSize = False
        Me.operation.BackColor = System.Drawing.Color.Black
        Me.operation.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.operation.Enabled = False
        Me.operation.ForeColor = System.Drawing.Color.Gainsboro
        Me.operation.Location = New System.Drawing.Point(8, 136)
        Me.operation.Name = "operation"
        Me.operation.Size = New System.Drawing.Size(304, 16)
        Me.operation.TabIndex = 68
        Me.operation.Text = "current operation"
        '
        'barretotal
        '
        Me.barretotal.Location = New System.Drawing.Point(8, 176)
        Me.barretotal.Name = "barretotal"
        Me.barretotal.Size = New System.Drawing.Size(304, 16)
        Me.barretotal.TabIndex = 67
        '
        'barre
        '
        Me.barre.Location = New System.Drawing.Point(8, 152)
        Me.barre.Name = "barre"
        Me.barre.Size = New System.Drawing.Size(304, 16)
        Me.barre.TabIndex = 66
        '
        'tol
        '
        Me.tol.BackColor = System.Drawing.Color.Black
        Me.tol.Location = New System.Drawing.Point(8, 88)
        Me.tol.Maximum = 12
        Me.tol.Name = "tol"
        Me.tol.Size = New System.Drawing.Size(280, 42)
        Me.tol.TabIndex = 65
        Me.tol.Value = 2
        '
        'Label4
        '
        Me.Label4.ForeColor = System.Drawing.Color.Gainsboro
        Me.Label4.Location = New System.Drawing.Point(8, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(296, 16)
        Me.Label4.TabIndex = 57
        Me.Label4.Text = "compression rate : 0 = perfect, 12 = ugly"
        '
        'charger
        '
        Me.charger.AccessibleName = ""
        Me.charger.BackColor = System.Drawing.Color.Orchid
        Me.charger.ForeColor = System.Drawing.Color.White
        Me.charger.Location = New System.Drawing.Point(8, 8)
        Me.charger.Name = "charger"
        Me.charger.Size = New System.Drawing.Size(144, 24)
        Me.charger.TabIndex = 1
        Me.charger.Text = "load .bmp files (320x240)"
        '
        'toll
        '
        Me.toll.ForeColor = System.Drawing.Color.Gainsboro
        Me.toll.Location = New System.Drawing.Point(288, 96)
        Me.toll.Name = "toll"
        Me.toll.Size = New System.Drawing.Size(24, 42)
        Me.toll.TabIndex = 56
        Me.toll.Text = "2"
        Me.toll.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mode0
        '
        Me.mode0.BackColor = System.Drawing.Color.Orchid
        Me.mode0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mode0.ForeColor = System.Drawing.Color.White
        Me.mode0.Location = New System.Drawing.Point(168, 8)
        Me.mode0.Name = "mode0"
        Me.mode0.Size = New System.Drawing.Size(144, 24)
        Me.mode0.TabIndex = 63
        Me.mode0.Text = "compress frame(s)"
        '
        'imag
        '
        Me.imag.AccessibleName = "imag"
        Me.imag.Image = CType(resources.GetObject("imag.Image"), System.Drawing.Image)
        Me.imag.Location = New System.Drawing.Point(16, 48)
        Me.imag.Name = "imag"
        Me.imag.Size = New System.Drawing.Size(320, 240)
        Me.imag.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.imag.TabIndex = 105
        Me.imag.TabStop = False
        '
        'Reset
        '
        Me.Reset.AccessibleName = ""
        Me.Reset.BackColor = System.Drawing.Color.Orchid
        Me.Reset.ForeColor = System.Drawing.Color.White
        Me.Reset.Location = New System.Drawing.Point(344, 80)
        Me.Reset.Name = "Reset"
        Me.Reset.Size = New System.Drawing.Size(112, 24)
        Me.Reset.TabIndex = 156
        Me.Reset.Text = "reset"
        '
        'abort
        '
        Me.abort.AccessibleName = ""
        Me.abort.BackColor = System.Drawing.Color.Orchid
        Me.abort.ForeColor = System.Drawing.Color.White
        Me.abort.Location = New System.Drawing.Point(344, 48)
        Me.abort.Name = "abort"
        Me.abort.Size = New System.Drawing.Size(112, 24)
        Me.abort.TabIndex = 157
        Me.abort.Text = "abort"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(192, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(184, 16)
        Me.Label2.TabIndex = 160
        Me.Label2.Text = "obradex  codec  V14"
        '
        'LabelExtra
        '
        Me.LabelExtra.BackColor = System.Drawing.Color.Black
        Me.LabelExtra.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelExtra.ForeColor = System.Drawing.Color.Orchid
        Me.LabelExtra.Location = New System.Drawing.Point(344, 464)
        Me.LabelExtra.Name = "LabelExtra"
        Me.LabelExtra.Size = New System.Drawing.Size(112, 32)
        Me.LabelExtra.TabIndex = 161
        Me.LabelExtra.Text = "-"
        Me.LabelExtra.Visible = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.LightGray
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Red
        Me.Label3.Location = New System.Drawing.Point(344, 336)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(112, 32)
        Me.Label3.TabIndex = 163
        Me.Label3.Text = "tiles can't be more than 32500 "
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.DimGray
        Me.Label6.Location = New System.Drawing.Point(192, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(184, 16)
        Me.Label6.TabIndex = 164
        Me.Label6.Text = "release on 16 april 07"
        '
        'pertesLabel
        '
        Me.pertesLabel.Location = New System.Drawing.Point(344, 248)
        Me.pertesLabel.Name = "pertesLabel"
        Me.pertesLabel.Size = New System.Drawing.Size(112, 20)
        Me.pertesLabel.TabIndex = 165
        Me.pertesLabel.Text = "pertesLabel"
        Me.pertesLabel.Visible = False
        '
        'debug
        '
        Me.debug.Location = New System.Drawing.Point(344, 224)
        Me.debug.Name = "debug"
        Me.debug.Size = New System.Drawing.Size(112, 20)
        Me.debug.TabIndex = 167
        Me.debug.Text = "-"
        Me.debug.Visible = False
        '
        'gp2x
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(472, 525)
        Me.Controls.Add(Me.debug)
        Me.Controls.Add(Me.pertesLabel)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.LabelExtra)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.abort)
        Me.Controls.Add(Me.Reset)
        Me.Controls.Add(Me.TextBox8)
        Me.Controls.Add(Me.nbimages)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.bpause)
        Me.Controls.Add(Me.bstop)
        Me.Controls.Add(Me.bplay)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtnbtiles)
        Me.Controls.Add(Me.nomimage)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.imag)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "gp2x"
        Me.Text = "obradex v14"
        Me.Panel1.ResumeLayout(False)
        CType(Me.tol, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
