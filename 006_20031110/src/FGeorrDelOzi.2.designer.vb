Partial Public Class FGeorrDelOzi
    Inherits System.Windows.Forms.Form

#Region " Código generado por el Diseñador de Windows Forms "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.BtSalir = New System.Windows.Forms.Button
        Me.BtGuardar = New System.Windows.Forms.Button
        Me.Label45 = New System.Windows.Forms.Label
        Me.textpixelestodos = New System.Windows.Forms.TextBox
        Me.contenedor_lupa = New System.Windows.Forms.GroupBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.RBMeteUTM = New System.Windows.Forms.RadioButton
        Me.RBMeteLatLon = New System.Windows.Forms.RadioButton
        Me.Button7 = New System.Windows.Forms.Button
        Me.LinkLabelayuda_calibrar = New System.Windows.Forms.LinkLabel
        Me.cal_proyeccion = New System.Windows.Forms.GroupBox
        Me.RBUTM = New System.Windows.Forms.RadioButton
        Me.RBLatLon = New System.Windows.Forms.RadioButton
        Me.cal_nombre_mapa = New System.Windows.Forms.GroupBox
        Me.Textnombre_mapa = New System.Windows.Forms.TextBox
        Me.Combo_Datum = New System.Windows.Forms.ComboBox
        Me.TPPto1 = New System.Windows.Forms.TabPage
        Me.GBPto1UTM = New System.Windows.Forms.GroupBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.TBUTMY1 = New System.Windows.Forms.TextBox
        Me.TBUTMX1 = New System.Windows.Forms.TextBox
        Me.CBUtm1 = New System.Windows.Forms.ComboBox
        Me.TBZona1 = New System.Windows.Forms.TextBox
        Me.GBPto1 = New System.Windows.Forms.GroupBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.TBLonMin1 = New System.Windows.Forms.TextBox
        Me.TBLatMin1 = New System.Windows.Forms.TextBox
        Me.TBLonGr1 = New System.Windows.Forms.TextBox
        Me.CBLon1 = New System.Windows.Forms.ComboBox
        Me.TBLatGr1 = New System.Windows.Forms.TextBox
        Me.CBLat1 = New System.Windows.Forms.ComboBox
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.TBX1 = New System.Windows.Forms.TextBox
        Me.TBY1 = New System.Windows.Forms.TextBox
        Me.ComboBox4 = New System.Windows.Forms.ComboBox
        Me.TPPto2 = New System.Windows.Forms.TabPage
        Me.GBPto2UTM = New System.Windows.Forms.GroupBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.TBUTMY2 = New System.Windows.Forms.TextBox
        Me.TBUTMX2 = New System.Windows.Forms.TextBox
        Me.CBUtm2 = New System.Windows.Forms.ComboBox
        Me.TBZona2 = New System.Windows.Forms.TextBox
        Me.GBPto2 = New System.Windows.Forms.GroupBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.TBLonMin2 = New System.Windows.Forms.TextBox
        Me.TBLatMin2 = New System.Windows.Forms.TextBox
        Me.TBLonGr2 = New System.Windows.Forms.TextBox
        Me.CBLon2 = New System.Windows.Forms.ComboBox
        Me.TBLatGr2 = New System.Windows.Forms.TextBox
        Me.CBLat2 = New System.Windows.Forms.ComboBox
        Me.GroupBox11 = New System.Windows.Forms.GroupBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.TBX2 = New System.Windows.Forms.TextBox
        Me.TBY2 = New System.Windows.Forms.TextBox
        Me.ComboBox5 = New System.Windows.Forms.ComboBox
        Me.TPPto3 = New System.Windows.Forms.TabPage
        Me.GBPto3UTM = New System.Windows.Forms.GroupBox
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.TBUTMY3 = New System.Windows.Forms.TextBox
        Me.TBUTMX3 = New System.Windows.Forms.TextBox
        Me.CBUtm3 = New System.Windows.Forms.ComboBox
        Me.TBZona3 = New System.Windows.Forms.TextBox
        Me.GBPto3 = New System.Windows.Forms.GroupBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
        Me.TBLonMin3 = New System.Windows.Forms.TextBox
        Me.TBLatMin3 = New System.Windows.Forms.TextBox
        Me.TBLonGr3 = New System.Windows.Forms.TextBox
        Me.CBLon3 = New System.Windows.Forms.ComboBox
        Me.TBLatGr3 = New System.Windows.Forms.TextBox
        Me.CBLat3 = New System.Windows.Forms.ComboBox
        Me.GroupBox14 = New System.Windows.Forms.GroupBox
        Me.Label43 = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.TBX3 = New System.Windows.Forms.TextBox
        Me.TBY3 = New System.Windows.Forms.TextBox
        Me.ComboBox3 = New System.Windows.Forms.ComboBox
        Me.TPPto4 = New System.Windows.Forms.TabPage
        Me.GBPto4UTM = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.TBUTMY4 = New System.Windows.Forms.TextBox
        Me.TBUTMX4 = New System.Windows.Forms.TextBox
        Me.CBUtm4 = New System.Windows.Forms.ComboBox
        Me.TBZona4 = New System.Windows.Forms.TextBox
        Me.GBPto4 = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.TBLonMin4 = New System.Windows.Forms.TextBox
        Me.TBLatMin4 = New System.Windows.Forms.TextBox
        Me.TBLonGr4 = New System.Windows.Forms.TextBox
        Me.CBLon4 = New System.Windows.Forms.ComboBox
        Me.TBLatGr4 = New System.Windows.Forms.TextBox
        Me.CBLat4 = New System.Windows.Forms.ComboBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.TBX4 = New System.Windows.Forms.TextBox
        Me.TBY4 = New System.Windows.Forms.TextBox
        Me.ComboBox2 = New System.Windows.Forms.ComboBox
        Me.TPPto5 = New System.Windows.Forms.TabPage
        Me.GBPto5UTM = New System.Windows.Forms.GroupBox
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label47 = New System.Windows.Forms.Label
        Me.Label48 = New System.Windows.Forms.Label
        Me.Label49 = New System.Windows.Forms.Label
        Me.TBUTMY5 = New System.Windows.Forms.TextBox
        Me.TBUTMX5 = New System.Windows.Forms.TextBox
        Me.CBUtm5 = New System.Windows.Forms.ComboBox
        Me.TBZona5 = New System.Windows.Forms.TextBox
        Me.GBPto5 = New System.Windows.Forms.GroupBox
        Me.Label50 = New System.Windows.Forms.Label
        Me.Label51 = New System.Windows.Forms.Label
        Me.Label52 = New System.Windows.Forms.Label
        Me.Label53 = New System.Windows.Forms.Label
        Me.Label54 = New System.Windows.Forms.Label
        Me.TBLonMin5 = New System.Windows.Forms.TextBox
        Me.TBLatMin5 = New System.Windows.Forms.TextBox
        Me.TBLonGr5 = New System.Windows.Forms.TextBox
        Me.CBLon5 = New System.Windows.Forms.ComboBox
        Me.TBLatGr5 = New System.Windows.Forms.TextBox
        Me.CBLat5 = New System.Windows.Forms.ComboBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.Label55 = New System.Windows.Forms.Label
        Me.Label56 = New System.Windows.Forms.Label
        Me.TBX5 = New System.Windows.Forms.TextBox
        Me.TBY5 = New System.Windows.Forms.TextBox
        Me.ComboBox6 = New System.Windows.Forms.ComboBox
        Me.TPPto6 = New System.Windows.Forms.TabPage
        Me.GBPto6UTM = New System.Windows.Forms.GroupBox
        Me.Label57 = New System.Windows.Forms.Label
        Me.Label58 = New System.Windows.Forms.Label
        Me.Label59 = New System.Windows.Forms.Label
        Me.Label60 = New System.Windows.Forms.Label
        Me.TBUTMY6 = New System.Windows.Forms.TextBox
        Me.TBUTMX6 = New System.Windows.Forms.TextBox
        Me.CBUtm6 = New System.Windows.Forms.ComboBox
        Me.TBZona6 = New System.Windows.Forms.TextBox
        Me.GBPto6 = New System.Windows.Forms.GroupBox
        Me.Label61 = New System.Windows.Forms.Label
        Me.Label62 = New System.Windows.Forms.Label
        Me.Label63 = New System.Windows.Forms.Label
        Me.Label64 = New System.Windows.Forms.Label
        Me.Label65 = New System.Windows.Forms.Label
        Me.TBLonMin6 = New System.Windows.Forms.TextBox
        Me.TBLatMin6 = New System.Windows.Forms.TextBox
        Me.TBLonGr6 = New System.Windows.Forms.TextBox
        Me.CBLon6 = New System.Windows.Forms.ComboBox
        Me.TBLatGr6 = New System.Windows.Forms.TextBox
        Me.CBLat6 = New System.Windows.Forms.ComboBox
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.Label66 = New System.Windows.Forms.Label
        Me.Label67 = New System.Windows.Forms.Label
        Me.TBX6 = New System.Windows.Forms.TextBox
        Me.TBY6 = New System.Windows.Forms.TextBox
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.PanelScrlls = New System.Windows.Forms.Panel
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.cal_proyeccion.SuspendLayout()
        Me.cal_nombre_mapa.SuspendLayout()
        Me.TPPto1.SuspendLayout()
        Me.GBPto1UTM.SuspendLayout()
        Me.GBPto1.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.TPPto2.SuspendLayout()
        Me.GBPto2UTM.SuspendLayout()
        Me.GBPto2.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.TPPto3.SuspendLayout()
        Me.GBPto3UTM.SuspendLayout()
        Me.GBPto3.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.TPPto4.SuspendLayout()
        Me.GBPto4UTM.SuspendLayout()
        Me.GBPto4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TPPto5.SuspendLayout()
        Me.GBPto5UTM.SuspendLayout()
        Me.GBPto5.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.TPPto6.SuspendLayout()
        Me.GBPto6UTM.SuspendLayout()
        Me.GBPto6.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Location = New System.Drawing.Point(-604, -147)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1500, 96)
        Me.Panel1.TabIndex = 7
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Location = New System.Drawing.Point(320, 56)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(552, 504)
        Me.Panel2.TabIndex = 10
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Panel2)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(552, 56)
        Me.Panel3.TabIndex = 9
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.White
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel4.Controls.Add(Me.BtSalir)
        Me.Panel4.Controls.Add(Me.BtGuardar)
        Me.Panel4.Controls.Add(Me.Label45)
        Me.Panel4.Controls.Add(Me.textpixelestodos)
        Me.Panel4.Controls.Add(Me.contenedor_lupa)
        Me.Panel4.Controls.Add(Me.TabControl1)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel4.Location = New System.Drawing.Point(552, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Panel4.Size = New System.Drawing.Size(240, 566)
        Me.Panel4.TabIndex = 8
        '
        'BtSalir
        '
        Me.BtSalir.Location = New System.Drawing.Point(160, 464)
        Me.BtSalir.Name = "BtSalir"
        Me.BtSalir.TabIndex = 11
        Me.BtSalir.Text = "Cancelar"
        '
        'BtGuardar
        '
        Me.BtGuardar.Location = New System.Drawing.Point(160, 440)
        Me.BtGuardar.Name = "BtGuardar"
        Me.BtGuardar.TabIndex = 10
        Me.BtGuardar.Text = "Guardar"
        '
        'Label45
        '
        Me.Label45.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label45.Location = New System.Drawing.Point(168, 400)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(40, 16)
        Me.Label45.TabIndex = 9
        Me.Label45.Text = "Pixels"
        '
        'textpixelestodos
        '
        Me.textpixelestodos.Location = New System.Drawing.Point(160, 416)
        Me.textpixelestodos.Name = "textpixelestodos"
        Me.textpixelestodos.Size = New System.Drawing.Size(72, 20)
        Me.textpixelestodos.TabIndex = 2
        Me.textpixelestodos.Text = ""
        '
        'contenedor_lupa
        '
        Me.contenedor_lupa.Location = New System.Drawing.Point(8, 384)
        Me.contenedor_lupa.Name = "contenedor_lupa"
        Me.contenedor_lupa.Size = New System.Drawing.Size(128, 136)
        Me.contenedor_lupa.TabIndex = 1
        Me.contenedor_lupa.TabStop = False
        Me.contenedor_lupa.Text = "Vista en miniatura"
        '
        'TabControl1
        '
        Me.TabControl1.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TPPto1)
        Me.TabControl1.Controls.Add(Me.TPPto2)
        Me.TabControl1.Controls.Add(Me.TPPto3)
        Me.TabControl1.Controls.Add(Me.TPPto4)
        Me.TabControl1.Controls.Add(Me.TPPto5)
        Me.TabControl1.Controls.Add(Me.TPPto6)
        Me.TabControl1.ItemSize = New System.Drawing.Size(46, 21)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(224, 368)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabPage1.Controls.Add(Me.GroupBox4)
        Me.TabPage1.Controls.Add(Me.Button7)
        Me.TabPage1.Controls.Add(Me.LinkLabelayuda_calibrar)
        Me.TabPage1.Controls.Add(Me.cal_proyeccion)
        Me.TabPage1.Controls.Add(Me.cal_nombre_mapa)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(216, 339)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Ajustes"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.RBMeteUTM)
        Me.GroupBox4.Controls.Add(Me.RBMeteLatLon)
        Me.GroupBox4.Location = New System.Drawing.Point(11, 175)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(192, 64)
        Me.GroupBox4.TabIndex = 8
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Datos de entrada"
        '
        'RBMeteUTM
        '
        Me.RBMeteUTM.Location = New System.Drawing.Point(100, 29)
        Me.RBMeteUTM.Name = "RBMeteUTM"
        Me.RBMeteUTM.Size = New System.Drawing.Size(80, 16)
        Me.RBMeteUTM.TabIndex = 11
        Me.RBMeteUTM.Text = "UTM"
        '
        'RBMeteLatLon
        '
        Me.RBMeteLatLon.Checked = True
        Me.RBMeteLatLon.Location = New System.Drawing.Point(12, 29)
        Me.RBMeteLatLon.Name = "RBMeteLatLon"
        Me.RBMeteLatLon.Size = New System.Drawing.Size(80, 16)
        Me.RBMeteLatLon.TabIndex = 10
        Me.RBMeteLatLon.TabStop = True
        Me.RBMeteLatLon.Text = "Lat / Lon"
        '
        'Button7
        '
        Me.Button7.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button7.Location = New System.Drawing.Point(24, 294)
        Me.Button7.Name = "Button7"
        Me.Button7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button7.Size = New System.Drawing.Size(168, 23)
        Me.Button7.TabIndex = 7
        Me.Button7.Text = "Conversor coordenadas"
        Me.Button7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LinkLabelayuda_calibrar
        '
        Me.LinkLabelayuda_calibrar.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LinkLabelayuda_calibrar.Location = New System.Drawing.Point(24, 254)
        Me.LinkLabelayuda_calibrar.Name = "LinkLabelayuda_calibrar"
        Me.LinkLabelayuda_calibrar.Size = New System.Drawing.Size(160, 23)
        Me.LinkLabelayuda_calibrar.TabIndex = 6
        Me.LinkLabelayuda_calibrar.TabStop = True
        Me.LinkLabelayuda_calibrar.Text = "Ayuda para calibrar..."
        '
        'cal_proyeccion
        '
        Me.cal_proyeccion.Controls.Add(Me.RBUTM)
        Me.cal_proyeccion.Controls.Add(Me.RBLatLon)
        Me.cal_proyeccion.Location = New System.Drawing.Point(12, 112)
        Me.cal_proyeccion.Name = "cal_proyeccion"
        Me.cal_proyeccion.Size = New System.Drawing.Size(192, 56)
        Me.cal_proyeccion.TabIndex = 5
        Me.cal_proyeccion.TabStop = False
        Me.cal_proyeccion.Text = "Proyección"
        '
        'RBUTM
        '
        Me.RBUTM.Location = New System.Drawing.Point(100, 29)
        Me.RBUTM.Name = "RBUTM"
        Me.RBUTM.Size = New System.Drawing.Size(80, 16)
        Me.RBUTM.TabIndex = 11
        Me.RBUTM.Text = "UTM"
        '
        'RBLatLon
        '
        Me.RBLatLon.Checked = True
        Me.RBLatLon.Location = New System.Drawing.Point(12, 29)
        Me.RBLatLon.Name = "RBLatLon"
        Me.RBLatLon.Size = New System.Drawing.Size(80, 16)
        Me.RBLatLon.TabIndex = 10
        Me.RBLatLon.TabStop = True
        Me.RBLatLon.Text = "Lat / Lon"
        '
        'cal_nombre_mapa
        '
        Me.cal_nombre_mapa.Controls.Add(Me.Textnombre_mapa)
        Me.cal_nombre_mapa.Controls.Add(Me.Combo_Datum)
        Me.cal_nombre_mapa.Location = New System.Drawing.Point(12, 8)
        Me.cal_nombre_mapa.Name = "cal_nombre_mapa"
        Me.cal_nombre_mapa.Size = New System.Drawing.Size(192, 104)
        Me.cal_nombre_mapa.TabIndex = 4
        Me.cal_nombre_mapa.TabStop = False
        Me.cal_nombre_mapa.Text = "Nombre Mapa y Datum"
        '
        'Textnombre_mapa
        '
        Me.Textnombre_mapa.Location = New System.Drawing.Point(16, 24)
        Me.Textnombre_mapa.Name = "Textnombre_mapa"
        Me.Textnombre_mapa.Size = New System.Drawing.Size(160, 20)
        Me.Textnombre_mapa.TabIndex = 0
        Me.Textnombre_mapa.Text = ""
        '
        'Combo_Datum
        '
        Me.Combo_Datum.ItemHeight = 13
        Me.Combo_Datum.Location = New System.Drawing.Point(16, 64)
        Me.Combo_Datum.Name = "Combo_Datum"
        Me.Combo_Datum.Size = New System.Drawing.Size(168, 21)
        Me.Combo_Datum.TabIndex = 1
        '
        'TPPto1
        '
        Me.TPPto1.BackColor = System.Drawing.Color.White
        Me.TPPto1.Controls.Add(Me.GBPto1UTM)
        Me.TPPto1.Controls.Add(Me.GBPto1)
        Me.TPPto1.Controls.Add(Me.GroupBox8)
        Me.TPPto1.Controls.Add(Me.ComboBox4)
        Me.TPPto1.Location = New System.Drawing.Point(4, 25)
        Me.TPPto1.Name = "TPPto1"
        Me.TPPto1.Size = New System.Drawing.Size(216, 339)
        Me.TPPto1.TabIndex = 1
        Me.TPPto1.Text = "Punto 1"
        Me.TPPto1.Visible = False
        '
        'GBPto1UTM
        '
        Me.GBPto1UTM.Controls.Add(Me.Label12)
        Me.GBPto1UTM.Controls.Add(Me.Label13)
        Me.GBPto1UTM.Controls.Add(Me.Label14)
        Me.GBPto1UTM.Controls.Add(Me.Label15)
        Me.GBPto1UTM.Controls.Add(Me.TBUTMY1)
        Me.GBPto1UTM.Controls.Add(Me.TBUTMX1)
        Me.GBPto1UTM.Controls.Add(Me.CBUtm1)
        Me.GBPto1UTM.Controls.Add(Me.TBZona1)
        Me.GBPto1UTM.Location = New System.Drawing.Point(12, 223)
        Me.GBPto1UTM.Name = "GBPto1UTM"
        Me.GBPto1UTM.Size = New System.Drawing.Size(192, 112)
        Me.GBPto1UTM.TabIndex = 13
        Me.GBPto1UTM.TabStop = False
        Me.GBPto1UTM.Text = "Valores de coordenadas (UTM)"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(24, 64)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(40, 16)
        Me.Label12.TabIndex = 11
        Me.Label12.Text = "N/S"
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(80, 64)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(40, 16)
        Me.Label13.TabIndex = 10
        Me.Label13.Text = "Y- UTM"
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(80, 24)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(40, 16)
        Me.Label14.TabIndex = 9
        Me.Label14.Text = "X- UTM"
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(24, 24)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(40, 16)
        Me.Label15.TabIndex = 8
        Me.Label15.Text = "Zona"
        '
        'TBUTMY1
        '
        Me.TBUTMY1.Location = New System.Drawing.Point(80, 80)
        Me.TBUTMY1.Name = "TBUTMY1"
        Me.TBUTMY1.Size = New System.Drawing.Size(104, 20)
        Me.TBUTMY1.TabIndex = 5
        Me.TBUTMY1.Text = ""
        '
        'TBUTMX1
        '
        Me.TBUTMX1.Location = New System.Drawing.Point(80, 40)
        Me.TBUTMX1.Name = "TBUTMX1"
        Me.TBUTMX1.Size = New System.Drawing.Size(104, 20)
        Me.TBUTMX1.TabIndex = 4
        Me.TBUTMX1.Text = ""
        '
        'CBUtm1
        '
        Me.CBUtm1.ItemHeight = 13
        Me.CBUtm1.Items.AddRange(New Object() {"N", "S"})
        Me.CBUtm1.Location = New System.Drawing.Point(24, 80)
        Me.CBUtm1.Name = "CBUtm1"
        Me.CBUtm1.Size = New System.Drawing.Size(48, 21)
        Me.CBUtm1.TabIndex = 2
        '
        'TBZona1
        '
        Me.TBZona1.Location = New System.Drawing.Point(24, 40)
        Me.TBZona1.Name = "TBZona1"
        Me.TBZona1.Size = New System.Drawing.Size(40, 20)
        Me.TBZona1.TabIndex = 0
        Me.TBZona1.Text = ""
        '
        'GBPto1
        '
        Me.GBPto1.Controls.Add(Me.Label16)
        Me.GBPto1.Controls.Add(Me.Label17)
        Me.GBPto1.Controls.Add(Me.Label18)
        Me.GBPto1.Controls.Add(Me.Label19)
        Me.GBPto1.Controls.Add(Me.Label20)
        Me.GBPto1.Controls.Add(Me.TBLonMin1)
        Me.GBPto1.Controls.Add(Me.TBLatMin1)
        Me.GBPto1.Controls.Add(Me.TBLonGr1)
        Me.GBPto1.Controls.Add(Me.CBLon1)
        Me.GBPto1.Controls.Add(Me.TBLatGr1)
        Me.GBPto1.Controls.Add(Me.CBLat1)
        Me.GBPto1.Location = New System.Drawing.Point(12, 71)
        Me.GBPto1.Name = "GBPto1"
        Me.GBPto1.Size = New System.Drawing.Size(192, 105)
        Me.GBPto1.TabIndex = 12
        Me.GBPto1.TabStop = False
        Me.GBPto1.Text = "Valores de coordenadas (Lat/Lon)"
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(136, 16)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(40, 16)
        Me.Label16.TabIndex = 10
        Me.Label16.Text = "N/S-E/W"
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(80, 16)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(40, 16)
        Me.Label17.TabIndex = 9
        Me.Label17.Text = "Minutos"
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(32, 16)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(40, 16)
        Me.Label18.TabIndex = 8
        Me.Label18.Text = "Grados"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(8, 72)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(24, 23)
        Me.Label19.TabIndex = 7
        Me.Label19.Text = "Lon:"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(8, 32)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(24, 23)
        Me.Label20.TabIndex = 6
        Me.Label20.Text = "Lat:"
        '
        'TBLonMin1
        '
        Me.TBLonMin1.Location = New System.Drawing.Point(80, 72)
        Me.TBLonMin1.Name = "TBLonMin1"
        Me.TBLonMin1.Size = New System.Drawing.Size(48, 20)
        Me.TBLonMin1.TabIndex = 5
        Me.TBLonMin1.Text = ""
        '
        'TBLatMin1
        '
        Me.TBLatMin1.Location = New System.Drawing.Point(80, 32)
        Me.TBLatMin1.Name = "TBLatMin1"
        Me.TBLatMin1.Size = New System.Drawing.Size(48, 20)
        Me.TBLatMin1.TabIndex = 4
        Me.TBLatMin1.Text = ""
        '
        'TBLonGr1
        '
        Me.TBLonGr1.Location = New System.Drawing.Point(32, 72)
        Me.TBLonGr1.Name = "TBLonGr1"
        Me.TBLonGr1.Size = New System.Drawing.Size(40, 20)
        Me.TBLonGr1.TabIndex = 3
        Me.TBLonGr1.Text = ""
        '
        'CBLon1
        '
        Me.CBLon1.ItemHeight = 13
        Me.CBLon1.Items.AddRange(New Object() {"E", "W"})
        Me.CBLon1.Location = New System.Drawing.Point(136, 72)
        Me.CBLon1.Name = "CBLon1"
        Me.CBLon1.Size = New System.Drawing.Size(48, 21)
        Me.CBLon1.TabIndex = 2
        '
        'TBLatGr1
        '
        Me.TBLatGr1.Location = New System.Drawing.Point(32, 32)
        Me.TBLatGr1.Name = "TBLatGr1"
        Me.TBLatGr1.Size = New System.Drawing.Size(40, 20)
        Me.TBLatGr1.TabIndex = 0
        Me.TBLatGr1.Text = ""
        '
        'CBLat1
        '
        Me.CBLat1.ItemHeight = 13
        Me.CBLat1.Items.AddRange(New Object() {"N", "S"})
        Me.CBLat1.Location = New System.Drawing.Point(136, 32)
        Me.CBLat1.Name = "CBLat1"
        Me.CBLat1.Size = New System.Drawing.Size(48, 21)
        Me.CBLat1.TabIndex = 1
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.Label21)
        Me.GroupBox8.Controls.Add(Me.Label22)
        Me.GroupBox8.Controls.Add(Me.TBX1)
        Me.GroupBox8.Controls.Add(Me.TBY1)
        Me.GroupBox8.Location = New System.Drawing.Point(12, 7)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(192, 56)
        Me.GroupBox8.TabIndex = 11
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Coordenadas del pixel"
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(96, 24)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(24, 23)
        Me.Label21.TabIndex = 3
        Me.Label21.Text = "Y:"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(8, 24)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(24, 23)
        Me.Label22.TabIndex = 2
        Me.Label22.Text = "X:"
        '
        'TBX1
        '
        Me.TBX1.Location = New System.Drawing.Point(32, 24)
        Me.TBX1.Name = "TBX1"
        Me.TBX1.Size = New System.Drawing.Size(56, 20)
        Me.TBX1.TabIndex = 1
        Me.TBX1.Text = ""
        '
        'TBY1
        '
        Me.TBY1.Location = New System.Drawing.Point(120, 24)
        Me.TBY1.Name = "TBY1"
        Me.TBY1.Size = New System.Drawing.Size(56, 20)
        Me.TBY1.TabIndex = 0
        Me.TBY1.Text = ""
        '
        'ComboBox4
        '
        Me.ComboBox4.Location = New System.Drawing.Point(24, 192)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(176, 21)
        Me.ComboBox4.TabIndex = 12
        Me.ComboBox4.Text = "Valores desde Waypoint"
        '
        'TPPto2
        '
        Me.TPPto2.BackColor = System.Drawing.Color.White
        Me.TPPto2.Controls.Add(Me.GBPto2UTM)
        Me.TPPto2.Controls.Add(Me.GBPto2)
        Me.TPPto2.Controls.Add(Me.GroupBox11)
        Me.TPPto2.Controls.Add(Me.ComboBox5)
        Me.TPPto2.Location = New System.Drawing.Point(4, 25)
        Me.TPPto2.Name = "TPPto2"
        Me.TPPto2.Size = New System.Drawing.Size(216, 339)
        Me.TPPto2.TabIndex = 2
        Me.TPPto2.Text = "Punto 2"
        Me.TPPto2.Visible = False
        '
        'GBPto2UTM
        '
        Me.GBPto2UTM.Controls.Add(Me.Label23)
        Me.GBPto2UTM.Controls.Add(Me.Label24)
        Me.GBPto2UTM.Controls.Add(Me.Label25)
        Me.GBPto2UTM.Controls.Add(Me.Label26)
        Me.GBPto2UTM.Controls.Add(Me.TBUTMY2)
        Me.GBPto2UTM.Controls.Add(Me.TBUTMX2)
        Me.GBPto2UTM.Controls.Add(Me.CBUtm2)
        Me.GBPto2UTM.Controls.Add(Me.TBZona2)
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
        Me.Label24.Size = New System.Drawing.Size(40, 16)
        Me.Label24.TabIndex = 10
        Me.Label24.Text = "Y- UTM"
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(80, 24)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(40, 16)
        Me.Label25.TabIndex = 9
        Me.Label25.Text = "X- UTM"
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
        Me.TBUTMY2.TabIndex = 5
        Me.TBUTMY2.Text = ""
        '
        'TBUTMX2
        '
        Me.TBUTMX2.Location = New System.Drawing.Point(80, 40)
        Me.TBUTMX2.Name = "TBUTMX2"
        Me.TBUTMX2.Size = New System.Drawing.Size(104, 20)
        Me.TBUTMX2.TabIndex = 4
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
        'GBPto2
        '
        Me.GBPto2.Controls.Add(Me.Label27)
        Me.GBPto2.Controls.Add(Me.Label28)
        Me.GBPto2.Controls.Add(Me.Label29)
        Me.GBPto2.Controls.Add(Me.Label30)
        Me.GBPto2.Controls.Add(Me.Label31)
        Me.GBPto2.Controls.Add(Me.TBLonMin2)
        Me.GBPto2.Controls.Add(Me.TBLatMin2)
        Me.GBPto2.Controls.Add(Me.TBLonGr2)
        Me.GBPto2.Controls.Add(Me.CBLon2)
        Me.GBPto2.Controls.Add(Me.TBLatGr2)
        Me.GBPto2.Controls.Add(Me.CBLat2)
        Me.GBPto2.Location = New System.Drawing.Point(12, 71)
        Me.GBPto2.Name = "GBPto2"
        Me.GBPto2.Size = New System.Drawing.Size(192, 105)
        Me.GBPto2.TabIndex = 9
        Me.GBPto2.TabStop = False
        Me.GBPto2.Text = "Valores de coordenadas (Lat/Lon)"
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(136, 16)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(40, 16)
        Me.Label27.TabIndex = 10
        Me.Label27.Text = "N/S-E/W"
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(80, 16)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(40, 16)
        Me.Label28.TabIndex = 9
        Me.Label28.Text = "Minutos"
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(32, 16)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(40, 16)
        Me.Label29.TabIndex = 8
        Me.Label29.Text = "Grados"
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(8, 72)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(24, 23)
        Me.Label30.TabIndex = 7
        Me.Label30.Text = "Lon:"
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(8, 32)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(24, 23)
        Me.Label31.TabIndex = 6
        Me.Label31.Text = "Lat:"
        '
        'TBLonMin2
        '
        Me.TBLonMin2.Location = New System.Drawing.Point(80, 72)
        Me.TBLonMin2.Name = "TBLonMin2"
        Me.TBLonMin2.Size = New System.Drawing.Size(48, 20)
        Me.TBLonMin2.TabIndex = 5
        Me.TBLonMin2.Text = ""
        '
        'TBLatMin2
        '
        Me.TBLatMin2.Location = New System.Drawing.Point(80, 32)
        Me.TBLatMin2.Name = "TBLatMin2"
        Me.TBLatMin2.Size = New System.Drawing.Size(48, 20)
        Me.TBLatMin2.TabIndex = 4
        Me.TBLatMin2.Text = ""
        '
        'TBLonGr2
        '
        Me.TBLonGr2.Location = New System.Drawing.Point(32, 72)
        Me.TBLonGr2.Name = "TBLonGr2"
        Me.TBLonGr2.Size = New System.Drawing.Size(40, 20)
        Me.TBLonGr2.TabIndex = 3
        Me.TBLonGr2.Text = ""
        '
        'CBLon2
        '
        Me.CBLon2.ItemHeight = 13
        Me.CBLon2.Items.AddRange(New Object() {"E", "W"})
        Me.CBLon2.Location = New System.Drawing.Point(136, 72)
        Me.CBLon2.Name = "CBLon2"
        Me.CBLon2.Size = New System.Drawing.Size(48, 21)
        Me.CBLon2.TabIndex = 2
        '
        'TBLatGr2
        '
        Me.TBLatGr2.Location = New System.Drawing.Point(32, 32)
        Me.TBLatGr2.Name = "TBLatGr2"
        Me.TBLatGr2.Size = New System.Drawing.Size(40, 20)
        Me.TBLatGr2.TabIndex = 0
        Me.TBLatGr2.Text = ""
        '
        'CBLat2
        '
        Me.CBLat2.ItemHeight = 13
        Me.CBLat2.Items.AddRange(New Object() {"N", "S"})
        Me.CBLat2.Location = New System.Drawing.Point(136, 32)
        Me.CBLat2.Name = "CBLat2"
        Me.CBLat2.Size = New System.Drawing.Size(48, 21)
        Me.CBLat2.TabIndex = 1
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.Label32)
        Me.GroupBox11.Controls.Add(Me.Label33)
        Me.GroupBox11.Controls.Add(Me.TBX2)
        Me.GroupBox11.Controls.Add(Me.TBY2)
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
        Me.TBX2.TabIndex = 1
        Me.TBX2.Text = ""
        '
        'TBY2
        '
        Me.TBY2.Location = New System.Drawing.Point(120, 24)
        Me.TBY2.Name = "TBY2"
        Me.TBY2.Size = New System.Drawing.Size(56, 20)
        Me.TBY2.TabIndex = 0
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
        'TPPto3
        '
        Me.TPPto3.BackColor = System.Drawing.Color.White
        Me.TPPto3.Controls.Add(Me.GBPto3UTM)
        Me.TPPto3.Controls.Add(Me.GBPto3)
        Me.TPPto3.Controls.Add(Me.GroupBox14)
        Me.TPPto3.Controls.Add(Me.ComboBox3)
        Me.TPPto3.Location = New System.Drawing.Point(4, 25)
        Me.TPPto3.Name = "TPPto3"
        Me.TPPto3.Size = New System.Drawing.Size(216, 339)
        Me.TPPto3.TabIndex = 3
        Me.TPPto3.Text = "Punto 3"
        Me.TPPto3.Visible = False
        '
        'GBPto3UTM
        '
        Me.GBPto3UTM.Controls.Add(Me.Label34)
        Me.GBPto3UTM.Controls.Add(Me.Label35)
        Me.GBPto3UTM.Controls.Add(Me.Label36)
        Me.GBPto3UTM.Controls.Add(Me.Label37)
        Me.GBPto3UTM.Controls.Add(Me.TBUTMY3)
        Me.GBPto3UTM.Controls.Add(Me.TBUTMX3)
        Me.GBPto3UTM.Controls.Add(Me.CBUtm3)
        Me.GBPto3UTM.Controls.Add(Me.TBZona3)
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
        Me.Label35.Size = New System.Drawing.Size(40, 16)
        Me.Label35.TabIndex = 10
        Me.Label35.Text = "Y- UTM"
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(80, 24)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(40, 16)
        Me.Label36.TabIndex = 9
        Me.Label36.Text = "X- UTM"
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
        Me.TBUTMY3.TabIndex = 5
        Me.TBUTMY3.Text = ""
        '
        'TBUTMX3
        '
        Me.TBUTMX3.Location = New System.Drawing.Point(80, 40)
        Me.TBUTMX3.Name = "TBUTMX3"
        Me.TBUTMX3.Size = New System.Drawing.Size(104, 20)
        Me.TBUTMX3.TabIndex = 4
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
        'GBPto3
        '
        Me.GBPto3.Controls.Add(Me.Label38)
        Me.GBPto3.Controls.Add(Me.Label39)
        Me.GBPto3.Controls.Add(Me.Label40)
        Me.GBPto3.Controls.Add(Me.Label41)
        Me.GBPto3.Controls.Add(Me.Label42)
        Me.GBPto3.Controls.Add(Me.TBLonMin3)
        Me.GBPto3.Controls.Add(Me.TBLatMin3)
        Me.GBPto3.Controls.Add(Me.TBLonGr3)
        Me.GBPto3.Controls.Add(Me.CBLon3)
        Me.GBPto3.Controls.Add(Me.TBLatGr3)
        Me.GBPto3.Controls.Add(Me.CBLat3)
        Me.GBPto3.Location = New System.Drawing.Point(12, 71)
        Me.GBPto3.Name = "GBPto3"
        Me.GBPto3.Size = New System.Drawing.Size(192, 105)
        Me.GBPto3.TabIndex = 9
        Me.GBPto3.TabStop = False
        Me.GBPto3.Text = "Valores de coordenadas (Lat/Lon)"
        '
        'Label38
        '
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(136, 16)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(40, 16)
        Me.Label38.TabIndex = 10
        Me.Label38.Text = "N/S-E/W"
        '
        'Label39
        '
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(80, 16)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(40, 16)
        Me.Label39.TabIndex = 9
        Me.Label39.Text = "Minutos"
        '
        'Label40
        '
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.Location = New System.Drawing.Point(32, 16)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(40, 16)
        Me.Label40.TabIndex = 8
        Me.Label40.Text = "Grados"
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(8, 72)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(24, 23)
        Me.Label41.TabIndex = 7
        Me.Label41.Text = "Lon:"
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(8, 32)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(24, 23)
        Me.Label42.TabIndex = 6
        Me.Label42.Text = "Lat:"
        '
        'TBLonMin3
        '
        Me.TBLonMin3.Location = New System.Drawing.Point(80, 72)
        Me.TBLonMin3.Name = "TBLonMin3"
        Me.TBLonMin3.Size = New System.Drawing.Size(48, 20)
        Me.TBLonMin3.TabIndex = 5
        Me.TBLonMin3.Text = ""
        '
        'TBLatMin3
        '
        Me.TBLatMin3.Location = New System.Drawing.Point(80, 32)
        Me.TBLatMin3.Name = "TBLatMin3"
        Me.TBLatMin3.Size = New System.Drawing.Size(48, 20)
        Me.TBLatMin3.TabIndex = 4
        Me.TBLatMin3.Text = ""
        '
        'TBLonGr3
        '
        Me.TBLonGr3.Location = New System.Drawing.Point(32, 72)
        Me.TBLonGr3.Name = "TBLonGr3"
        Me.TBLonGr3.Size = New System.Drawing.Size(40, 20)
        Me.TBLonGr3.TabIndex = 3
        Me.TBLonGr3.Text = ""
        '
        'CBLon3
        '
        Me.CBLon3.ItemHeight = 13
        Me.CBLon3.Items.AddRange(New Object() {"E", "W"})
        Me.CBLon3.Location = New System.Drawing.Point(136, 72)
        Me.CBLon3.Name = "CBLon3"
        Me.CBLon3.Size = New System.Drawing.Size(48, 21)
        Me.CBLon3.TabIndex = 2
        '
        'TBLatGr3
        '
        Me.TBLatGr3.Location = New System.Drawing.Point(32, 32)
        Me.TBLatGr3.Name = "TBLatGr3"
        Me.TBLatGr3.Size = New System.Drawing.Size(40, 20)
        Me.TBLatGr3.TabIndex = 0
        Me.TBLatGr3.Text = ""
        '
        'CBLat3
        '
        Me.CBLat3.ItemHeight = 13
        Me.CBLat3.Items.AddRange(New Object() {"N", "S"})
        Me.CBLat3.Location = New System.Drawing.Point(136, 32)
        Me.CBLat3.Name = "CBLat3"
        Me.CBLat3.Size = New System.Drawing.Size(48, 21)
        Me.CBLat3.TabIndex = 1
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.Label43)
        Me.GroupBox14.Controls.Add(Me.Label44)
        Me.GroupBox14.Controls.Add(Me.TBX3)
        Me.GroupBox14.Controls.Add(Me.TBY3)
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
        Me.TBX3.TabIndex = 1
        Me.TBX3.Text = ""
        '
        'TBY3
        '
        Me.TBY3.Location = New System.Drawing.Point(120, 24)
        Me.TBY3.Name = "TBY3"
        Me.TBY3.Size = New System.Drawing.Size(56, 20)
        Me.TBY3.TabIndex = 0
        Me.TBY3.Text = ""
        '
        'ComboBox3
        '
        Me.ComboBox3.Location = New System.Drawing.Point(24, 192)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(176, 21)
        Me.ComboBox3.TabIndex = 12
        Me.ComboBox3.Text = "Valores desde Waypoint"
        '
        'TPPto4
        '
        Me.TPPto4.BackColor = System.Drawing.Color.White
        Me.TPPto4.Controls.Add(Me.GBPto4UTM)
        Me.TPPto4.Controls.Add(Me.GBPto4)
        Me.TPPto4.Controls.Add(Me.GroupBox3)
        Me.TPPto4.Controls.Add(Me.ComboBox2)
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
        Me.Label2.Size = New System.Drawing.Size(40, 16)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Y- UTM"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(80, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 16)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "X- UTM"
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
        Me.TBUTMY4.TabIndex = 5
        Me.TBUTMY4.Text = ""
        '
        'TBUTMX4
        '
        Me.TBUTMX4.Location = New System.Drawing.Point(80, 40)
        Me.TBUTMX4.Name = "TBUTMX4"
        Me.TBUTMX4.Size = New System.Drawing.Size(104, 20)
        Me.TBUTMX4.TabIndex = 4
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
        'GBPto4
        '
        Me.GBPto4.Controls.Add(Me.Label5)
        Me.GBPto4.Controls.Add(Me.Label6)
        Me.GBPto4.Controls.Add(Me.Label7)
        Me.GBPto4.Controls.Add(Me.Label8)
        Me.GBPto4.Controls.Add(Me.Label9)
        Me.GBPto4.Controls.Add(Me.TBLonMin4)
        Me.GBPto4.Controls.Add(Me.TBLatMin4)
        Me.GBPto4.Controls.Add(Me.TBLonGr4)
        Me.GBPto4.Controls.Add(Me.CBLon4)
        Me.GBPto4.Controls.Add(Me.TBLatGr4)
        Me.GBPto4.Controls.Add(Me.CBLat4)
        Me.GBPto4.Location = New System.Drawing.Point(12, 71)
        Me.GBPto4.Name = "GBPto4"
        Me.GBPto4.Size = New System.Drawing.Size(192, 105)
        Me.GBPto4.TabIndex = 12
        Me.GBPto4.TabStop = False
        Me.GBPto4.Text = "Valores de coordenadas (Lat/Lon)"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(136, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 16)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "N/S-E/W"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(80, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(40, 16)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Minutos"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(32, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(40, 16)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Grados"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 72)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(24, 23)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Lon:"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 32)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(24, 23)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "Lat:"
        '
        'TBLonMin4
        '
        Me.TBLonMin4.Location = New System.Drawing.Point(80, 72)
        Me.TBLonMin4.Name = "TBLonMin4"
        Me.TBLonMin4.Size = New System.Drawing.Size(48, 20)
        Me.TBLonMin4.TabIndex = 5
        Me.TBLonMin4.Text = ""
        '
        'TBLatMin4
        '
        Me.TBLatMin4.Location = New System.Drawing.Point(80, 32)
        Me.TBLatMin4.Name = "TBLatMin4"
        Me.TBLatMin4.Size = New System.Drawing.Size(48, 20)
        Me.TBLatMin4.TabIndex = 4
        Me.TBLatMin4.Text = ""
        '
        'TBLonGr4
        '
        Me.TBLonGr4.Location = New System.Drawing.Point(32, 72)
        Me.TBLonGr4.Name = "TBLonGr4"
        Me.TBLonGr4.Size = New System.Drawing.Size(40, 20)
        Me.TBLonGr4.TabIndex = 3
        Me.TBLonGr4.Text = ""
        '
        'CBLon4
        '
        Me.CBLon4.ItemHeight = 13
        Me.CBLon4.Items.AddRange(New Object() {"E", "W"})
        Me.CBLon4.Location = New System.Drawing.Point(136, 72)
        Me.CBLon4.Name = "CBLon4"
        Me.CBLon4.Size = New System.Drawing.Size(48, 21)
        Me.CBLon4.TabIndex = 2
        '
        'TBLatGr4
        '
        Me.TBLatGr4.Location = New System.Drawing.Point(32, 32)
        Me.TBLatGr4.Name = "TBLatGr4"
        Me.TBLatGr4.Size = New System.Drawing.Size(40, 20)
        Me.TBLatGr4.TabIndex = 0
        Me.TBLatGr4.Text = ""
        '
        'CBLat4
        '
        Me.CBLat4.ItemHeight = 13
        Me.CBLat4.Items.AddRange(New Object() {"N", "S"})
        Me.CBLat4.Location = New System.Drawing.Point(136, 32)
        Me.CBLat4.Name = "CBLat4"
        Me.CBLat4.Size = New System.Drawing.Size(48, 21)
        Me.CBLat4.TabIndex = 1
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
        Me.TBX4.TabIndex = 1
        Me.TBX4.Text = ""
        '
        'TBY4
        '
        Me.TBY4.Location = New System.Drawing.Point(120, 24)
        Me.TBY4.Name = "TBY4"
        Me.TBY4.Size = New System.Drawing.Size(56, 20)
        Me.TBY4.TabIndex = 0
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
        'TPPto5
        '
        Me.TPPto5.BackColor = System.Drawing.Color.White
        Me.TPPto5.Controls.Add(Me.GBPto5UTM)
        Me.TPPto5.Controls.Add(Me.GBPto5)
        Me.TPPto5.Controls.Add(Me.GroupBox5)
        Me.TPPto5.Controls.Add(Me.ComboBox6)
        Me.TPPto5.Location = New System.Drawing.Point(4, 25)
        Me.TPPto5.Name = "TPPto5"
        Me.TPPto5.Size = New System.Drawing.Size(216, 339)
        Me.TPPto5.TabIndex = 5
        Me.TPPto5.Text = "Punto 5"
        Me.TPPto5.Visible = False
        '
        'GBPto5UTM
        '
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
        '
        'Label46
        '
        Me.Label46.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.Location = New System.Drawing.Point(24, 64)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(40, 16)
        Me.Label46.TabIndex = 11
        Me.Label46.Text = "N/S"
        '
        'Label47
        '
        Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.Location = New System.Drawing.Point(80, 64)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(40, 16)
        Me.Label47.TabIndex = 10
        Me.Label47.Text = "Y- UTM"
        '
        'Label48
        '
        Me.Label48.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label48.Location = New System.Drawing.Point(80, 24)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(40, 16)
        Me.Label48.TabIndex = 9
        Me.Label48.Text = "X- UTM"
        '
        'Label49
        '
        Me.Label49.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label49.Location = New System.Drawing.Point(24, 24)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(40, 16)
        Me.Label49.TabIndex = 8
        Me.Label49.Text = "Zona"
        '
        'TBUTMY5
        '
        Me.TBUTMY5.Location = New System.Drawing.Point(80, 80)
        Me.TBUTMY5.Name = "TBUTMY5"
        Me.TBUTMY5.Size = New System.Drawing.Size(104, 20)
        Me.TBUTMY5.TabIndex = 5
        Me.TBUTMY5.Text = ""
        '
        'TBUTMX5
        '
        Me.TBUTMX5.Location = New System.Drawing.Point(80, 40)
        Me.TBUTMX5.Name = "TBUTMX5"
        Me.TBUTMX5.Size = New System.Drawing.Size(104, 20)
        Me.TBUTMX5.TabIndex = 4
        Me.TBUTMX5.Text = ""
        '
        'CBUtm5
        '
        Me.CBUtm5.ItemHeight = 13
        Me.CBUtm5.Items.AddRange(New Object() {"N", "S"})
        Me.CBUtm5.Location = New System.Drawing.Point(24, 80)
        Me.CBUtm5.Name = "CBUtm5"
        Me.CBUtm5.Size = New System.Drawing.Size(48, 21)
        Me.CBUtm5.TabIndex = 2
        '
        'TBZona5
        '
        Me.TBZona5.Location = New System.Drawing.Point(24, 40)
        Me.TBZona5.Name = "TBZona5"
        Me.TBZona5.Size = New System.Drawing.Size(40, 20)
        Me.TBZona5.TabIndex = 0
        Me.TBZona5.Text = ""
        '
        'GBPto5
        '
        Me.GBPto5.Controls.Add(Me.Label50)
        Me.GBPto5.Controls.Add(Me.Label51)
        Me.GBPto5.Controls.Add(Me.Label52)
        Me.GBPto5.Controls.Add(Me.Label53)
        Me.GBPto5.Controls.Add(Me.Label54)
        Me.GBPto5.Controls.Add(Me.TBLonMin5)
        Me.GBPto5.Controls.Add(Me.TBLatMin5)
        Me.GBPto5.Controls.Add(Me.TBLonGr5)
        Me.GBPto5.Controls.Add(Me.CBLon5)
        Me.GBPto5.Controls.Add(Me.TBLatGr5)
        Me.GBPto5.Controls.Add(Me.CBLat5)
        Me.GBPto5.Location = New System.Drawing.Point(12, 71)
        Me.GBPto5.Name = "GBPto5"
        Me.GBPto5.Size = New System.Drawing.Size(192, 105)
        Me.GBPto5.TabIndex = 12
        Me.GBPto5.TabStop = False
        Me.GBPto5.Text = "Valores de coordenadas (Lat/Lon)"
        '
        'Label50
        '
        Me.Label50.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label50.Location = New System.Drawing.Point(136, 16)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(40, 16)
        Me.Label50.TabIndex = 10
        Me.Label50.Text = "N/S-E/W"
        '
        'Label51
        '
        Me.Label51.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label51.Location = New System.Drawing.Point(80, 16)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(40, 16)
        Me.Label51.TabIndex = 9
        Me.Label51.Text = "Minutos"
        '
        'Label52
        '
        Me.Label52.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label52.Location = New System.Drawing.Point(32, 16)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(40, 16)
        Me.Label52.TabIndex = 8
        Me.Label52.Text = "Grados"
        '
        'Label53
        '
        Me.Label53.Location = New System.Drawing.Point(8, 72)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(24, 23)
        Me.Label53.TabIndex = 7
        Me.Label53.Text = "Lon:"
        '
        'Label54
        '
        Me.Label54.Location = New System.Drawing.Point(8, 32)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(24, 23)
        Me.Label54.TabIndex = 6
        Me.Label54.Text = "Lat:"
        '
        'TBLonMin5
        '
        Me.TBLonMin5.Location = New System.Drawing.Point(80, 72)
        Me.TBLonMin5.Name = "TBLonMin5"
        Me.TBLonMin5.Size = New System.Drawing.Size(48, 20)
        Me.TBLonMin5.TabIndex = 5
        Me.TBLonMin5.Text = ""
        '
        'TBLatMin5
        '
        Me.TBLatMin5.Location = New System.Drawing.Point(80, 32)
        Me.TBLatMin5.Name = "TBLatMin5"
        Me.TBLatMin5.Size = New System.Drawing.Size(48, 20)
        Me.TBLatMin5.TabIndex = 4
        Me.TBLatMin5.Text = ""
        '
        'TBLonGr5
        '
        Me.TBLonGr5.Location = New System.Drawing.Point(32, 72)
        Me.TBLonGr5.Name = "TBLonGr5"
        Me.TBLonGr5.Size = New System.Drawing.Size(40, 20)
        Me.TBLonGr5.TabIndex = 3
        Me.TBLonGr5.Text = ""
        '
        'CBLon5
        '
        Me.CBLon5.ItemHeight = 13
        Me.CBLon5.Items.AddRange(New Object() {"E", "W"})
        Me.CBLon5.Location = New System.Drawing.Point(136, 72)
        Me.CBLon5.Name = "CBLon5"
        Me.CBLon5.Size = New System.Drawing.Size(48, 21)
        Me.CBLon5.TabIndex = 2
        '
        'TBLatGr5
        '
        Me.TBLatGr5.Location = New System.Drawing.Point(32, 32)
        Me.TBLatGr5.Name = "TBLatGr5"
        Me.TBLatGr5.Size = New System.Drawing.Size(40, 20)
        Me.TBLatGr5.TabIndex = 0
        Me.TBLatGr5.Text = ""
        '
        'CBLat5
        '
        Me.CBLat5.ItemHeight = 13
        Me.CBLat5.Items.AddRange(New Object() {"N", "S"})
        Me.CBLat5.Location = New System.Drawing.Point(136, 32)
        Me.CBLat5.Name = "CBLat5"
        Me.CBLat5.Size = New System.Drawing.Size(48, 21)
        Me.CBLat5.TabIndex = 1
        '
        'GroupBox5
        '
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
        '
        'Label55
        '
        Me.Label55.Location = New System.Drawing.Point(96, 24)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(24, 23)
        Me.Label55.TabIndex = 3
        Me.Label55.Text = "Y:"
        '
        'Label56
        '
        Me.Label56.Location = New System.Drawing.Point(8, 24)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(24, 23)
        Me.Label56.TabIndex = 2
        Me.Label56.Text = "X:"
        '
        'TBX5
        '
        Me.TBX5.Location = New System.Drawing.Point(32, 24)
        Me.TBX5.Name = "TBX5"
        Me.TBX5.Size = New System.Drawing.Size(56, 20)
        Me.TBX5.TabIndex = 1
        Me.TBX5.Text = ""
        '
        'TBY5
        '
        Me.TBY5.Location = New System.Drawing.Point(120, 24)
        Me.TBY5.Name = "TBY5"
        Me.TBY5.Size = New System.Drawing.Size(56, 20)
        Me.TBY5.TabIndex = 0
        Me.TBY5.Text = ""
        '
        'ComboBox6
        '
        Me.ComboBox6.Location = New System.Drawing.Point(24, 192)
        Me.ComboBox6.Name = "ComboBox6"
        Me.ComboBox6.Size = New System.Drawing.Size(176, 21)
        Me.ComboBox6.TabIndex = 12
        Me.ComboBox6.Text = "Valores desde Waypoint"
        '
        'TPPto6
        '
        Me.TPPto6.BackColor = System.Drawing.Color.White
        Me.TPPto6.Controls.Add(Me.GBPto6UTM)
        Me.TPPto6.Controls.Add(Me.GBPto6)
        Me.TPPto6.Controls.Add(Me.GroupBox9)
        Me.TPPto6.Controls.Add(Me.ComboBox1)
        Me.TPPto6.Location = New System.Drawing.Point(4, 25)
        Me.TPPto6.Name = "TPPto6"
        Me.TPPto6.Size = New System.Drawing.Size(216, 339)
        Me.TPPto6.TabIndex = 6
        Me.TPPto6.Text = "Punto 6"
        Me.TPPto6.Visible = False
        '
        'GBPto6UTM
        '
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
        '
        'Label57
        '
        Me.Label57.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label57.Location = New System.Drawing.Point(24, 64)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(40, 16)
        Me.Label57.TabIndex = 11
        Me.Label57.Text = "N/S"
        '
        'Label58
        '
        Me.Label58.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label58.Location = New System.Drawing.Point(80, 64)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(40, 16)
        Me.Label58.TabIndex = 10
        Me.Label58.Text = "Y- UTM"
        '
        'Label59
        '
        Me.Label59.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label59.Location = New System.Drawing.Point(80, 24)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(40, 16)
        Me.Label59.TabIndex = 9
        Me.Label59.Text = "X- UTM"
        '
        'Label60
        '
        Me.Label60.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label60.Location = New System.Drawing.Point(24, 24)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(40, 16)
        Me.Label60.TabIndex = 8
        Me.Label60.Text = "Zona"
        '
        'TBUTMY6
        '
        Me.TBUTMY6.Location = New System.Drawing.Point(80, 80)
        Me.TBUTMY6.Name = "TBUTMY6"
        Me.TBUTMY6.Size = New System.Drawing.Size(104, 20)
        Me.TBUTMY6.TabIndex = 5
        Me.TBUTMY6.Text = ""
        '
        'TBUTMX6
        '
        Me.TBUTMX6.Location = New System.Drawing.Point(80, 40)
        Me.TBUTMX6.Name = "TBUTMX6"
        Me.TBUTMX6.Size = New System.Drawing.Size(104, 20)
        Me.TBUTMX6.TabIndex = 4
        Me.TBUTMX6.Text = ""
        '
        'CBUtm6
        '
        Me.CBUtm6.Items.AddRange(New Object() {"N", "S"})
        Me.CBUtm6.Location = New System.Drawing.Point(24, 80)
        Me.CBUtm6.Name = "CBUtm6"
        Me.CBUtm6.Size = New System.Drawing.Size(48, 21)
        Me.CBUtm6.TabIndex = 2
        '
        'TBZona6
        '
        Me.TBZona6.Location = New System.Drawing.Point(24, 40)
        Me.TBZona6.Name = "TBZona6"
        Me.TBZona6.Size = New System.Drawing.Size(40, 20)
        Me.TBZona6.TabIndex = 0
        Me.TBZona6.Text = ""
        '
        'GBPto6
        '
        Me.GBPto6.Controls.Add(Me.Label61)
        Me.GBPto6.Controls.Add(Me.Label62)
        Me.GBPto6.Controls.Add(Me.Label63)
        Me.GBPto6.Controls.Add(Me.Label64)
        Me.GBPto6.Controls.Add(Me.Label65)
        Me.GBPto6.Controls.Add(Me.TBLonMin6)
        Me.GBPto6.Controls.Add(Me.TBLatMin6)
        Me.GBPto6.Controls.Add(Me.TBLonGr6)
        Me.GBPto6.Controls.Add(Me.CBLon6)
        Me.GBPto6.Controls.Add(Me.TBLatGr6)
        Me.GBPto6.Controls.Add(Me.CBLat6)
        Me.GBPto6.Location = New System.Drawing.Point(12, 71)
        Me.GBPto6.Name = "GBPto6"
        Me.GBPto6.Size = New System.Drawing.Size(192, 105)
        Me.GBPto6.TabIndex = 12
        Me.GBPto6.TabStop = False
        Me.GBPto6.Text = "Valores de coordenadas (Lat/Lon)"
        '
        'Label61
        '
        Me.Label61.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label61.Location = New System.Drawing.Point(136, 16)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(40, 16)
        Me.Label61.TabIndex = 10
        Me.Label61.Text = "N/S-E/W"
        '
        'Label62
        '
        Me.Label62.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label62.Location = New System.Drawing.Point(80, 16)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(40, 16)
        Me.Label62.TabIndex = 9
        Me.Label62.Text = "Minutos"
        '
        'Label63
        '
        Me.Label63.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label63.Location = New System.Drawing.Point(32, 16)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(40, 16)
        Me.Label63.TabIndex = 8
        Me.Label63.Text = "Grados"
        '
        'Label64
        '
        Me.Label64.Location = New System.Drawing.Point(8, 72)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(24, 23)
        Me.Label64.TabIndex = 7
        Me.Label64.Text = "Lon:"
        '
        'Label65
        '
        Me.Label65.Location = New System.Drawing.Point(8, 32)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(24, 23)
        Me.Label65.TabIndex = 6
        Me.Label65.Text = "Lat:"
        '
        'TBLonMin6
        '
        Me.TBLonMin6.Location = New System.Drawing.Point(80, 72)
        Me.TBLonMin6.Name = "TBLonMin6"
        Me.TBLonMin6.Size = New System.Drawing.Size(48, 20)
        Me.TBLonMin6.TabIndex = 5
        Me.TBLonMin6.Text = ""
        '
        'TBLatMin6
        '
        Me.TBLatMin6.Location = New System.Drawing.Point(80, 32)
        Me.TBLatMin6.Name = "TBLatMin6"
        Me.TBLatMin6.Size = New System.Drawing.Size(48, 20)
        Me.TBLatMin6.TabIndex = 4
        Me.TBLatMin6.Text = ""
        '
        'TBLonGr6
        '
        Me.TBLonGr6.Location = New System.Drawing.Point(32, 72)
        Me.TBLonGr6.Name = "TBLonGr6"
        Me.TBLonGr6.Size = New System.Drawing.Size(40, 20)
        Me.TBLonGr6.TabIndex = 3
        Me.TBLonGr6.Text = ""
        '
        'CBLon6
        '
        Me.CBLon6.ItemHeight = 13
        Me.CBLon6.Items.AddRange(New Object() {"E", "W"})
        Me.CBLon6.Location = New System.Drawing.Point(136, 72)
        Me.CBLon6.Name = "CBLon6"
        Me.CBLon6.Size = New System.Drawing.Size(48, 21)
        Me.CBLon6.TabIndex = 2
        '
        'TBLatGr6
        '
        Me.TBLatGr6.Location = New System.Drawing.Point(32, 32)
        Me.TBLatGr6.Name = "TBLatGr6"
        Me.TBLatGr6.Size = New System.Drawing.Size(40, 20)
        Me.TBLatGr6.TabIndex = 0
        Me.TBLatGr6.Text = ""
        '
        'CBLat6
        '
        Me.CBLat6.ItemHeight = 13
        Me.CBLat6.Items.AddRange(New Object() {"N", "S"})
        Me.CBLat6.Location = New System.Drawing.Point(136, 32)
        Me.CBLat6.Name = "CBLat6"
        Me.CBLat6.Size = New System.Drawing.Size(48, 21)
        Me.CBLat6.TabIndex = 1
        '
        'GroupBox9
        '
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
        '
        'Label66
        '
        Me.Label66.Location = New System.Drawing.Point(96, 24)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(24, 23)
        Me.Label66.TabIndex = 3
        Me.Label66.Text = "Y:"
        '
        'Label67
        '
        Me.Label67.Location = New System.Drawing.Point(8, 24)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(24, 23)
        Me.Label67.TabIndex = 2
        Me.Label67.Text = "X:"
        '
        'TBX6
        '
        Me.TBX6.Location = New System.Drawing.Point(32, 24)
        Me.TBX6.Name = "TBX6"
        Me.TBX6.Size = New System.Drawing.Size(56, 20)
        Me.TBX6.TabIndex = 1
        Me.TBX6.Text = ""
        '
        'TBY6
        '
        Me.TBY6.Location = New System.Drawing.Point(120, 24)
        Me.TBY6.Name = "TBY6"
        Me.TBY6.Size = New System.Drawing.Size(56, 20)
        Me.TBY6.TabIndex = 0
        Me.TBY6.Text = ""
        '
        'ComboBox1
        '
        Me.ComboBox1.Location = New System.Drawing.Point(24, 192)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(176, 21)
        Me.ComboBox1.TabIndex = 11
        Me.ComboBox1.Text = "Valores desde Waypoint"
        '
        'PanelScrlls
        '
        Me.PanelScrlls.AutoScroll = True
        Me.PanelScrlls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelScrlls.Location = New System.Drawing.Point(0, 56)
        Me.PanelScrlls.Name = "PanelScrlls"
        Me.PanelScrlls.Size = New System.Drawing.Size(552, 510)
        Me.PanelScrlls.TabIndex = 10
        '
        'FGeorrDelOzi
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Controls.Add(Me.PanelScrlls)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "FGeorrDelOzi"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FrameGeorr"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.cal_proyeccion.ResumeLayout(False)
        Me.cal_nombre_mapa.ResumeLayout(False)
        Me.TPPto1.ResumeLayout(False)
        Me.GBPto1UTM.ResumeLayout(False)
        Me.GBPto1.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.TPPto2.ResumeLayout(False)
        Me.GBPto2UTM.ResumeLayout(False)
        Me.GBPto2.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.TPPto3.ResumeLayout(False)
        Me.GBPto3UTM.ResumeLayout(False)
        Me.GBPto3.ResumeLayout(False)
        Me.GroupBox14.ResumeLayout(False)
        Me.TPPto4.ResumeLayout(False)
        Me.GBPto4UTM.ResumeLayout(False)
        Me.GBPto4.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.TPPto5.ResumeLayout(False)
        Me.GBPto5UTM.ResumeLayout(False)
        Me.GBPto5.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.TPPto6.ResumeLayout(False)
        Me.GBPto6UTM.ResumeLayout(False)
        Me.GBPto6.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
