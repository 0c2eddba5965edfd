Option Strict Off
Option Explicit On

Partial Public Class FrameGeorr
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart3()
        '
        'ComboBox3
        '
        Me.ComboBox3.Location = New System.Drawing.Point(24, 192)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(176, 21)
        Me.ComboBox3.TabIndex = 12
        Me.ComboBox3.Text = "Valores desde Waypoint"
        '
        'TabControl4
        '
        Me.TabControl4.Controls.Add(Me.TabPage8)
        Me.TabControl4.Controls.Add(Me.TabPage9)
        Me.TabControl4.Controls.Add(Me.TabPage10)
        Me.TabControl4.Location = New System.Drawing.Point(8, 64)
        Me.TabControl4.Name = "TabControl4"
        Me.TabControl4.SelectedIndex = 0
        Me.TabControl4.Size = New System.Drawing.Size(200, 120)
        Me.TabControl4.TabIndex = 4
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.TextBox11)
        Me.TabPage8.Controls.Add(Me.ComboBox13)
        Me.TabPage8.Controls.Add(Me.TextBox12)
        Me.TabPage8.Controls.Add(Me.ComboBox14)
        Me.TabPage8.Controls.Add(Me.Label82)
        Me.TabPage8.Controls.Add(Me.Label83)
        Me.TabPage8.Controls.Add(Me.Label84)
        Me.TabPage8.Controls.Add(Me.Label85)
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(192, 94)
        Me.TabPage8.TabIndex = 0
        Me.TabPage8.Text = "Grados"
        '
        'TextBox11
        '
        Me.TextBox11.Location = New System.Drawing.Point(32, 64)
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(96, 20)
        Me.TextBox11.TabIndex = 4
        Me.TextBox11.Text = ""
        '
        'ComboBox13
        '
        Me.ComboBox13.ItemHeight = 13
        Me.ComboBox13.Items.AddRange(New Object() {"E", "W"})
        Me.ComboBox13.Location = New System.Drawing.Point(136, 64)
        Me.ComboBox13.Name = "ComboBox13"
        Me.ComboBox13.Size = New System.Drawing.Size(48, 21)
        Me.ComboBox13.TabIndex = 5
        '
        'TextBox12
        '
        Me.TextBox12.Location = New System.Drawing.Point(32, 24)
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.Size = New System.Drawing.Size(96, 20)
        Me.TextBox12.TabIndex = 2
        Me.TextBox12.Text = ""
        '
        'ComboBox14
        '
        Me.ComboBox14.ItemHeight = 13
        Me.ComboBox14.Items.AddRange(New Object() {"N", "S"})
        Me.ComboBox14.Location = New System.Drawing.Point(136, 24)
        Me.ComboBox14.Name = "ComboBox14"
        Me.ComboBox14.Size = New System.Drawing.Size(48, 21)
        Me.ComboBox14.TabIndex = 3
        '
        'Label82
        '
        Me.Label82.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label82.Location = New System.Drawing.Point(136, 8)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(40, 16)
        Me.Label82.TabIndex = 18
        Me.Label82.Text = "N/S-E/W"
        '
        'Label83
        '
        Me.Label83.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label83.Location = New System.Drawing.Point(32, 8)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(40, 16)
        Me.Label83.TabIndex = 17
        Me.Label83.Text = "Grados"
        '
        'Label84
        '
        Me.Label84.Location = New System.Drawing.Point(8, 64)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(24, 23)
        Me.Label84.TabIndex = 16
        Me.Label84.Text = "Lon"
        '
        'Label85
        '
        Me.Label85.Location = New System.Drawing.Point(8, 24)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(24, 23)
        Me.Label85.TabIndex = 15
        Me.Label85.Text = "Lat"
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.Label38)
        Me.TabPage9.Controls.Add(Me.Label39)
        Me.TabPage9.Controls.Add(Me.Label40)
        Me.TabPage9.Controls.Add(Me.Label41)
        Me.TabPage9.Controls.Add(Me.Label42)
        Me.TabPage9.Controls.Add(Me.TBLonMin3)
        Me.TabPage9.Controls.Add(Me.TBLatMin3)
        Me.TabPage9.Controls.Add(Me.TBLonGr3)
        Me.TabPage9.Controls.Add(Me.CBLon3)
        Me.TabPage9.Controls.Add(Me.TBLatGr3)
        Me.TabPage9.Controls.Add(Me.CBLat3)
        Me.TabPage9.Location = New System.Drawing.Point(4, 22)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Size = New System.Drawing.Size(192, 94)
        Me.TabPage9.TabIndex = 1
        Me.TabPage9.Text = "Gr-Min"
        Me.TabPage9.Visible = False
        '
        'Label38
        '
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(136, 8)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(40, 16)
        Me.Label38.TabIndex = 21
        Me.Label38.Text = "N/S-E/W"
        '
        'Label39
        '
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(80, 8)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(40, 16)
        Me.Label39.TabIndex = 20
        Me.Label39.Text = "Minutos"
        '
        'Label40
        '
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.Location = New System.Drawing.Point(32, 8)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(40, 16)
        Me.Label40.TabIndex = 19
        Me.Label40.Text = "Grados"
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(8, 64)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(24, 23)
        Me.Label41.TabIndex = 18
        Me.Label41.Text = "Lon"
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(8, 24)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(24, 23)
        Me.Label42.TabIndex = 17
        Me.Label42.Text = "Lat"
        '
        'TBLonMin3
        '
        Me.TBLonMin3.Location = New System.Drawing.Point(80, 64)
        Me.TBLonMin3.Name = "TBLonMin3"
        Me.TBLonMin3.Size = New System.Drawing.Size(48, 20)
        Me.TBLonMin3.TabIndex = 10
        Me.TBLonMin3.Text = ""
        '
        'TBLatMin3
        '
        Me.TBLatMin3.Location = New System.Drawing.Point(80, 24)
        Me.TBLatMin3.Name = "TBLatMin3"
        Me.TBLatMin3.Size = New System.Drawing.Size(48, 20)
        Me.TBLatMin3.TabIndex = 7
        Me.TBLatMin3.Text = ""
        '
        'TBLonGr3
        '
        Me.TBLonGr3.Location = New System.Drawing.Point(32, 64)
        Me.TBLonGr3.Name = "TBLonGr3"
        Me.TBLonGr3.Size = New System.Drawing.Size(40, 20)
        Me.TBLonGr3.TabIndex = 9
        Me.TBLonGr3.Text = ""
        '
        'CBLon3
        '
        Me.CBLon3.ItemHeight = 13
        Me.CBLon3.Items.AddRange(New Object() {"E", "W"})
        Me.CBLon3.Location = New System.Drawing.Point(136, 64)
        Me.CBLon3.Name = "CBLon3"
        Me.CBLon3.Size = New System.Drawing.Size(48, 21)
        Me.CBLon3.TabIndex = 11
        '
        'TBLatGr3
        '
        Me.TBLatGr3.Location = New System.Drawing.Point(32, 24)
        Me.TBLatGr3.Name = "TBLatGr3"
        Me.TBLatGr3.Size = New System.Drawing.Size(40, 20)
        Me.TBLatGr3.TabIndex = 6
        Me.TBLatGr3.Text = ""
        '
        'CBLat3
        '
        Me.CBLat3.ItemHeight = 13
        Me.CBLat3.Items.AddRange(New Object() {"N", "S"})
        Me.CBLat3.Location = New System.Drawing.Point(136, 24)
        Me.CBLat3.Name = "CBLat3"
        Me.CBLat3.Size = New System.Drawing.Size(48, 21)
        Me.CBLat3.TabIndex = 8
        '
        'TabPage10
        '
        Me.TabPage10.Controls.Add(Me.Label97)
        Me.TabPage10.Controls.Add(Me.TextBox23)
        Me.TabPage10.Controls.Add(Me.TextBox24)
        Me.TabPage10.Controls.Add(Me.TextBox25)
        Me.TabPage10.Controls.Add(Me.ComboBox19)
        Me.TabPage10.Controls.Add(Me.TextBox26)
        Me.TabPage10.Controls.Add(Me.ComboBox20)
        Me.TabPage10.Controls.Add(Me.Label98)
        Me.TabPage10.Controls.Add(Me.Label99)
        Me.TabPage10.Controls.Add(Me.Label100)
        Me.TabPage10.Controls.Add(Me.Label101)
        Me.TabPage10.Controls.Add(Me.Label102)
        Me.TabPage10.Controls.Add(Me.TextBox27)
        Me.TabPage10.Controls.Add(Me.TextBox28)
        Me.TabPage10.Location = New System.Drawing.Point(4, 22)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Size = New System.Drawing.Size(192, 94)
        Me.TabPage10.TabIndex = 2
        Me.TabPage10.Text = "Gr-Min-Seg"
        Me.TabPage10.Visible = False
        '
        'Label97
        '
        Me.Label97.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label97.Location = New System.Drawing.Point(101, 8)
        Me.Label97.Name = "Label97"
        Me.Label97.Size = New System.Drawing.Size(24, 16)
        Me.Label97.TabIndex = 24
        Me.Label97.Text = "Seg"
        '
        'TextBox23
        '
        Me.TextBox23.Location = New System.Drawing.Point(101, 64)
        Me.TextBox23.Name = "TextBox23"
        Me.TextBox23.Size = New System.Drawing.Size(32, 20)
        Me.TextBox23.TabIndex = 18
        Me.TextBox23.Text = ""
        '
        'TextBox24
        '
        Me.TextBox24.Location = New System.Drawing.Point(101, 24)
        Me.TextBox24.Name = "TextBox24"
        Me.TextBox24.Size = New System.Drawing.Size(32, 20)
        Me.TextBox24.TabIndex = 14
        Me.TextBox24.Text = ""
        '
        'TextBox25
        '
        Me.TextBox25.Location = New System.Drawing.Point(32, 64)
        Me.TextBox25.Name = "TextBox25"
        Me.TextBox25.Size = New System.Drawing.Size(24, 20)
        Me.TextBox25.TabIndex = 16
        Me.TextBox25.Text = ""
        '
        'ComboBox19
        '
        Me.ComboBox19.ItemHeight = 13
        Me.ComboBox19.Items.AddRange(New Object() {"E", "W"})
        Me.ComboBox19.Location = New System.Drawing.Point(136, 64)
        Me.ComboBox19.Name = "ComboBox19"
        Me.ComboBox19.Size = New System.Drawing.Size(48, 21)
        Me.ComboBox19.TabIndex = 19
        '
        'TextBox26
        '
        Me.TextBox26.Location = New System.Drawing.Point(32, 24)
        Me.TextBox26.Name = "TextBox26"
        Me.TextBox26.Size = New System.Drawing.Size(24, 20)
        Me.TextBox26.TabIndex = 12
        Me.TextBox26.Text = ""
        '
        'ComboBox20
        '
        Me.ComboBox20.ItemHeight = 13
        Me.ComboBox20.Items.AddRange(New Object() {"N", "S"})
        Me.ComboBox20.Location = New System.Drawing.Point(136, 24)
        Me.ComboBox20.Name = "ComboBox20"
        Me.ComboBox20.Size = New System.Drawing.Size(48, 21)
        Me.ComboBox20.TabIndex = 15
        '
        'Label98
        '
        Me.Label98.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label98.Location = New System.Drawing.Point(64, 8)
        Me.Label98.Name = "Label98"
        Me.Label98.Size = New System.Drawing.Size(24, 16)
        Me.Label98.TabIndex = 20
        Me.Label98.Text = "Min"
        '
        'Label99
        '
        Me.Label99.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label99.Location = New System.Drawing.Point(136, 8)
        Me.Label99.Name = "Label99"
        Me.Label99.Size = New System.Drawing.Size(40, 16)
        Me.Label99.TabIndex = 21
        Me.Label99.Text = "N/S-E/W"
        '
        'Label100
        '
        Me.Label100.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label100.Location = New System.Drawing.Point(32, 8)
        Me.Label100.Name = "Label100"
        Me.Label100.Size = New System.Drawing.Size(32, 16)
        Me.Label100.TabIndex = 19
        Me.Label100.Text = "Gr"
        '
        'Label101
        '
        Me.Label101.Location = New System.Drawing.Point(8, 64)
        Me.Label101.Name = "Label101"
        Me.Label101.Size = New System.Drawing.Size(24, 23)
        Me.Label101.TabIndex = 18
        Me.Label101.Text = "Lon"
        '
        'Label102
        '
        Me.Label102.Location = New System.Drawing.Point(8, 24)
        Me.Label102.Name = "Label102"
        Me.Label102.Size = New System.Drawing.Size(24, 23)
        Me.Label102.TabIndex = 17
        Me.Label102.Text = "Lat"
        '
        'TextBox27
        '
        Me.TextBox27.Location = New System.Drawing.Point(64, 64)
        Me.TextBox27.Name = "TextBox27"
        Me.TextBox27.Size = New System.Drawing.Size(32, 20)
        Me.TextBox27.TabIndex = 17
        Me.TextBox27.Text = ""
        '
        'TextBox28
        '
        Me.TextBox28.Location = New System.Drawing.Point(64, 24)
        Me.TextBox28.Name = "TextBox28"
        Me.TextBox28.Size = New System.Drawing.Size(32, 20)
        Me.TextBox28.TabIndex = 13
        Me.TextBox28.Text = ""
        '
        'TPPto4
        '
        Me.TPPto4.BackColor = System.Drawing.SystemColors.Control
        Me.TPPto4.Controls.Add(Me.GBPto4UTM)
        Me.TPPto4.Controls.Add(Me.GroupBox3)
        Me.TPPto4.Controls.Add(Me.ComboBox2)
        Me.TPPto4.Controls.Add(Me.TabControl5)
        Me.TPPto4.Location = New System.Drawing.Point(4, 25)
        Me.TPPto4.Name = "TPPto4"
        Me.TPPto4.Size = New System.Drawing.Size(216, 339)
        Me.TPPto4.TabIndex = 4
        Me.TPPto4.Text = "Punto 4"
        Me.TPPto4.Visible = False
        '
        'GBPto4UTM
        '
        Me.GBPto4UTM.Controls.Add(Me.Label1)
        Me.GBPto4UTM.Controls.Add(Me.Label2)
        Me.GBPto4UTM.Controls.Add(Me.Label3)
        Me.GBPto4UTM.Controls.Add(Me.Label4)
        Me.GBPto4UTM.Controls.Add(Me.TBUTMY4)
        Me.GBPto4UTM.Controls.Add(Me.TBUTMX4)
        Me.GBPto4UTM.Controls.Add(Me.CBUtm4)
        Me.GBPto4UTM.Controls.Add(Me.TBZona4)
        Me.GBPto4UTM.Location = New System.Drawing.Point(12, 223)
        Me.GBPto4UTM.Name = "GBPto4UTM"
        Me.GBPto4UTM.Size = New System.Drawing.Size(192, 112)
        Me.GBPto4UTM.TabIndex = 13
        Me.GBPto4UTM.TabStop = False
        Me.GBPto4UTM.Text = "Valores de coordenadas (UTM)"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(24, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 16)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "N/S"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(80, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 16)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Y- UTM (xxxxxxx)"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(80, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 16)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "X- UTM (xxxxxx)"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(24, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 16)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Zona"
        '
        'TBUTMY4
        '
        Me.TBUTMY4.Location = New System.Drawing.Point(80, 80)
        Me.TBUTMY4.Name = "TBUTMY4"
        Me.TBUTMY4.Size = New System.Drawing.Size(104, 20)
        Me.TBUTMY4.TabIndex = 3
        Me.TBUTMY4.Text = ""
        '
        'TBUTMX4
        '
        Me.TBUTMX4.Location = New System.Drawing.Point(80, 40)
        Me.TBUTMX4.Name = "TBUTMX4"
        Me.TBUTMX4.Size = New System.Drawing.Size(104, 20)
        Me.TBUTMX4.TabIndex = 1
        Me.TBUTMX4.Text = ""
        '
        'CBUtm4
        '
        Me.CBUtm4.Items.AddRange(New Object() {"N", "S"})
        Me.CBUtm4.Location = New System.Drawing.Point(24, 80)
        Me.CBUtm4.Name = "CBUtm4"
        Me.CBUtm4.Size = New System.Drawing.Size(48, 21)
        Me.CBUtm4.TabIndex = 2
        '
        'TBZona4
        '
        Me.TBZona4.Location = New System.Drawing.Point(24, 40)
        Me.TBZona4.Name = "TBZona4"
        Me.TBZona4.Size = New System.Drawing.Size(40, 20)
        Me.TBZona4.TabIndex = 0
        Me.TBZona4.Text = ""
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.TBX4)
        Me.GroupBox3.Controls.Add(Me.TBY4)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 7)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(192, 56)
        Me.GroupBox3.TabIndex = 11
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Coordenadas del pixel"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(96, 24)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(24, 23)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "Y:"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 24)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(24, 23)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "X:"
        '
        'TBX4
        '
        Me.TBX4.Location = New System.Drawing.Point(32, 24)
        Me.TBX4.Name = "TBX4"
        Me.TBX4.Size = New System.Drawing.Size(56, 20)
        Me.TBX4.TabIndex = 0
        Me.TBX4.Text = ""
        '
        'TBY4
        '
        Me.TBY4.Location = New System.Drawing.Point(120, 24)
        Me.TBY4.Name = "TBY4"
        Me.TBY4.Size = New System.Drawing.Size(56, 20)
        Me.TBY4.TabIndex = 1
        Me.TBY4.Text = ""
        '
        'ComboBox2
        '
        Me.ComboBox2.Location = New System.Drawing.Point(24, 192)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(176, 21)
        Me.ComboBox2.TabIndex = 12
        Me.ComboBox2.Text = "Valores desde Waypoint"
        '
        'TabControl5
        '
        Me.TabControl5.Controls.Add(Me.TabPage11)
        Me.TabControl5.Controls.Add(Me.TabPage12)
        Me.TabControl5.Controls.Add(Me.TabPage13)
        Me.TabControl5.Location = New System.Drawing.Point(8, 64)
        Me.TabControl5.Name = "TabControl5"
        Me.TabControl5.SelectedIndex = 0
        Me.TabControl5.Size = New System.Drawing.Size(200, 120)
        Me.TabControl5.TabIndex = 5
        '
        'TabPage11
        '
        Me.TabPage11.Controls.Add(Me.TextBox13)
        Me.TabPage11.Controls.Add(Me.ComboBox17)
        Me.TabPage11.Controls.Add(Me.TextBox14)
        Me.TabPage11.Controls.Add(Me.ComboBox18)
        Me.TabPage11.Controls.Add(Me.Label86)
        Me.TabPage11.Controls.Add(Me.Label93)
        Me.TabPage11.Controls.Add(Me.Label94)
        Me.TabPage11.Controls.Add(Me.Label95)
        Me.TabPage11.Location = New System.Drawing.Point(4, 22)
        Me.TabPage11.Name = "TabPage11"
        Me.TabPage11.Size = New System.Drawing.Size(192, 94)
        Me.TabPage11.TabIndex = 0
        Me.TabPage11.Text = "Grados"
        '
        'TextBox13
        '
        Me.TextBox13.Location = New System.Drawing.Point(32, 64)
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.Size = New System.Drawing.Size(96, 20)
        Me.TextBox13.TabIndex = 4
        Me.TextBox13.Text = ""
        '
        'ComboBox17
        '
        Me.ComboBox17.ItemHeight = 13
        Me.ComboBox17.Items.AddRange(New Object() {"E", "W"})
        Me.ComboBox17.Location = New System.Drawing.Point(136, 64)
        Me.ComboBox17.Name = "ComboBox17"
        Me.ComboBox17.Size = New System.Drawing.Size(48, 21)
        Me.ComboBox17.TabIndex = 5
        '
        'TextBox14
        '
        Me.TextBox14.Location = New System.Drawing.Point(32, 24)
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.Size = New System.Drawing.Size(96, 20)
        Me.TextBox14.TabIndex = 2
        Me.TextBox14.Text = ""
        '
        'ComboBox18
        '
        Me.ComboBox18.ItemHeight = 13
        Me.ComboBox18.Items.AddRange(New Object() {"N", "S"})
        Me.ComboBox18.Location = New System.Drawing.Point(136, 24)
        Me.ComboBox18.Name = "ComboBox18"
        Me.ComboBox18.Size = New System.Drawing.Size(48, 21)
        Me.ComboBox18.TabIndex = 3
        '
        'Label86
        '
        Me.Label86.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label86.Location = New System.Drawing.Point(136, 8)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(40, 16)
        Me.Label86.TabIndex = 18
        Me.Label86.Text = "N/S-E/W"
        '
        'Label93
        '
        Me.Label93.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label93.Location = New System.Drawing.Point(32, 8)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(40, 16)
        Me.Label93.TabIndex = 17
        Me.Label93.Text = "Grados"
        '
        'Label94
        '
        Me.Label94.Location = New System.Drawing.Point(8, 64)
        Me.Label94.Name = "Label94"
        Me.Label94.Size = New System.Drawing.Size(24, 23)
        Me.Label94.TabIndex = 16
        Me.Label94.Text = "Lon"
        '
        'Label95
        '
        Me.Label95.Location = New System.Drawing.Point(8, 24)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(24, 23)
        Me.Label95.TabIndex = 15
        Me.Label95.Text = "Lat"
        '
        'TabPage12
        '
        Me.TabPage12.Controls.Add(Me.Label5)
        Me.TabPage12.Controls.Add(Me.Label6)
        Me.TabPage12.Controls.Add(Me.Label7)
        Me.TabPage12.Controls.Add(Me.Label8)
        Me.TabPage12.Controls.Add(Me.Label9)
        Me.TabPage12.Controls.Add(Me.TBLonMin4)
        Me.TabPage12.Controls.Add(Me.TBLatMin4)
        Me.TabPage12.Controls.Add(Me.TBLonGr4)
        Me.TabPage12.Controls.Add(Me.CBLon4)
        Me.TabPage12.Controls.Add(Me.TBLatGr4)
        Me.TabPage12.Controls.Add(Me.CBLat4)
        Me.TabPage12.Location = New System.Drawing.Point(4, 22)
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.Size = New System.Drawing.Size(192, 94)
        Me.TabPage12.TabIndex = 1
        Me.TabPage12.Text = "Gr-Min"
        Me.TabPage12.Visible = False
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(136, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 16)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "N/S-E/W"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(80, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(40, 16)
        Me.Label6.TabIndex = 20
        Me.Label6.Text = "Minutos"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(32, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(40, 16)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "Grados"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 64)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(24, 23)
        Me.Label8.TabIndex = 18
        Me.Label8.Text = "Lon"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 24)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(24, 23)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "Lat"
        '
        'TBLonMin4
        '
        Me.TBLonMin4.Location = New System.Drawing.Point(80, 64)
        Me.TBLonMin4.Name = "TBLonMin4"
        Me.TBLonMin4.Size = New System.Drawing.Size(48, 20)
        Me.TBLonMin4.TabIndex = 10
        Me.TBLonMin4.Text = ""
        '
        'TBLatMin4
        '
        Me.TBLatMin4.Location = New System.Drawing.Point(80, 24)
        Me.TBLatMin4.Name = "TBLatMin4"
        Me.TBLatMin4.Size = New System.Drawing.Size(48, 20)
        Me.TBLatMin4.TabIndex = 7
        Me.TBLatMin4.Text = ""
        '
        'TBLonGr4
        '
        Me.TBLonGr4.Location = New System.Drawing.Point(32, 64)
        Me.TBLonGr4.Name = "TBLonGr4"
        Me.TBLonGr4.Size = New System.Drawing.Size(40, 20)
        Me.TBLonGr4.TabIndex = 9
        Me.TBLonGr4.Text = ""
        '
        'CBLon4
        '
        Me.CBLon4.ItemHeight = 13
        Me.CBLon4.Items.AddRange(New Object() {"E", "W"})
        Me.CBLon4.Location = New System.Drawing.Point(136, 64)
        Me.CBLon4.Name = "CBLon4"
        Me.CBLon4.Size = New System.Drawing.Size(48, 21)
        Me.CBLon4.TabIndex = 11
        '
        'TBLatGr4
        '
        Me.TBLatGr4.Location = New System.Drawing.Point(32, 24)
        Me.TBLatGr4.Name = "TBLatGr4"
        Me.TBLatGr4.Size = New System.Drawing.Size(40, 20)
        Me.TBLatGr4.TabIndex = 6
        Me.TBLatGr4.Text = ""
        '
        'CBLat4
        '
        Me.CBLat4.ItemHeight = 13
        Me.CBLat4.Items.AddRange(New Object() {"N", "S"})
        Me.CBLat4.Location = New System.Drawing.Point(136, 24)
        Me.CBLat4.Name = "CBLat4"
        Me.CBLat4.Size = New System.Drawing.Size(48, 21)
        Me.CBLat4.TabIndex = 8
        '
        'TabPage13
        '
        Me.TabPage13.Controls.Add(Me.Label107)
        Me.TabPage13.Controls.Add(Me.TextBox31)
        Me.TabPage13.Controls.Add(Me.TextBox32)
        Me.TabPage13.Controls.Add(Me.TextBox33)
        Me.TabPage13.Controls.Add(Me.ComboBox23)
        Me.TabPage13.Controls.Add(Me.TextBox34)
        Me.TabPage13.Controls.Add(Me.ComboBox24)
        Me.TabPage13.Controls.Add(Me.Label108)
        Me.TabPage13.Controls.Add(Me.Label109)
        Me.TabPage13.Controls.Add(Me.Label110)
        Me.TabPage13.Controls.Add(Me.Label111)
        Me.TabPage13.Controls.Add(Me.Label112)
        Me.TabPage13.Controls.Add(Me.TextBox35)
        Me.TabPage13.Controls.Add(Me.TextBox36)
        Me.TabPage13.Location = New System.Drawing.Point(4, 22)
        Me.TabPage13.Name = "TabPage13"
        Me.TabPage13.Size = New System.Drawing.Size(192, 94)
        Me.TabPage13.TabIndex = 2
        Me.TabPage13.Text = "Gr-Min-Seg"
        Me.TabPage13.Visible = False
        '
        'Label107
        '
        Me.Label107.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label107.Location = New System.Drawing.Point(101, 8)
        Me.Label107.Name = "Label107"
        Me.Label107.Size = New System.Drawing.Size(24, 16)
        Me.Label107.TabIndex = 24
        Me.Label107.Text = "Seg"
        '
        'TextBox31
        '
        Me.TextBox31.Location = New System.Drawing.Point(101, 64)
        Me.TextBox31.Name = "TextBox31"
        Me.TextBox31.Size = New System.Drawing.Size(32, 20)
        Me.TextBox31.TabIndex = 18
        Me.TextBox31.Text = ""
        '
        'TextBox32
        '
        Me.TextBox32.Location = New System.Drawing.Point(101, 24)
        Me.TextBox32.Name = "TextBox32"
        Me.TextBox32.Size = New System.Drawing.Size(32, 20)
        Me.TextBox32.TabIndex = 14
        Me.TextBox32.Text = ""
        '
        'TextBox33
        '
        Me.TextBox33.Location = New System.Drawing.Point(32, 64)
        Me.TextBox33.Name = "TextBox33"
        Me.TextBox33.Size = New System.Drawing.Size(24, 20)
        Me.TextBox33.TabIndex = 16
        Me.TextBox33.Text = ""
        '
        'ComboBox23
        '
        Me.ComboBox23.ItemHeight = 13
        Me.ComboBox23.Items.AddRange(New Object() {"E", "W"})
        Me.ComboBox23.Location = New System.Drawing.Point(136, 64)
        Me.ComboBox23.Name = "ComboBox23"
        Me.ComboBox23.Size = New System.Drawing.Size(48, 21)
        Me.ComboBox23.TabIndex = 19
        '
        'TextBox34
        '
        Me.TextBox34.Location = New System.Drawing.Point(32, 24)
        Me.TextBox34.Name = "TextBox34"
        Me.TextBox34.Size = New System.Drawing.Size(24, 20)
        Me.TextBox34.TabIndex = 12
        Me.TextBox34.Text = ""
        '
        'ComboBox24
        '
        Me.ComboBox24.ItemHeight = 13
        Me.ComboBox24.Items.AddRange(New Object() {"N", "S"})
        Me.ComboBox24.Location = New System.Drawing.Point(136, 24)
        Me.ComboBox24.Name = "ComboBox24"
        Me.ComboBox24.Size = New System.Drawing.Size(48, 21)
        Me.ComboBox24.TabIndex = 15
        '
        'Label108
        '
        Me.Label108.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label108.Location = New System.Drawing.Point(64, 8)
        Me.Label108.Name = "Label108"
        Me.Label108.Size = New System.Drawing.Size(24, 16)
        Me.Label108.TabIndex = 20
        Me.Label108.Text = "Min"
        '
        'Label109
        '
        Me.Label109.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label109.Location = New System.Drawing.Point(136, 8)
        Me.Label109.Name = "Label109"
        Me.Label109.Size = New System.Drawing.Size(40, 16)
        Me.Label109.TabIndex = 21
        Me.Label109.Text = "N/S-E/W"
        '
        'Label110
        '
        Me.Label110.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label110.Location = New System.Drawing.Point(32, 8)
        Me.Label110.Name = "Label110"
        Me.Label110.Size = New System.Drawing.Size(32, 16)
        Me.Label110.TabIndex = 19
        Me.Label110.Text = "Gr"
        '
        'Label111
        '
        Me.Label111.Location = New System.Drawing.Point(8, 64)
        Me.Label111.Name = "Label111"
        Me.Label111.Size = New System.Drawing.Size(24, 23)
        Me.Label111.TabIndex = 18
        Me.Label111.Text = "Lon"
        '
        'Label112
        '
        Me.Label112.Location = New System.Drawing.Point(8, 24)
        Me.Label112.Name = "Label112"
        Me.Label112.Size = New System.Drawing.Size(24, 23)
        Me.Label112.TabIndex = 17
        Me.Label112.Text = "Lat"
        '
        'TextBox35
        '
        Me.TextBox35.Location = New System.Drawing.Point(64, 64)
        Me.TextBox35.Name = "TextBox35"
        Me.TextBox35.Size = New System.Drawing.Size(32, 20)
        Me.TextBox35.TabIndex = 17
        Me.TextBox35.Text = ""
        '
        'TextBox36
        '
        Me.TextBox36.Location = New System.Drawing.Point(64, 24)
        Me.TextBox36.Name = "TextBox36"
        Me.TextBox36.Size = New System.Drawing.Size(32, 20)
        Me.TextBox36.TabIndex = 13
        Me.TextBox36.Text = ""
        '
        'TPPto5
        '
        Me.TPPto5.BackColor = System.Drawing.SystemColors.Control
        Me.TPPto5.Controls.Add(Me.GBPto5UTM)
        Me.TPPto5.Controls.Add(Me.GroupBox5)
        Me.TPPto5.Controls.Add(Me.ComboBox6)
        Me.TPPto5.Controls.Add(Me.TabControl6)
    End Sub

End Class
