Partial Public Class FrameGeorr
    Inherits System.Windows.Forms.Form

#Region " Código generado por el Diseñador de Windows Forms "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart5()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrameGeorr))
        Me.TabPage19.Controls.Add(Me.Label130)
        Me.TabPage19.Controls.Add(Me.Label131)
        Me.TabPage19.Controls.Add(Me.Label132)
        Me.TabPage19.Controls.Add(Me.TextBox51)
        Me.TabPage19.Controls.Add(Me.TextBox52)
        Me.TabPage19.Location = New System.Drawing.Point(4, 22)
        Me.TabPage19.Name = "TabPage19"
        Me.TabPage19.Size = New System.Drawing.Size(192, 94)
        Me.TabPage19.TabIndex = 2
        Me.TabPage19.Text = "Gr-Min-Seg"
        Me.TabPage19.Visible = False
        '
        'Label127
        '
        Me.Label127.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label127.Location = New System.Drawing.Point(101, 8)
        Me.Label127.Name = "Label127"
        Me.Label127.Size = New System.Drawing.Size(24, 16)
        Me.Label127.TabIndex = 24
        Me.Label127.Text = "Seg"
        '
        'TextBox47
        '
        Me.TextBox47.Location = New System.Drawing.Point(101, 64)
        Me.TextBox47.Name = "TextBox47"
        Me.TextBox47.Size = New System.Drawing.Size(32, 20)
        Me.TextBox47.TabIndex = 28
        Me.TextBox47.Text = ""
        '
        'TextBox48
        '
        Me.TextBox48.Location = New System.Drawing.Point(101, 24)
        Me.TextBox48.Name = "TextBox48"
        Me.TextBox48.Size = New System.Drawing.Size(32, 20)
        Me.TextBox48.TabIndex = 14
        Me.TextBox48.Text = ""
        '
        'TextBox49
        '
        Me.TextBox49.Location = New System.Drawing.Point(32, 64)
        Me.TextBox49.Name = "TextBox49"
        Me.TextBox49.Size = New System.Drawing.Size(24, 20)
        Me.TextBox49.TabIndex = 16
        Me.TextBox49.Text = ""
        '
        'ComboBox31
        '
        Me.ComboBox31.ItemHeight = 13
        Me.ComboBox31.Items.AddRange(New Object() {"E", "W"})
        Me.ComboBox31.Location = New System.Drawing.Point(136, 64)
        Me.ComboBox31.Name = "ComboBox31"
        Me.ComboBox31.Size = New System.Drawing.Size(48, 21)
        Me.ComboBox31.TabIndex = 19
        '
        'TextBox50
        '
        Me.TextBox50.Location = New System.Drawing.Point(32, 24)
        Me.TextBox50.Name = "TextBox50"
        Me.TextBox50.Size = New System.Drawing.Size(24, 20)
        Me.TextBox50.TabIndex = 12
        Me.TextBox50.Text = ""
        '
        'ComboBox32
        '
        Me.ComboBox32.ItemHeight = 13
        Me.ComboBox32.Items.AddRange(New Object() {"N", "S"})
        Me.ComboBox32.Location = New System.Drawing.Point(136, 24)
        Me.ComboBox32.Name = "ComboBox32"
        Me.ComboBox32.Size = New System.Drawing.Size(48, 21)
        Me.ComboBox32.TabIndex = 15
        '
        'Label128
        '
        Me.Label128.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label128.Location = New System.Drawing.Point(64, 8)
        Me.Label128.Name = "Label128"
        Me.Label128.Size = New System.Drawing.Size(24, 16)
        Me.Label128.TabIndex = 20
        Me.Label128.Text = "Min"
        '
        'Label129
        '
        Me.Label129.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label129.Location = New System.Drawing.Point(136, 8)
        Me.Label129.Name = "Label129"
        Me.Label129.Size = New System.Drawing.Size(40, 16)
        Me.Label129.TabIndex = 21
        Me.Label129.Text = "N/S-E/W"
        '
        'Label130
        '
        Me.Label130.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label130.Location = New System.Drawing.Point(32, 8)
        Me.Label130.Name = "Label130"
        Me.Label130.Size = New System.Drawing.Size(32, 16)
        Me.Label130.TabIndex = 19
        Me.Label130.Text = "Gr"
        '
        'Label131
        '
        Me.Label131.Location = New System.Drawing.Point(8, 64)
        Me.Label131.Name = "Label131"
        Me.Label131.Size = New System.Drawing.Size(24, 23)
        Me.Label131.TabIndex = 18
        Me.Label131.Text = "Lon"
        '
        'Label132
        '
        Me.Label132.Location = New System.Drawing.Point(8, 24)
        Me.Label132.Name = "Label132"
        Me.Label132.Size = New System.Drawing.Size(24, 23)
        Me.Label132.TabIndex = 17
        Me.Label132.Text = "Lat"
        '
        'TextBox51
        '
        Me.TextBox51.Location = New System.Drawing.Point(64, 64)
        Me.TextBox51.Name = "TextBox51"
        Me.TextBox51.Size = New System.Drawing.Size(32, 20)
        Me.TextBox51.TabIndex = 17
        Me.TextBox51.Text = ""
        '
        'TextBox52
        '
        Me.TextBox52.Location = New System.Drawing.Point(64, 24)
        Me.TextBox52.Name = "TextBox52"
        Me.TextBox52.Size = New System.Drawing.Size(32, 20)
        Me.TextBox52.TabIndex = 13
        Me.TextBox52.Text = ""
        '
        'PanelScrlls
        '
        Me.PanelScrlls.AutoScroll = True
        Me.PanelScrlls.Controls.Add(Me.PBMapa)
        Me.PanelScrlls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelScrlls.Location = New System.Drawing.Point(0, 56)
        Me.PanelScrlls.Name = "PanelScrlls"
        Me.PanelScrlls.Size = New System.Drawing.Size(552, 510)
        Me.PanelScrlls.TabIndex = 10
        '
        'PBMapa
        '
        Me.PBMapa.Location = New System.Drawing.Point(0, 0)
        Me.PBMapa.Name = "PBMapa"
        Me.PBMapa.Posicion1 = New System.Drawing.Point(0, 0)
        Me.PBMapa.Posicion2 = New System.Drawing.Point(0, 0)
        Me.PBMapa.Posicion3 = New System.Drawing.Point(0, 0)
        Me.PBMapa.Posicion4 = New System.Drawing.Point(0, 0)
        Me.PBMapa.Posicion5 = New System.Drawing.Point(0, 0)
        Me.PBMapa.Posicion6 = New System.Drawing.Point(0, 0)
        Me.PBMapa.Size = New System.Drawing.Size(320, 248)
        Me.PBMapa.TabIndex = 1
        Me.PBMapa.TabStop = False
        '
        'FrameGeorr
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Controls.Add(Me.PanelScrlls)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrameGeorr"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Herramienta de calibración."
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.contenedor_lupa.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.cal_proyeccion.ResumeLayout(False)
        Me.cal_nombre_mapa.ResumeLayout(False)
        Me.TPPto1.ResumeLayout(False)
        Me.GBPto1UTM.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TPPto2.ResumeLayout(False)
        Me.GBPto2UTM.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.TabControl3.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        Me.TPPto3.ResumeLayout(False)
        Me.GBPto3UTM.ResumeLayout(False)
        Me.GroupBox14.ResumeLayout(False)
        Me.TabControl4.ResumeLayout(False)
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage9.ResumeLayout(False)
        Me.TabPage10.ResumeLayout(False)
        Me.TPPto4.ResumeLayout(False)
        Me.GBPto4UTM.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.TabControl5.ResumeLayout(False)
        Me.TabPage11.ResumeLayout(False)
        Me.TabPage12.ResumeLayout(False)
        Me.TabPage13.ResumeLayout(False)
        Me.TPPto5.ResumeLayout(False)
        Me.GBPto5UTM.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.TabControl6.ResumeLayout(False)
        Me.TabPage14.ResumeLayout(False)
        Me.TabPage15.ResumeLayout(False)
        Me.TabPage16.ResumeLayout(False)
        Me.TPPto6.ResumeLayout(False)
        Me.GBPto6UTM.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.TabControl7.ResumeLayout(False)
        Me.TabPage17.ResumeLayout(False)
        Me.TabPage18.ResumeLayout(False)
        Me.TabPage19.ResumeLayout(False)
        Me.PanelScrlls.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
