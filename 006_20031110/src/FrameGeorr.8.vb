Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Partial Public Class FrameGeorr
	Inherits System.Windows.Forms.Form
#Region "Código generado por el Diseñador de Windows Forms "
	
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart4()
        Me.TPPto5.Location = New System.Drawing.Point(4, 25)
        Me.TPPto5.Name = "TPPto5"
        Me.TPPto5.Size = New System.Drawing.Size(216, 339)
        Me.TPPto5.TabIndex = 5
        Me.TPPto5.Text = "Punto 5"
        Me.TPPto5.Visible = False
        Me.GBPto5UTM.Controls.Add(Me.Label46)
        Me.GBPto5UTM.Controls.Add(Me.Label47)
        Me.GBPto5UTM.Controls.Add(Me.Label48)
        Me.GBPto5UTM.Controls.Add(Me.Label49)
        Me.GBPto5UTM.Controls.Add(Me.TBUTMY5)
        Me.GBPto5UTM.Controls.Add(Me.TBUTMX5)
        Me.GBPto5UTM.Controls.Add(Me.CBUtm5)
        Me.GBPto5UTM.Controls.Add(Me.TBZona5)
        Me.GBPto5UTM.Location = New System.Drawing.Point(12, 223)
        Me.GBPto5UTM.Name = "GBPto5UTM"
        Me.GBPto5UTM.Size = New System.Drawing.Size(192, 112)
        Me.GBPto5UTM.TabIndex = 13
        Me.GBPto5UTM.TabStop = False
        Me.GBPto5UTM.Text = "Valores de coordenadas (UTM)"
        Me.Label46.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.Location = New System.Drawing.Point(24, 64)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(40, 16)
        Me.Label46.TabIndex = 11
        Me.Label46.Text = "N/S"
        Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.Location = New System.Drawing.Point(80, 64)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(88, 16)
        Me.Label47.TabIndex = 10
        Me.Label47.Text = "Y- UTM (xxxxxxx)"
        Me.Label48.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label48.Location = New System.Drawing.Point(80, 24)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(96, 16)
        Me.Label48.TabIndex = 9
        Me.Label48.Text = "X- UTM (xxxxxx)"
        Me.Label49.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label49.Location = New System.Drawing.Point(24, 24)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(40, 16)
        Me.Label49.TabIndex = 8
        Me.Label49.Text = "Zona"
        Me.TBUTMY5.Location = New System.Drawing.Point(80, 80)
        Me.TBUTMY5.Name = "TBUTMY5"
        Me.TBUTMY5.Size = New System.Drawing.Size(104, 20)
        Me.TBUTMY5.TabIndex = 3
        Me.TBUTMY5.Text = ""
        Me.TBUTMX5.Location = New System.Drawing.Point(80, 40)
        Me.TBUTMX5.Name = "TBUTMX5"
        Me.TBUTMX5.Size = New System.Drawing.Size(104, 20)
        Me.TBUTMX5.TabIndex = 1
        Me.TBUTMX5.Text = ""
        Me.CBUtm5.ItemHeight = 13
        Me.CBUtm5.Items.AddRange(New Object() {"N", "S"})
        Me.CBUtm5.Location = New System.Drawing.Point(24, 80)
        Me.CBUtm5.Name = "CBUtm5"
        Me.CBUtm5.Size = New System.Drawing.Size(48, 21)
        Me.CBUtm5.TabIndex = 2
        Me.TBZona5.Location = New System.Drawing.Point(24, 40)
        Me.TBZona5.Name = "TBZona5"
        Me.TBZona5.Size = New System.Drawing.Size(40, 20)
        Me.TBZona5.TabIndex = 0
        Me.TBZona5.Text = ""
        Me.GroupBox5.Controls.Add(Me.Label55)
        Me.GroupBox5.Controls.Add(Me.Label56)
        Me.GroupBox5.Controls.Add(Me.TBX5)
        Me.GroupBox5.Controls.Add(Me.TBY5)
        Me.GroupBox5.Location = New System.Drawing.Point(12, 7)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(192, 56)
        Me.GroupBox5.TabIndex = 11
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Coordenadas del pixel"
        Me.Label55.Location = New System.Drawing.Point(96, 24)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(24, 23)
        Me.Label55.TabIndex = 3
        Me.Label55.Text = "Y:"
        Me.Label56.Location = New System.Drawing.Point(8, 24)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(24, 23)
        Me.Label56.TabIndex = 2
        Me.Label56.Text = "X:"
        Me.TBX5.Location = New System.Drawing.Point(32, 24)
        Me.TBX5.Name = "TBX5"
        Me.TBX5.Size = New System.Drawing.Size(56, 20)
        Me.TBX5.TabIndex = 0
        Me.TBX5.Text = ""
        Me.TBY5.Location = New System.Drawing.Point(120, 24)
        Me.TBY5.Name = "TBY5"
        Me.TBY5.Size = New System.Drawing.Size(56, 20)
        Me.TBY5.TabIndex = 1
        Me.TBY5.Text = ""
        Me.ComboBox6.Location = New System.Drawing.Point(24, 192)
        Me.ComboBox6.Name = "ComboBox6"
        Me.ComboBox6.Size = New System.Drawing.Size(176, 21)
        Me.ComboBox6.TabIndex = 12
        Me.ComboBox6.Text = "Valores desde Waypoint"
        Me.TabControl6.Controls.Add(Me.TabPage14)
        Me.TabControl6.Controls.Add(Me.TabPage15)
        Me.TabControl6.Controls.Add(Me.TabPage16)
        Me.TabControl6.Location = New System.Drawing.Point(8, 64)
        Me.TabControl6.Name = "TabControl6"
        Me.TabControl6.SelectedIndex = 0
        Me.TabControl6.Size = New System.Drawing.Size(200, 120)
        Me.TabControl6.TabIndex = 6
        Me.TabPage14.Controls.Add(Me.TextBox21)
        Me.TabPage14.Controls.Add(Me.ComboBox21)
        Me.TabPage14.Controls.Add(Me.TextBox22)
        Me.TabPage14.Controls.Add(Me.ComboBox22)
        Me.TabPage14.Controls.Add(Me.Label96)
        Me.TabPage14.Controls.Add(Me.Label103)
        Me.TabPage14.Controls.Add(Me.Label104)
        Me.TabPage14.Controls.Add(Me.Label105)
        Me.TabPage14.Location = New System.Drawing.Point(4, 22)
        Me.TabPage14.Name = "TabPage14"
        Me.TabPage14.Size = New System.Drawing.Size(192, 94)
        Me.TabPage14.TabIndex = 0
        Me.TabPage14.Text = "Grados"
        Me.TextBox21.Location = New System.Drawing.Point(32, 64)
        Me.TextBox21.Name = "TextBox21"
        Me.TextBox21.Size = New System.Drawing.Size(96, 20)
        Me.TextBox21.TabIndex = 4
        Me.TextBox21.Text = ""
        Me.ComboBox21.ItemHeight = 13
        Me.ComboBox21.Items.AddRange(New Object() {"E", "W"})
        Me.ComboBox21.Location = New System.Drawing.Point(136, 64)
        Me.ComboBox21.Name = "ComboBox21"
        Me.ComboBox21.Size = New System.Drawing.Size(48, 21)
        Me.ComboBox21.TabIndex = 5
        Me.TextBox22.Location = New System.Drawing.Point(32, 24)
        Me.TextBox22.Name = "TextBox22"
        Me.TextBox22.Size = New System.Drawing.Size(96, 20)
        Me.TextBox22.TabIndex = 2
        Me.TextBox22.Text = ""
        Me.ComboBox22.ItemHeight = 13
        Me.ComboBox22.Items.AddRange(New Object() {"N", "S"})
        Me.ComboBox22.Location = New System.Drawing.Point(136, 24)
        Me.ComboBox22.Name = "ComboBox22"
        Me.ComboBox22.Size = New System.Drawing.Size(48, 21)
        Me.ComboBox22.TabIndex = 3
        Me.Label96.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label96.Location = New System.Drawing.Point(136, 8)
        Me.Label96.Name = "Label96"
        Me.Label96.Size = New System.Drawing.Size(40, 16)
        Me.Label96.TabIndex = 18
        Me.Label96.Text = "N/S-E/W"
        Me.Label103.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label103.Location = New System.Drawing.Point(32, 8)
        Me.Label103.Name = "Label103"
        Me.Label103.Size = New System.Drawing.Size(40, 16)
        Me.Label103.TabIndex = 17
        Me.Label103.Text = "Grados"
        Me.Label104.Location = New System.Drawing.Point(8, 64)
        Me.Label104.Name = "Label104"
        Me.Label104.Size = New System.Drawing.Size(24, 23)
        Me.Label104.TabIndex = 16
        Me.Label104.Text = "Lon"
        Me.Label105.Location = New System.Drawing.Point(8, 24)
        Me.Label105.Name = "Label105"
        Me.Label105.Size = New System.Drawing.Size(24, 23)
        Me.Label105.TabIndex = 15
        Me.Label105.Text = "Lat"
        Me.TabPage15.Controls.Add(Me.Label50)
        Me.TabPage15.Controls.Add(Me.Label51)
        Me.TabPage15.Controls.Add(Me.Label52)
        Me.TabPage15.Controls.Add(Me.Label53)
        Me.TabPage15.Controls.Add(Me.Label54)
        Me.TabPage15.Controls.Add(Me.TBLonMin5)
        Me.TabPage15.Controls.Add(Me.TBLatMin5)
        Me.TabPage15.Controls.Add(Me.TBLonGr5)
        Me.TabPage15.Controls.Add(Me.CBLon5)
        Me.TabPage15.Controls.Add(Me.TBLatGr5)
        Me.TabPage15.Controls.Add(Me.CBLat5)
        Me.TabPage15.Location = New System.Drawing.Point(4, 22)
        Me.TabPage15.Name = "TabPage15"
        Me.TabPage15.Size = New System.Drawing.Size(192, 94)
        Me.TabPage15.TabIndex = 1
        Me.TabPage15.Text = "Gr-Min"
        Me.TabPage15.Visible = False
        Me.Label50.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label50.Location = New System.Drawing.Point(136, 8)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(40, 16)
        Me.Label50.TabIndex = 21
        Me.Label50.Text = "N/S-E/W"
        Me.Label51.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label51.Location = New System.Drawing.Point(80, 8)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(40, 16)
        Me.Label51.TabIndex = 20
        Me.Label51.Text = "Minutos"
        Me.Label52.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label52.Location = New System.Drawing.Point(32, 8)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(40, 16)
        Me.Label52.TabIndex = 19
        Me.Label52.Text = "Grados"
        Me.Label53.Location = New System.Drawing.Point(8, 64)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(24, 23)
        Me.Label53.TabIndex = 18
        Me.Label53.Text = "Lon"
        Me.Label54.Location = New System.Drawing.Point(8, 24)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(24, 23)
        Me.Label54.TabIndex = 17
        Me.Label54.Text = "Lat"
        Me.TBLonMin5.Location = New System.Drawing.Point(80, 64)
        Me.TBLonMin5.Name = "TBLonMin5"
        Me.TBLonMin5.Size = New System.Drawing.Size(48, 20)
        Me.TBLonMin5.TabIndex = 10
        Me.TBLonMin5.Text = ""
        Me.TBLatMin5.Location = New System.Drawing.Point(80, 24)
        Me.TBLatMin5.Name = "TBLatMin5"
        Me.TBLatMin5.Size = New System.Drawing.Size(48, 20)
        Me.TBLatMin5.TabIndex = 7
        Me.TBLatMin5.Text = ""
        Me.TBLonGr5.Location = New System.Drawing.Point(32, 64)
        Me.TBLonGr5.Name = "TBLonGr5"
        Me.TBLonGr5.Size = New System.Drawing.Size(40, 20)
        Me.TBLonGr5.TabIndex = 9
        Me.TBLonGr5.Text = ""
        Me.CBLon5.ItemHeight = 13
        Me.CBLon5.Items.AddRange(New Object() {"E", "W"})
        Me.CBLon5.Location = New System.Drawing.Point(136, 64)
        Me.CBLon5.Name = "CBLon5"
        Me.CBLon5.Size = New System.Drawing.Size(48, 21)
        Me.CBLon5.TabIndex = 11
        Me.TBLatGr5.Location = New System.Drawing.Point(32, 24)
        Me.TBLatGr5.Name = "TBLatGr5"
        Me.TBLatGr5.Size = New System.Drawing.Size(40, 20)
        Me.TBLatGr5.TabIndex = 6
        Me.TBLatGr5.Text = ""
        Me.CBLat5.ItemHeight = 13
        Me.CBLat5.Items.AddRange(New Object() {"N", "S"})
        Me.CBLat5.Location = New System.Drawing.Point(136, 24)
        Me.CBLat5.Name = "CBLat5"
        Me.CBLat5.Size = New System.Drawing.Size(48, 21)
        Me.CBLat5.TabIndex = 8
        Me.TabPage16.Controls.Add(Me.Label117)
        Me.TabPage16.Controls.Add(Me.TextBox39)
        Me.TabPage16.Controls.Add(Me.TextBox40)
        Me.TabPage16.Controls.Add(Me.TextBox41)
        Me.TabPage16.Controls.Add(Me.ComboBox27)
        Me.TabPage16.Controls.Add(Me.TextBox42)
        Me.TabPage16.Controls.Add(Me.ComboBox28)
        Me.TabPage16.Controls.Add(Me.Label118)
        Me.TabPage16.Controls.Add(Me.Label119)
        Me.TabPage16.Controls.Add(Me.Label120)
        Me.TabPage16.Controls.Add(Me.Label121)
        Me.TabPage16.Controls.Add(Me.Label122)
        Me.TabPage16.Controls.Add(Me.TextBox43)
        Me.TabPage16.Controls.Add(Me.TextBox44)
        Me.TabPage16.Location = New System.Drawing.Point(4, 22)
        Me.TabPage16.Name = "TabPage16"
        Me.TabPage16.Size = New System.Drawing.Size(192, 94)
        Me.TabPage16.TabIndex = 2
        Me.TabPage16.Text = "Gr-Min-Seg"
        Me.TabPage16.Visible = False
        Me.Label117.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label117.Location = New System.Drawing.Point(101, 8)
        Me.Label117.Name = "Label117"
        Me.Label117.Size = New System.Drawing.Size(24, 16)
        Me.Label117.TabIndex = 24
        Me.Label117.Text = "Seg"
        Me.TextBox39.Location = New System.Drawing.Point(101, 64)
        Me.TextBox39.Name = "TextBox39"
        Me.TextBox39.Size = New System.Drawing.Size(32, 20)
        Me.TextBox39.TabIndex = 23
        Me.TextBox39.Text = ""
        Me.TextBox40.Location = New System.Drawing.Point(101, 24)
        Me.TextBox40.Name = "TextBox40"
        Me.TextBox40.Size = New System.Drawing.Size(32, 20)
        Me.TextBox40.TabIndex = 22
        Me.TextBox40.Text = ""
        Me.TextBox41.Location = New System.Drawing.Point(32, 64)
        Me.TextBox41.Name = "TextBox41"
        Me.TextBox41.Size = New System.Drawing.Size(24, 20)
        Me.TextBox41.TabIndex = 14
        Me.TextBox41.Text = ""
        Me.ComboBox27.ItemHeight = 13
        Me.ComboBox27.Items.AddRange(New Object() {"E", "W"})
        Me.ComboBox27.Location = New System.Drawing.Point(136, 64)
        Me.ComboBox27.Name = "ComboBox27"
        Me.ComboBox27.Size = New System.Drawing.Size(48, 21)
        Me.ComboBox27.TabIndex = 13
        Me.TextBox42.Location = New System.Drawing.Point(32, 24)
        Me.TextBox42.Name = "TextBox42"
        Me.TextBox42.Size = New System.Drawing.Size(24, 20)
        Me.TextBox42.TabIndex = 11
        Me.TextBox42.Text = ""
        Me.ComboBox28.ItemHeight = 13
        Me.ComboBox28.Items.AddRange(New Object() {"N", "S"})
        Me.ComboBox28.Location = New System.Drawing.Point(136, 24)
        Me.ComboBox28.Name = "ComboBox28"
        Me.ComboBox28.Size = New System.Drawing.Size(48, 21)
        Me.ComboBox28.TabIndex = 12
        Me.Label118.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label118.Location = New System.Drawing.Point(64, 8)
        Me.Label118.Name = "Label118"
        Me.Label118.Size = New System.Drawing.Size(24, 16)
        Me.Label118.TabIndex = 20
        Me.Label118.Text = "Min"
        Me.Label119.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label119.Location = New System.Drawing.Point(136, 8)
        Me.Label119.Name = "Label119"
        Me.Label119.Size = New System.Drawing.Size(40, 16)
        Me.Label119.TabIndex = 21
        Me.Label119.Text = "N/S-E/W"
        Me.Label120.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label120.Location = New System.Drawing.Point(32, 8)
        Me.Label120.Name = "Label120"
        Me.Label120.Size = New System.Drawing.Size(32, 16)
        Me.Label120.TabIndex = 19
        Me.Label120.Text = "Gr"
        Me.Label121.Location = New System.Drawing.Point(8, 64)
        Me.Label121.Name = "Label121"
        Me.Label121.Size = New System.Drawing.Size(24, 23)
        Me.Label121.TabIndex = 18
        Me.Label121.Text = "Lon"
        Me.Label122.Location = New System.Drawing.Point(8, 24)
        Me.Label122.Name = "Label122"
        Me.Label122.Size = New System.Drawing.Size(24, 23)
        Me.Label122.TabIndex = 17
        Me.Label122.Text = "Lat"
        Me.TextBox43.Location = New System.Drawing.Point(64, 64)
        Me.TextBox43.Name = "TextBox43"
        Me.TextBox43.Size = New System.Drawing.Size(32, 20)
        Me.TextBox43.TabIndex = 16
        Me.TextBox43.Text = ""
        Me.TextBox44.Location = New System.Drawing.Point(64, 24)
        Me.TextBox44.Name = "TextBox44"
        Me.TextBox44.Size = New System.Drawing.Size(32, 20)
        Me.TextBox44.TabIndex = 15
        Me.TextBox44.Text = ""
        Me.TPPto6.BackColor = System.Drawing.SystemColors.Control
        Me.TPPto6.Controls.Add(Me.GBPto6UTM)
        Me.TPPto6.Controls.Add(Me.GroupBox9)
        Me.TPPto6.Controls.Add(Me.ComboBox1)
        Me.TPPto6.Controls.Add(Me.TabControl7)
        Me.TPPto6.Location = New System.Drawing.Point(4, 25)
        Me.TPPto6.Name = "TPPto6"
        Me.TPPto6.Size = New System.Drawing.Size(216, 339)
        Me.TPPto6.TabIndex = 6
        Me.TPPto6.Text = "Punto 6"
        Me.TPPto6.Visible = False
        Me.GBPto6UTM.Controls.Add(Me.Label57)
        Me.GBPto6UTM.Controls.Add(Me.Label58)
        Me.GBPto6UTM.Controls.Add(Me.Label59)
        Me.GBPto6UTM.Controls.Add(Me.Label60)
        Me.GBPto6UTM.Controls.Add(Me.TBUTMY6)
        Me.GBPto6UTM.Controls.Add(Me.TBUTMX6)
        Me.GBPto6UTM.Controls.Add(Me.CBUtm6)
        Me.GBPto6UTM.Controls.Add(Me.TBZona6)
        Me.GBPto6UTM.Location = New System.Drawing.Point(12, 223)
        Me.GBPto6UTM.Name = "GBPto6UTM"
        Me.GBPto6UTM.Size = New System.Drawing.Size(192, 112)
        Me.GBPto6UTM.TabIndex = 13
        Me.GBPto6UTM.TabStop = False
        Me.GBPto6UTM.Text = "Valores de coordenadas (UTM)"
        Me.Label57.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label57.Location = New System.Drawing.Point(24, 64)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(40, 16)
        Me.Label57.TabIndex = 11
        Me.Label57.Text = "N/S"
        Me.Label58.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label58.Location = New System.Drawing.Point(80, 64)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(88, 16)
        Me.Label58.TabIndex = 10
        Me.Label58.Text = "Y- UTM (xxxxxxx)"
        Me.Label59.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label59.Location = New System.Drawing.Point(80, 24)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(96, 16)
        Me.Label59.TabIndex = 9
        Me.Label59.Text = "X- UTM (xxxxxx)"
        Me.Label60.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label60.Location = New System.Drawing.Point(24, 24)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(40, 16)
        Me.Label60.TabIndex = 8
        Me.Label60.Text = "Zona"
        Me.TBUTMY6.Location = New System.Drawing.Point(80, 80)
        Me.TBUTMY6.Name = "TBUTMY6"
        Me.TBUTMY6.Size = New System.Drawing.Size(104, 20)
        Me.TBUTMY6.TabIndex = 3
        Me.TBUTMY6.Text = ""
        Me.TBUTMX6.Location = New System.Drawing.Point(80, 40)
        Me.TBUTMX6.Name = "TBUTMX6"
        Me.TBUTMX6.Size = New System.Drawing.Size(104, 20)
        Me.TBUTMX6.TabIndex = 1
        Me.TBUTMX6.Text = ""
        Me.CBUtm6.Items.AddRange(New Object() {"N", "S"})
        Me.CBUtm6.Location = New System.Drawing.Point(24, 80)
        Me.CBUtm6.Name = "CBUtm6"
        Me.CBUtm6.Size = New System.Drawing.Size(48, 21)
        Me.CBUtm6.TabIndex = 2
        Me.TBZona6.Location = New System.Drawing.Point(24, 40)
        Me.TBZona6.Name = "TBZona6"
        Me.TBZona6.Size = New System.Drawing.Size(40, 20)
        Me.TBZona6.TabIndex = 0
        Me.TBZona6.Text = ""
        Me.GroupBox9.Controls.Add(Me.Label66)
        Me.GroupBox9.Controls.Add(Me.Label67)
        Me.GroupBox9.Controls.Add(Me.TBX6)
        Me.GroupBox9.Controls.Add(Me.TBY6)
        Me.GroupBox9.Location = New System.Drawing.Point(12, 7)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(192, 56)
        Me.GroupBox9.TabIndex = 11
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Coordenadas del pixel"
        Me.Label66.Location = New System.Drawing.Point(96, 24)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(24, 23)
        Me.Label66.TabIndex = 3
        Me.Label66.Text = "Y:"
        Me.Label67.Location = New System.Drawing.Point(8, 24)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(24, 23)
        Me.Label67.TabIndex = 2
        Me.Label67.Text = "X:"
        Me.TBX6.Location = New System.Drawing.Point(32, 24)
        Me.TBX6.Name = "TBX6"
        Me.TBX6.Size = New System.Drawing.Size(56, 20)
        Me.TBX6.TabIndex = 0
        Me.TBX6.Text = ""
        Me.TBY6.Location = New System.Drawing.Point(120, 24)
        Me.TBY6.Name = "TBY6"
        Me.TBY6.Size = New System.Drawing.Size(56, 20)
        Me.TBY6.TabIndex = 1
        Me.TBY6.Text = ""
        Me.ComboBox1.Location = New System.Drawing.Point(24, 192)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(176, 21)
        Me.ComboBox1.TabIndex = 11
        Me.ComboBox1.Text = "Valores desde Waypoint"
        Me.TabControl7.Controls.Add(Me.TabPage17)
        Me.TabControl7.Controls.Add(Me.TabPage18)
        Me.TabControl7.Controls.Add(Me.TabPage19)
        Me.TabControl7.Location = New System.Drawing.Point(8, 64)
        Me.TabControl7.Name = "TabControl7"
        Me.TabControl7.SelectedIndex = 0
        Me.TabControl7.Size = New System.Drawing.Size(200, 120)
        Me.TabControl7.TabIndex = 7
        Me.TabPage17.Controls.Add(Me.TextBox29)
        Me.TabPage17.Controls.Add(Me.ComboBox25)
        Me.TabPage17.Controls.Add(Me.TextBox30)
        Me.TabPage17.Controls.Add(Me.ComboBox26)
        Me.TabPage17.Controls.Add(Me.Label106)
        Me.TabPage17.Controls.Add(Me.Label113)
        Me.TabPage17.Controls.Add(Me.Label114)
        Me.TabPage17.Controls.Add(Me.Label115)
        Me.TabPage17.Location = New System.Drawing.Point(4, 22)
        Me.TabPage17.Name = "TabPage17"
        Me.TabPage17.Size = New System.Drawing.Size(192, 94)
        Me.TabPage17.TabIndex = 0
        Me.TabPage17.Text = "Grados"
        Me.TextBox29.Location = New System.Drawing.Point(32, 64)
        Me.TextBox29.Name = "TextBox29"
        Me.TextBox29.Size = New System.Drawing.Size(96, 20)
        Me.TextBox29.TabIndex = 4
        Me.TextBox29.Text = ""
        Me.ComboBox25.ItemHeight = 13
        Me.ComboBox25.Items.AddRange(New Object() {"E", "W"})
        Me.ComboBox25.Location = New System.Drawing.Point(136, 64)
        Me.ComboBox25.Name = "ComboBox25"
        Me.ComboBox25.Size = New System.Drawing.Size(48, 21)
        Me.ComboBox25.TabIndex = 5
        Me.TextBox30.Location = New System.Drawing.Point(32, 24)
        Me.TextBox30.Name = "TextBox30"
        Me.TextBox30.Size = New System.Drawing.Size(96, 20)
        Me.TextBox30.TabIndex = 2
        Me.TextBox30.Text = ""
        Me.ComboBox26.ItemHeight = 13
        Me.ComboBox26.Items.AddRange(New Object() {"N", "S"})
        Me.ComboBox26.Location = New System.Drawing.Point(136, 24)
        Me.ComboBox26.Name = "ComboBox26"
        Me.ComboBox26.Size = New System.Drawing.Size(48, 21)
        Me.ComboBox26.TabIndex = 3
        Me.Label106.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label106.Location = New System.Drawing.Point(136, 8)
        Me.Label106.Name = "Label106"
        Me.Label106.Size = New System.Drawing.Size(40, 16)
        Me.Label106.TabIndex = 18
        Me.Label106.Text = "N/S-E/W"
        Me.Label113.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label113.Location = New System.Drawing.Point(32, 8)
        Me.Label113.Name = "Label113"
        Me.Label113.Size = New System.Drawing.Size(40, 16)
        Me.Label113.TabIndex = 17
        Me.Label113.Text = "Grados"
        Me.Label114.Location = New System.Drawing.Point(8, 64)
        Me.Label114.Name = "Label114"
        Me.Label114.Size = New System.Drawing.Size(24, 23)
        Me.Label114.TabIndex = 16
        Me.Label114.Text = "Lon"
        Me.Label115.Location = New System.Drawing.Point(8, 24)
        Me.Label115.Name = "Label115"
        Me.Label115.Size = New System.Drawing.Size(24, 23)
        Me.Label115.TabIndex = 15
        Me.Label115.Text = "Lat"
        Me.TabPage18.Controls.Add(Me.Label61)
        Me.TabPage18.Controls.Add(Me.Label62)
        Me.TabPage18.Controls.Add(Me.Label63)
        Me.TabPage18.Controls.Add(Me.Label64)
        Me.TabPage18.Controls.Add(Me.Label65)
        Me.TabPage18.Controls.Add(Me.TBLonMin6)
        Me.TabPage18.Controls.Add(Me.TBLatMin6)
        Me.TabPage18.Controls.Add(Me.TBLonGr6)
        Me.TabPage18.Controls.Add(Me.CBLon6)
        Me.TabPage18.Controls.Add(Me.TBLatGr6)
        Me.TabPage18.Controls.Add(Me.CBLat6)
        Me.TabPage18.Location = New System.Drawing.Point(4, 22)
        Me.TabPage18.Name = "TabPage18"
        Me.TabPage18.Size = New System.Drawing.Size(192, 94)
        Me.TabPage18.TabIndex = 1
        Me.TabPage18.Text = "Gr-Min"
        Me.TabPage18.Visible = False
        Me.Label61.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label61.Location = New System.Drawing.Point(136, 8)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(40, 16)
        Me.Label61.TabIndex = 21
        Me.Label61.Text = "N/S-E/W"
        Me.Label62.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label62.Location = New System.Drawing.Point(80, 8)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(40, 16)
        Me.Label62.TabIndex = 20
        Me.Label62.Text = "Minutos"
        Me.Label63.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label63.Location = New System.Drawing.Point(32, 8)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(40, 16)
        Me.Label63.TabIndex = 19
        Me.Label63.Text = "Grados"
        Me.Label64.Location = New System.Drawing.Point(8, 64)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(24, 23)
        Me.Label64.TabIndex = 18
        Me.Label64.Text = "Lon"
        Me.Label65.Location = New System.Drawing.Point(8, 24)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(24, 23)
        Me.Label65.TabIndex = 17
        Me.Label65.Text = "Lat"
        Me.TBLonMin6.Location = New System.Drawing.Point(80, 64)
        Me.TBLonMin6.Name = "TBLonMin6"
        Me.TBLonMin6.Size = New System.Drawing.Size(48, 20)
        Me.TBLonMin6.TabIndex = 10
        Me.TBLonMin6.Text = ""
        Me.TBLatMin6.Location = New System.Drawing.Point(80, 24)
        Me.TBLatMin6.Name = "TBLatMin6"
        Me.TBLatMin6.Size = New System.Drawing.Size(48, 20)
        Me.TBLatMin6.TabIndex = 7
        Me.TBLatMin6.Text = ""
        Me.TBLonGr6.Location = New System.Drawing.Point(32, 64)
        Me.TBLonGr6.Name = "TBLonGr6"
        Me.TBLonGr6.Size = New System.Drawing.Size(40, 20)
        Me.TBLonGr6.TabIndex = 9
        Me.TBLonGr6.Text = ""
        Me.CBLon6.ItemHeight = 13
        Me.CBLon6.Items.AddRange(New Object() {"E", "W"})
        Me.CBLon6.Location = New System.Drawing.Point(136, 64)
        Me.CBLon6.Name = "CBLon6"
        Me.CBLon6.Size = New System.Drawing.Size(48, 21)
        Me.CBLon6.TabIndex = 11
        Me.TBLatGr6.Location = New System.Drawing.Point(32, 24)
        Me.TBLatGr6.Name = "TBLatGr6"
        Me.TBLatGr6.Size = New System.Drawing.Size(40, 20)
        Me.TBLatGr6.TabIndex = 6
        Me.TBLatGr6.Text = ""
        Me.CBLat6.ItemHeight = 13
        Me.CBLat6.Items.AddRange(New Object() {"N", "S"})
        Me.CBLat6.Location = New System.Drawing.Point(136, 24)
        Me.CBLat6.Name = "CBLat6"
        Me.CBLat6.Size = New System.Drawing.Size(48, 21)
        Me.CBLat6.TabIndex = 8
        Me.TabPage19.Controls.Add(Me.Label127)
        Me.TabPage19.Controls.Add(Me.TextBox47)
        Me.TabPage19.Controls.Add(Me.TextBox48)
        Me.TabPage19.Controls.Add(Me.TextBox49)
        Me.TabPage19.Controls.Add(Me.ComboBox31)
        Me.TabPage19.Controls.Add(Me.TextBox50)
        Me.TabPage19.Controls.Add(Me.ComboBox32)
        Me.TabPage19.Controls.Add(Me.Label128)
        Me.TabPage19.Controls.Add(Me.Label129)
    End Sub
	
#End Region
	
End Class
