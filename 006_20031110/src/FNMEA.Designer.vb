Partial Public Class FNMEA
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents PanelEstado9 As System.Windows.Forms.Panel
    Friend WithEvents PanelEstado12 As System.Windows.Forms.Panel
    Friend WithEvents PanelEstado11 As System.Windows.Forms.Panel
    Friend WithEvents PanelEstado10 As System.Windows.Forms.Panel
    Friend WithEvents PanelEstado8 As System.Windows.Forms.Panel
    Friend WithEvents PanelEstado7 As System.Windows.Forms.Panel
    Friend WithEvents PanelEstado6 As System.Windows.Forms.Panel
    Friend WithEvents PanelEstado5 As System.Windows.Forms.Panel
    Friend WithEvents PanelEstado4 As System.Windows.Forms.Panel
    Friend WithEvents PanelEstado3 As System.Windows.Forms.Panel
    Friend WithEvents PanelEstado2 As System.Windows.Forms.Panel
    Friend WithEvents PanelEstado1 As System.Windows.Forms.Panel
    Friend WithEvents LbLatitud As System.Windows.Forms.Label
    Friend WithEvents LbLongitud As System.Windows.Forms.Label
    Friend WithEvents LBVel As System.Windows.Forms.Label
    Friend WithEvents LbAltura As System.Windows.Forms.Label
    Friend WithEvents LBLat As System.Windows.Forms.Label
    Friend WithEvents LBLon As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents AxMSComm2 As AxMSCommLib.AxMSComm
    Friend WithEvents pictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents LBWpOrigen As System.Windows.Forms.Label
    Friend WithEvents LBWpDest As System.Windows.Forms.Label
    Friend WithEvents LBVelFinal As System.Windows.Forms.Label
    Friend WithEvents LBRumbo As System.Windows.Forms.Label
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Puede modificarse utilizando el Diseñador de Windows Forms. 
    'No lo modifique con el editor de código.
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FNMEA))
        Me.Label1 = New System.Windows.Forms.Label
        Me.LbLatitud = New System.Windows.Forms.Label
        Me.LbLongitud = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.LBLat = New System.Windows.Forms.Label
        Me.LBLon = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.LBVel = New System.Windows.Forms.Label
        Me.LbAltura = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.PanelEstado9 = New System.Windows.Forms.Panel
        Me.PanelEstado12 = New System.Windows.Forms.Panel
        Me.PanelEstado11 = New System.Windows.Forms.Panel
        Me.PanelEstado10 = New System.Windows.Forms.Panel
        Me.PanelEstado8 = New System.Windows.Forms.Panel
        Me.PanelEstado7 = New System.Windows.Forms.Panel
        Me.PanelEstado6 = New System.Windows.Forms.Panel
        Me.PanelEstado5 = New System.Windows.Forms.Panel
        Me.PanelEstado4 = New System.Windows.Forms.Panel
        Me.PanelEstado3 = New System.Windows.Forms.Panel
        Me.PanelEstado2 = New System.Windows.Forms.Panel
        Me.PanelEstado1 = New System.Windows.Forms.Panel
        Me.Button3 = New System.Windows.Forms.Button
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.pictureBox1 = New System.Windows.Forms.PictureBox
        Me.LBWpOrigen = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.LBWpDest = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.LBVelFinal = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.LBRumbo = New System.Windows.Forms.Label
        Me.Button4 = New System.Windows.Forms.Button
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Latitud:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LbLatitud
        '
        Me.LbLatitud.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLatitud.Location = New System.Drawing.Point(80, 8)
        Me.LbLatitud.Name = "LbLatitud"
        Me.LbLatitud.Size = New System.Drawing.Size(64, 16)
        Me.LbLatitud.TabIndex = 1
        Me.LbLatitud.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LbLongitud
        '
        Me.LbLongitud.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLongitud.Location = New System.Drawing.Point(80, 40)
        Me.LbLongitud.Name = "LbLongitud"
        Me.LbLongitud.Size = New System.Drawing.Size(64, 16)
        Me.LbLongitud.TabIndex = 3
        Me.LbLongitud.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 16)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Longitud:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.LBLat)
        Me.Panel1.Controls.Add(Me.LbLatitud)
        Me.Panel1.Controls.Add(Me.LbLongitud)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.LBLon)
        Me.Panel1.Location = New System.Drawing.Point(16, 16)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(176, 64)
        Me.Panel1.TabIndex = 4
        '
        'LBLat
        '
        Me.LBLat.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBLat.Location = New System.Drawing.Point(152, 8)
        Me.LBLat.Name = "LBLat"
        Me.LBLat.Size = New System.Drawing.Size(16, 16)
        Me.LBLat.TabIndex = 4
        '
        'LBLon
        '
        Me.LBLon.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBLon.Location = New System.Drawing.Point(152, 40)
        Me.LBLon.Name = "LBLon"
        Me.LBLon.Size = New System.Drawing.Size(16, 16)
        Me.LBLon.TabIndex = 36
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.LBVel)
        Me.Panel2.Controls.Add(Me.LbAltura)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Location = New System.Drawing.Point(16, 96)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(176, 64)
        Me.Panel2.TabIndex = 5
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(152, 40)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(16, 16)
        Me.Label6.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(152, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(16, 16)
        Me.Label5.TabIndex = 5
        '
        'LBVel
        '
        Me.LBVel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBVel.Location = New System.Drawing.Point(80, 8)
        Me.LBVel.Name = "LBVel"
        Me.LBVel.Size = New System.Drawing.Size(64, 16)
        Me.LBVel.TabIndex = 1
        Me.LBVel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LbAltura
        '
        Me.LbAltura.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbAltura.Location = New System.Drawing.Point(80, 40)
        Me.LbAltura.Name = "LbAltura"
        Me.LbAltura.Size = New System.Drawing.Size(64, 16)
        Me.LbAltura.TabIndex = 3
        Me.LbAltura.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(60, 16)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Velocidad:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 40)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(60, 16)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Altura:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.Location = New System.Drawing.Point(16, 208)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(80, 24)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "Conectar"
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.SystemColors.Control
        Me.Button2.Location = New System.Drawing.Point(112, 208)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(80, 24)
        Me.Button2.TabIndex = 7
        Me.Button2.Text = "Desconectar"
        '
        'PanelEstado9
        '
        Me.PanelEstado9.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.PanelEstado9.Enabled = False
        Me.PanelEstado9.Location = New System.Drawing.Point(133, 176)
        Me.PanelEstado9.Name = "PanelEstado9"
        Me.PanelEstado9.Size = New System.Drawing.Size(12, 12)
        Me.PanelEstado9.TabIndex = 24
        '
        'PanelEstado12
        '
        Me.PanelEstado12.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.PanelEstado12.Enabled = False
        Me.PanelEstado12.Location = New System.Drawing.Point(172, 176)
        Me.PanelEstado12.Name = "PanelEstado12"
        Me.PanelEstado12.Size = New System.Drawing.Size(12, 12)
        Me.PanelEstado12.TabIndex = 25
        '
        'PanelEstado11
        '
        Me.PanelEstado11.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.PanelEstado11.Enabled = False
        Me.PanelEstado11.Location = New System.Drawing.Point(159, 176)
        Me.PanelEstado11.Name = "PanelEstado11"
        Me.PanelEstado11.Size = New System.Drawing.Size(12, 12)
        Me.PanelEstado11.TabIndex = 26
        '
        'PanelEstado10
        '
        Me.PanelEstado10.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.PanelEstado10.Enabled = False
        Me.PanelEstado10.Location = New System.Drawing.Point(146, 176)
        Me.PanelEstado10.Name = "PanelEstado10"
        Me.PanelEstado10.Size = New System.Drawing.Size(12, 12)
        Me.PanelEstado10.TabIndex = 27
        '
        'PanelEstado8
        '
        Me.PanelEstado8.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.PanelEstado8.Enabled = False
        Me.PanelEstado8.Location = New System.Drawing.Point(119, 176)
        Me.PanelEstado8.Name = "PanelEstado8"
        Me.PanelEstado8.Size = New System.Drawing.Size(13, 12)
        Me.PanelEstado8.TabIndex = 28
        '
        'PanelEstado7
        '
        Me.PanelEstado7.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.PanelEstado7.Enabled = False
        Me.PanelEstado7.Location = New System.Drawing.Point(106, 176)
        Me.PanelEstado7.Name = "PanelEstado7"
        Me.PanelEstado7.Size = New System.Drawing.Size(12, 12)
        Me.PanelEstado7.TabIndex = 29
        '
        'PanelEstado6
        '
        Me.PanelEstado6.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.PanelEstado6.Enabled = False
        Me.PanelEstado6.Location = New System.Drawing.Point(93, 176)
        Me.PanelEstado6.Name = "PanelEstado6"
        Me.PanelEstado6.Size = New System.Drawing.Size(12, 12)
        Me.PanelEstado6.TabIndex = 30
        '
        'PanelEstado5
        '
        Me.PanelEstado5.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.PanelEstado5.Enabled = False
        Me.PanelEstado5.Location = New System.Drawing.Point(80, 176)
        Me.PanelEstado5.Name = "PanelEstado5"
        Me.PanelEstado5.Size = New System.Drawing.Size(12, 12)
        Me.PanelEstado5.TabIndex = 31
        '
        'PanelEstado4
        '
        Me.PanelEstado4.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.PanelEstado4.Enabled = False
        Me.PanelEstado4.Location = New System.Drawing.Point(67, 176)
        Me.PanelEstado4.Name = "PanelEstado4"
        Me.PanelEstado4.Size = New System.Drawing.Size(12, 12)
        Me.PanelEstado4.TabIndex = 32
        '
        'PanelEstado3
        '
        Me.PanelEstado3.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.PanelEstado3.Enabled = False
        Me.PanelEstado3.Location = New System.Drawing.Point(54, 176)
        Me.PanelEstado3.Name = "PanelEstado3"
        Me.PanelEstado3.Size = New System.Drawing.Size(12, 12)
        Me.PanelEstado3.TabIndex = 33
        '
        'PanelEstado2
        '
        Me.PanelEstado2.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.PanelEstado2.Enabled = False
        Me.PanelEstado2.Location = New System.Drawing.Point(41, 176)
        Me.PanelEstado2.Name = "PanelEstado2"
        Me.PanelEstado2.Size = New System.Drawing.Size(12, 12)
        Me.PanelEstado2.TabIndex = 34
        '
        'PanelEstado1
        '
        Me.PanelEstado1.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.PanelEstado1.Enabled = False
        Me.PanelEstado1.Location = New System.Drawing.Point(28, 176)
        Me.PanelEstado1.Name = "PanelEstado1"
        Me.PanelEstado1.Size = New System.Drawing.Size(12, 12)
        Me.PanelEstado1.TabIndex = 35
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(64, 248)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(72, 24)
        Me.Button3.TabIndex = 36
        Me.Button3.Text = "Centra"
        '
        'pictureBox1
        '
        Me.pictureBox1.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.pictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictureBox1.Location = New System.Drawing.Point(240, 16)
        Me.pictureBox1.Name = "pictureBox1"
        Me.pictureBox1.Size = New System.Drawing.Size(104, 104)
        Me.pictureBox1.TabIndex = 38
        Me.pictureBox1.TabStop = False
        '
        'LBWpOrigen
        '
        Me.LBWpOrigen.Location = New System.Drawing.Point(352, 192)
        Me.LBWpOrigen.Name = "LBWpOrigen"
        Me.LBWpOrigen.Size = New System.Drawing.Size(88, 16)
        Me.LBWpOrigen.TabIndex = 39
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(248, 192)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 16)
        Me.Label3.TabIndex = 40
        Me.Label3.Text = "Wp Origen"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(248, 216)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(96, 16)
        Me.Label9.TabIndex = 42
        Me.Label9.Text = "Wp Destino"
        '
        'LBWpDest
        '
        Me.LBWpDest.Location = New System.Drawing.Point(352, 216)
        Me.LBWpDest.Name = "LBWpDest"
        Me.LBWpDest.Size = New System.Drawing.Size(88, 16)
        Me.LBWpDest.TabIndex = 41
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(248, 240)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(96, 16)
        Me.Label11.TabIndex = 42
        Me.Label11.Text = "Velocidad Final"
        '
        'LBVelFinal
        '
        Me.LBVelFinal.Location = New System.Drawing.Point(352, 240)
        Me.LBVelFinal.Name = "LBVelFinal"
        Me.LBVelFinal.Size = New System.Drawing.Size(88, 16)
        Me.LBVelFinal.TabIndex = 41
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(248, 264)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(96, 16)
        Me.Label13.TabIndex = 44
        Me.Label13.Text = "Rumbo Destino"
        '
        'LBRumbo
        '
        Me.LBRumbo.Location = New System.Drawing.Point(352, 264)
        Me.LBRumbo.Name = "LBRumbo"
        Me.LBRumbo.Size = New System.Drawing.Size(88, 16)
        Me.LBRumbo.TabIndex = 43
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(16, 320)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(120, 24)
        Me.Button4.TabIndex = 45
        Me.Button4.Text = "Navegar a WP"
        '
        'ComboBox1
        '
        Me.ComboBox1.Location = New System.Drawing.Point(160, 320)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(136, 21)
        Me.ComboBox1.TabIndex = 46
        Me.ComboBox1.Text = "Escoge Waypoint"
        '
        'FNMEA
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(544, 421)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.LBRumbo)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.LBWpDest)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.LBWpOrigen)
        Me.Controls.Add(Me.pictureBox1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.PanelEstado9)
        Me.Controls.Add(Me.PanelEstado12)
        Me.Controls.Add(Me.PanelEstado11)
        Me.Controls.Add(Me.PanelEstado10)
        Me.Controls.Add(Me.PanelEstado8)
        Me.Controls.Add(Me.PanelEstado7)
        Me.Controls.Add(Me.PanelEstado6)
        Me.Controls.Add(Me.PanelEstado5)
        Me.Controls.Add(Me.PanelEstado4)
        Me.Controls.Add(Me.PanelEstado3)
        Me.Controls.Add(Me.PanelEstado2)
        Me.Controls.Add(Me.PanelEstado1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.LBVelFinal)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Name = "FNMEA"
        Me.Text = "Valores NMEA"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
