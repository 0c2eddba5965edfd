Imports System.Math
Partial Public Class FrameGeorr
    Inherits System.Windows.Forms.Form

#Region " Código generado por el Diseñador de Windows Forms "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart2()
        '
        'TBLonGr1
        '
        Me.TBLonGr1.Text = ""
        '
        'CBLon1
        '
        Me.CBLon1.ItemHeight = 13
        Me.CBLon1.Items.AddRange(New Object() {"E", "W"})
        Me.CBLon1.Location = New System.Drawing.Point(136, 64)
        Me.CBLon1.Name = "CBLon1"
        Me.CBLon1.Size = New System.Drawing.Size(48, 21)
        Me.CBLon1.TabIndex = 10
        '
        'TBLatGr1
        '
        Me.TBLatGr1.Location = New System.Drawing.Point(32, 24)
        Me.TBLatGr1.Name = "TBLatGr1"
        Me.TBLatGr1.Size = New System.Drawing.Size(40, 20)
        Me.TBLatGr1.TabIndex = 5
        Me.TBLatGr1.Text = ""
        '
        'CBLat1
        '
        Me.CBLat1.ItemHeight = 13
        Me.CBLat1.Items.AddRange(New Object() {"N", "S"})
        Me.CBLat1.Location = New System.Drawing.Point(136, 24)
        Me.CBLat1.Name = "CBLat1"
        Me.CBLat1.Size = New System.Drawing.Size(48, 21)
        Me.CBLat1.TabIndex = 7
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(80, 8)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(40, 16)
        Me.Label17.TabIndex = 9
        Me.Label17.Text = "Minutos"
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(136, 8)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(40, 16)
        Me.Label16.TabIndex = 10
        Me.Label16.Text = "N/S-E/W"
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(32, 8)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(40, 16)
        Me.Label18.TabIndex = 8
        Me.Label18.Text = "Grados"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(8, 64)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(24, 23)
        Me.Label19.TabIndex = 7
        Me.Label19.Text = "Lon"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(8, 24)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(24, 23)
        Me.Label20.TabIndex = 6
        Me.Label20.Text = "Lat"
        '
        'TBLonMin1
        '
        Me.TBLonMin1.Location = New System.Drawing.Point(80, 64)
        Me.TBLonMin1.Name = "TBLonMin1"
        Me.TBLonMin1.Size = New System.Drawing.Size(48, 20)
        Me.TBLonMin1.TabIndex = 9
        Me.TBLonMin1.Text = ""
        '
        'TBLatMin1
        '
        Me.TBLatMin1.Location = New System.Drawing.Point(80, 24)
        Me.TBLatMin1.Name = "TBLatMin1"
        Me.TBLatMin1.Size = New System.Drawing.Size(48, 20)
        Me.TBLatMin1.TabIndex = 6
        Me.TBLatMin1.Text = ""
        '
        'TabPage4
        '
        Me.TabPage4.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label73, Me.TextBox5, Me.TextBox6, Me.TextBox1, Me.ComboBox7, Me.TextBox2, Me.ComboBox8, Me.Label68, Me.Label69, Me.Label70, Me.Label71, Me.Label72, Me.TextBox3, Me.TextBox4})
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(192, 94)
        Me.TabPage4.TabIndex = 2
        Me.TabPage4.Text = "Gr-Min-Seg"
        '
        'Label73
        '
        Me.Label73.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label73.Location = New System.Drawing.Point(101, 8)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(24, 16)
        Me.Label73.TabIndex = 24
        Me.Label73.Text = "Seg"
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(101, 64)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(32, 20)
        Me.TextBox5.TabIndex = 17
        Me.TextBox5.Text = ""
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(101, 24)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(32, 20)
        Me.TextBox6.TabIndex = 13
        Me.TextBox6.Text = ""
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(32, 64)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(24, 20)
        Me.TextBox1.TabIndex = 15
        Me.TextBox1.Text = ""
        '
        'ComboBox7
        '
        Me.ComboBox7.ItemHeight = 13
        Me.ComboBox7.Items.AddRange(New Object() {"E", "W"})
        Me.ComboBox7.Location = New System.Drawing.Point(136, 64)
        Me.ComboBox7.Name = "ComboBox7"
        Me.ComboBox7.Size = New System.Drawing.Size(48, 21)
        Me.ComboBox7.TabIndex = 18
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(32, 24)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(24, 20)
        Me.TextBox2.TabIndex = 11
        Me.TextBox2.Text = ""
        '
        'ComboBox8
        '
        Me.ComboBox8.ItemHeight = 13
        Me.ComboBox8.Items.AddRange(New Object() {"N", "S"})
        Me.ComboBox8.Location = New System.Drawing.Point(136, 24)
        Me.ComboBox8.Name = "ComboBox8"
        Me.ComboBox8.Size = New System.Drawing.Size(48, 21)
        Me.ComboBox8.TabIndex = 14
        '
        'Label68
        '
        Me.Label68.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label68.Location = New System.Drawing.Point(64, 8)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(24, 16)
        Me.Label68.TabIndex = 20
        Me.Label68.Text = "Min"
        '
        'Label69
        '
        Me.Label69.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label69.Location = New System.Drawing.Point(136, 8)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(40, 16)
        Me.Label69.TabIndex = 21
        Me.Label69.Text = "N/S-E/W"
        '
        'Label70
        '
        Me.Label70.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label70.Location = New System.Drawing.Point(32, 8)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(32, 16)
        Me.Label70.TabIndex = 19
        Me.Label70.Text = "Gr"
        '
        'Label71
        '
        Me.Label71.Location = New System.Drawing.Point(8, 64)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(24, 23)
        Me.Label71.TabIndex = 18
        Me.Label71.Text = "Lon"
        '
        'Label72
        '
        Me.Label72.Location = New System.Drawing.Point(8, 24)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(24, 23)
        Me.Label72.TabIndex = 17
        Me.Label72.Text = "Lat"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(64, 64)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(32, 20)
        Me.TextBox3.TabIndex = 16
        Me.TextBox3.Text = ""
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(64, 24)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(32, 20)
        Me.TextBox4.TabIndex = 12
        Me.TextBox4.Text = ""
        '
        'TPPto2
        '
        Me.TPPto2.BackColor = System.Drawing.SystemColors.Control
        Me.TPPto2.Controls.AddRange(New System.Windows.Forms.Control() {Me.GBPto2UTM, Me.GroupBox11, Me.ComboBox5, Me.TabControl3})
        Me.TPPto2.Location = New System.Drawing.Point(4, 25)
        Me.TPPto2.Name = "TPPto2"
        Me.TPPto2.Size = New System.Drawing.Size(216, 339)
        Me.TPPto2.TabIndex = 2
        Me.TPPto2.Text = "Punto 2"
        Me.TPPto2.Visible = False
        '
        'GBPto2UTM
        '
        Me.GBPto2UTM.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label23, Me.Label24, Me.Label25, Me.Label26, Me.TBUTMY2, Me.TBUTMX2, Me.CBUtm2, Me.TBZona2})
        Me.GBPto2UTM.Location = New System.Drawing.Point(12, 223)
        Me.GBPto2UTM.Name = "GBPto2UTM"
        Me.GBPto2UTM.Size = New System.Drawing.Size(192, 112)
        Me.GBPto2UTM.TabIndex = 10
        Me.GBPto2UTM.TabStop = False
        Me.GBPto2UTM.Text = "Valores de coordenadas (UTM)"
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(24, 64)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(40, 16)
        Me.Label23.TabIndex = 11
        Me.Label23.Text = "N/S"
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(80, 64)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(88, 16)
        Me.Label24.TabIndex = 10
        Me.Label24.Text = "Y- UTM (xxxxxxx)"
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(80, 24)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(88, 16)
        Me.Label25.TabIndex = 9
        Me.Label25.Text = "X- UTM (xxxxxx)"
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(24, 24)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(40, 16)
        Me.Label26.TabIndex = 8
        Me.Label26.Text = "Zona"
        '
        'TBUTMY2
        '
        Me.TBUTMY2.Location = New System.Drawing.Point(80, 80)
        Me.TBUTMY2.Name = "TBUTMY2"
        Me.TBUTMY2.Size = New System.Drawing.Size(104, 20)
        Me.TBUTMY2.TabIndex = 3
        Me.TBUTMY2.Text = ""
        '
        'TBUTMX2
        '
        Me.TBUTMX2.Location = New System.Drawing.Point(80, 40)
        Me.TBUTMX2.Name = "TBUTMX2"
        Me.TBUTMX2.Size = New System.Drawing.Size(104, 20)
        Me.TBUTMX2.TabIndex = 1
        Me.TBUTMX2.Text = ""
        '
        'CBUtm2
        '
        Me.CBUtm2.ItemHeight = 13
        Me.CBUtm2.Items.AddRange(New Object() {"N", "S"})
        Me.CBUtm2.Location = New System.Drawing.Point(24, 80)
        Me.CBUtm2.Name = "CBUtm2"
        Me.CBUtm2.Size = New System.Drawing.Size(48, 21)
        Me.CBUtm2.TabIndex = 2
        '
        'TBZona2
        '
        Me.TBZona2.Location = New System.Drawing.Point(24, 40)
        Me.TBZona2.Name = "TBZona2"
        Me.TBZona2.Size = New System.Drawing.Size(40, 20)
        Me.TBZona2.TabIndex = 0
        Me.TBZona2.Text = ""
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label32, Me.Label33, Me.TBX2, Me.TBY2})
        Me.GroupBox11.Location = New System.Drawing.Point(12, 7)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(192, 56)
        Me.GroupBox11.TabIndex = 8
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Coordenadas del pixel"
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(96, 24)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(24, 23)
        Me.Label32.TabIndex = 3
        Me.Label32.Text = "Y:"
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(8, 24)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(24, 23)
        Me.Label33.TabIndex = 2
        Me.Label33.Text = "X:"
        '
        'TBX2
        '
        Me.TBX2.Location = New System.Drawing.Point(32, 24)
        Me.TBX2.Name = "TBX2"
        Me.TBX2.Size = New System.Drawing.Size(56, 20)
        Me.TBX2.TabIndex = 0
        Me.TBX2.Text = ""
        '
        'TBY2
        '
        Me.TBY2.Location = New System.Drawing.Point(120, 24)
        Me.TBY2.Name = "TBY2"
        Me.TBY2.Size = New System.Drawing.Size(56, 20)
        Me.TBY2.TabIndex = 1
        Me.TBY2.Text = ""
        '
        'ComboBox5
        '
        Me.ComboBox5.Location = New System.Drawing.Point(24, 192)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(176, 21)
        Me.ComboBox5.TabIndex = 12
        Me.ComboBox5.Text = "Valores desde Waypoint"
        '
        'TabControl3
        '
        Me.TabControl3.Controls.AddRange(New System.Windows.Forms.Control() {Me.TabPage5, Me.TabPage6, Me.TabPage7})
        Me.TabControl3.Location = New System.Drawing.Point(8, 64)
        Me.TabControl3.Name = "TabControl3"
        Me.TabControl3.SelectedIndex = 0
        Me.TabControl3.Size = New System.Drawing.Size(200, 120)
        Me.TabControl3.TabIndex = 3
        '
        'TabPage5
        '
        Me.TabPage5.Controls.AddRange(New System.Windows.Forms.Control() {Me.TextBox9, Me.ComboBox11, Me.TextBox10, Me.ComboBox12, Me.Label78, Me.Label79, Me.Label80, Me.Label81})
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(192, 94)
        Me.TabPage5.TabIndex = 0
        Me.TabPage5.Text = "Grados"
        '
        'TextBox9
        '
        Me.TextBox9.Location = New System.Drawing.Point(32, 64)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(96, 20)
        Me.TextBox9.TabIndex = 4
        Me.TextBox9.Text = ""
        '
        'ComboBox11
        '
        Me.ComboBox11.ItemHeight = 13
        Me.ComboBox11.Items.AddRange(New Object() {"E", "W"})
        Me.ComboBox11.Location = New System.Drawing.Point(136, 64)
        Me.ComboBox11.Name = "ComboBox11"
        Me.ComboBox11.Size = New System.Drawing.Size(48, 21)
        Me.ComboBox11.TabIndex = 5
        '
        'TextBox10
        '
        Me.TextBox10.Location = New System.Drawing.Point(32, 24)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(96, 20)
        Me.TextBox10.TabIndex = 2
        Me.TextBox10.Text = ""
        '
        'ComboBox12
        '
        Me.ComboBox12.ItemHeight = 13
        Me.ComboBox12.Items.AddRange(New Object() {"N", "S"})
        Me.ComboBox12.Location = New System.Drawing.Point(136, 24)
        Me.ComboBox12.Name = "ComboBox12"
        Me.ComboBox12.Size = New System.Drawing.Size(48, 21)
        Me.ComboBox12.TabIndex = 3
        '
        'Label78
        '
        Me.Label78.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label78.Location = New System.Drawing.Point(136, 8)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(40, 16)
        Me.Label78.TabIndex = 18
        Me.Label78.Text = "N/S-E/W"
        '
        'Label79
        '
        Me.Label79.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label79.Location = New System.Drawing.Point(32, 8)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(40, 16)
        Me.Label79.TabIndex = 17
        Me.Label79.Text = "Grados"
        '
        'Label80
        '
        Me.Label80.Location = New System.Drawing.Point(8, 64)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(24, 23)
        Me.Label80.TabIndex = 16
        Me.Label80.Text = "Lon"
        '
        'Label81
        '
        Me.Label81.Location = New System.Drawing.Point(8, 24)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(24, 23)
        Me.Label81.TabIndex = 15
        Me.Label81.Text = "Lat"
        '
        'TabPage6
        '
        Me.TabPage6.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label27, Me.Label28, Me.Label29, Me.Label30, Me.Label31, Me.TBLonMin2, Me.TBLatMin2, Me.TBLonGr2, Me.CBLon2, Me.TBLatGr2, Me.CBLat2})
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(192, 94)
        Me.TabPage6.TabIndex = 1
        Me.TabPage6.Text = "Gr-Min"
        Me.TabPage6.Visible = False
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(136, 8)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(40, 16)
        Me.Label27.TabIndex = 21
        Me.Label27.Text = "N/S-E/W"
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(80, 8)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(40, 16)
        Me.Label28.TabIndex = 20
        Me.Label28.Text = "Minutos"
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(32, 8)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(40, 16)
        Me.Label29.TabIndex = 19
        Me.Label29.Text = "Grados"
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(8, 64)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(24, 23)
        Me.Label30.TabIndex = 18
        Me.Label30.Text = "Lon"
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(8, 24)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(24, 23)
        Me.Label31.TabIndex = 17
        Me.Label31.Text = "Lat"
        '
        'TBLonMin2
        '
        Me.TBLonMin2.Location = New System.Drawing.Point(80, 64)
        Me.TBLonMin2.Name = "TBLonMin2"
        Me.TBLonMin2.Size = New System.Drawing.Size(48, 20)
        Me.TBLonMin2.TabIndex = 10
        Me.TBLonMin2.Text = ""
        '
        'TBLatMin2
        '
        Me.TBLatMin2.Location = New System.Drawing.Point(80, 24)
        Me.TBLatMin2.Name = "TBLatMin2"
        Me.TBLatMin2.Size = New System.Drawing.Size(48, 20)
        Me.TBLatMin2.TabIndex = 7
        Me.TBLatMin2.Text = ""
        '
        'TBLonGr2
        '
        Me.TBLonGr2.Location = New System.Drawing.Point(32, 64)
        Me.TBLonGr2.Name = "TBLonGr2"
        Me.TBLonGr2.Size = New System.Drawing.Size(40, 20)
        Me.TBLonGr2.TabIndex = 9
        Me.TBLonGr2.Text = ""
        '
        'CBLon2
        '
        Me.CBLon2.ItemHeight = 13
        Me.CBLon2.Items.AddRange(New Object() {"E", "W"})
        Me.CBLon2.Location = New System.Drawing.Point(136, 64)
        Me.CBLon2.Name = "CBLon2"
        Me.CBLon2.Size = New System.Drawing.Size(48, 21)
        Me.CBLon2.TabIndex = 11
        '
        'TBLatGr2
        '
        Me.TBLatGr2.Location = New System.Drawing.Point(32, 24)
        Me.TBLatGr2.Name = "TBLatGr2"
        Me.TBLatGr2.Size = New System.Drawing.Size(40, 20)
        Me.TBLatGr2.TabIndex = 6
        Me.TBLatGr2.Text = ""
        '
        'CBLat2
        '
        Me.CBLat2.ItemHeight = 13
        Me.CBLat2.Items.AddRange(New Object() {"N", "S"})
        Me.CBLat2.Location = New System.Drawing.Point(136, 24)
        Me.CBLat2.Name = "CBLat2"
        Me.CBLat2.Size = New System.Drawing.Size(48, 21)
        Me.CBLat2.TabIndex = 8
        '
        'TabPage7
        '
        Me.TabPage7.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label87, Me.TextBox15, Me.TextBox16, Me.TextBox17, Me.ComboBox15, Me.TextBox18, Me.ComboBox16, Me.Label88, Me.Label89, Me.Label90, Me.Label91, Me.Label92, Me.TextBox19, Me.TextBox20})
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(192, 94)
        Me.TabPage7.TabIndex = 2
        Me.TabPage7.Text = "Gr-Min-Seg"
        Me.TabPage7.Visible = False
        '
        'Label87
        '
        Me.Label87.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label87.Location = New System.Drawing.Point(101, 8)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(24, 16)
        Me.Label87.TabIndex = 24
        Me.Label87.Text = "Seg"
        '
        'TextBox15
        '
        Me.TextBox15.Location = New System.Drawing.Point(101, 64)
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.Size = New System.Drawing.Size(32, 20)
        Me.TextBox15.TabIndex = 18
        Me.TextBox15.Text = ""
        '
        'TextBox16
        '
        Me.TextBox16.Location = New System.Drawing.Point(101, 24)
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.Size = New System.Drawing.Size(32, 20)
        Me.TextBox16.TabIndex = 14
        Me.TextBox16.Text = ""
        '
        'TextBox17
        '
        Me.TextBox17.Location = New System.Drawing.Point(32, 64)
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox17.Size = New System.Drawing.Size(24, 20)
        Me.TextBox17.TabIndex = 16
        Me.TextBox17.Text = ""
        '
        'ComboBox15
        '
        Me.ComboBox15.ItemHeight = 13
        Me.ComboBox15.Items.AddRange(New Object() {"E", "W"})
        Me.ComboBox15.Location = New System.Drawing.Point(136, 64)
        Me.ComboBox15.Name = "ComboBox15"
        Me.ComboBox15.Size = New System.Drawing.Size(48, 21)
        Me.ComboBox15.TabIndex = 19
        '
        'TextBox18
        '
        Me.TextBox18.Location = New System.Drawing.Point(32, 24)
        Me.TextBox18.Name = "TextBox18"
        Me.TextBox18.Size = New System.Drawing.Size(24, 20)
        Me.TextBox18.TabIndex = 12
        Me.TextBox18.Text = ""
        '
        'ComboBox16
        '
        Me.ComboBox16.ItemHeight = 13
        Me.ComboBox16.Items.AddRange(New Object() {"N", "S"})
        Me.ComboBox16.Location = New System.Drawing.Point(136, 24)
        Me.ComboBox16.Name = "ComboBox16"
        Me.ComboBox16.Size = New System.Drawing.Size(48, 21)
        Me.ComboBox16.TabIndex = 15
        '
        'Label88
        '
        Me.Label88.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label88.Location = New System.Drawing.Point(64, 8)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(24, 16)
        Me.Label88.TabIndex = 20
        Me.Label88.Text = "Min"
        '
        'Label89
        '
        Me.Label89.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label89.Location = New System.Drawing.Point(136, 8)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(40, 16)
        Me.Label89.TabIndex = 21
        Me.Label89.Text = "N/S-E/W"
        '
        'Label90
        '
        Me.Label90.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label90.Location = New System.Drawing.Point(32, 8)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(32, 16)
        Me.Label90.TabIndex = 19
        Me.Label90.Text = "Gr"
        '
        'Label91
        '
        Me.Label91.Location = New System.Drawing.Point(8, 64)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(24, 23)
        Me.Label91.TabIndex = 18
        Me.Label91.Text = "Lon"
        '
        'Label92
        '
        Me.Label92.Location = New System.Drawing.Point(8, 24)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(24, 23)
        Me.Label92.TabIndex = 17
        Me.Label92.Text = "Lat"
        '
        'TextBox19
        '
        Me.TextBox19.Location = New System.Drawing.Point(64, 64)
        Me.TextBox19.Name = "TextBox19"
        Me.TextBox19.Size = New System.Drawing.Size(32, 20)
        Me.TextBox19.TabIndex = 17
        Me.TextBox19.Text = ""
        '
        'TextBox20
        '
        Me.TextBox20.Location = New System.Drawing.Point(64, 24)
        Me.TextBox20.Name = "TextBox20"
        Me.TextBox20.Size = New System.Drawing.Size(32, 20)
        Me.TextBox20.TabIndex = 13
        Me.TextBox20.Text = ""
        '
        'TPPto3
        '
        Me.TPPto3.BackColor = System.Drawing.SystemColors.Control
        Me.TPPto3.Controls.AddRange(New System.Windows.Forms.Control() {Me.GBPto3UTM, Me.GroupBox14, Me.ComboBox3, Me.TabControl4})
        Me.TPPto3.Location = New System.Drawing.Point(4, 25)
        Me.TPPto3.Name = "TPPto3"
        Me.TPPto3.Size = New System.Drawing.Size(216, 339)
        Me.TPPto3.TabIndex = 3
        Me.TPPto3.Text = "Punto 3"
        Me.TPPto3.Visible = False
        '
        'GBPto3UTM
        '
        Me.GBPto3UTM.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label34, Me.Label35, Me.Label36, Me.Label37, Me.TBUTMY3, Me.TBUTMX3, Me.CBUtm3, Me.TBZona3})
        Me.GBPto3UTM.Location = New System.Drawing.Point(12, 223)
        Me.GBPto3UTM.Name = "GBPto3UTM"
        Me.GBPto3UTM.Size = New System.Drawing.Size(192, 112)
        Me.GBPto3UTM.TabIndex = 10
        Me.GBPto3UTM.TabStop = False
        Me.GBPto3UTM.Text = "Valores de coordenadas (UTM)"
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(24, 64)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(40, 16)
        Me.Label34.TabIndex = 11
        Me.Label34.Text = "N/S"
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(80, 64)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(96, 16)
        Me.Label35.TabIndex = 10
        Me.Label35.Text = "Y- UTM (xxxxxxx)"
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(80, 24)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(88, 16)
        Me.Label36.TabIndex = 9
        Me.Label36.Text = "X- UTM (xxxxxx)"
        '
        'Label37
        '
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(24, 24)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(40, 16)
        Me.Label37.TabIndex = 8
        Me.Label37.Text = "Zona"
        '
        'TBUTMY3
        '
        Me.TBUTMY3.Location = New System.Drawing.Point(80, 80)
        Me.TBUTMY3.Name = "TBUTMY3"
        Me.TBUTMY3.Size = New System.Drawing.Size(104, 20)
        Me.TBUTMY3.TabIndex = 3
        Me.TBUTMY3.Text = ""
        '
        'TBUTMX3
        '
        Me.TBUTMX3.Location = New System.Drawing.Point(80, 40)
        Me.TBUTMX3.Name = "TBUTMX3"
        Me.TBUTMX3.Size = New System.Drawing.Size(104, 20)
        Me.TBUTMX3.TabIndex = 1
        Me.TBUTMX3.Text = ""
        '
        'CBUtm3
        '
        Me.CBUtm3.ItemHeight = 13
        Me.CBUtm3.Items.AddRange(New Object() {"N", "S"})
        Me.CBUtm3.Location = New System.Drawing.Point(24, 80)
        Me.CBUtm3.Name = "CBUtm3"
        Me.CBUtm3.Size = New System.Drawing.Size(48, 21)
        Me.CBUtm3.TabIndex = 2
        '
        'TBZona3
        '
        Me.TBZona3.Location = New System.Drawing.Point(24, 40)
        Me.TBZona3.Name = "TBZona3"
        Me.TBZona3.Size = New System.Drawing.Size(40, 20)
        Me.TBZona3.TabIndex = 0
        Me.TBZona3.Text = ""
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label43, Me.Label44, Me.TBX3, Me.TBY3})
        Me.GroupBox14.Location = New System.Drawing.Point(12, 7)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(192, 56)
        Me.GroupBox14.TabIndex = 8
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "Coordenadas del pixel"
        '
        'Label43
        '
        Me.Label43.Location = New System.Drawing.Point(96, 24)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(24, 23)
        Me.Label43.TabIndex = 3
        Me.Label43.Text = "Y:"
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(8, 24)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(24, 23)
        Me.Label44.TabIndex = 2
        Me.Label44.Text = "X:"
        '
        'TBX3
        '
        Me.TBX3.Location = New System.Drawing.Point(32, 24)
        Me.TBX3.Name = "TBX3"
        Me.TBX3.Size = New System.Drawing.Size(56, 20)
        Me.TBX3.TabIndex = 0
        Me.TBX3.Text = ""
        '
        'TBY3
        '
        Me.TBY3.Location = New System.Drawing.Point(120, 24)
        Me.TBY3.Name = "TBY3"
        Me.TBY3.Size = New System.Drawing.Size(56, 20)
        Me.TBY3.TabIndex = 1
        Me.TBY3.Text = ""
    End Sub


#End Region


End Class
