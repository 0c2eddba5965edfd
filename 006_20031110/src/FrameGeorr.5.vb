Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Math
Imports vb = Microsoft.VisualBasic

Partial Public Class FrameGeorr
    Inherits System.Windows.Forms.Form


#Region " Código generado por el Diseñador de Windows Forms "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrameGeorr))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.BtSalir = New System.Windows.Forms.Button
        Me.BtGuardar = New System.Windows.Forms.Button
        Me.Label45 = New System.Windows.Forms.Label
        Me.textpixelestodos = New System.Windows.Forms.TextBox
        Me.contenedor_lupa = New System.Windows.Forms.GroupBox
        Me.Cruceta1 = New Cruceta
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.RadioButton3 = New System.Windows.Forms.RadioButton
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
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
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.TBX1 = New System.Windows.Forms.TextBox
        Me.TBY1 = New System.Windows.Forms.TextBox
        Me.ComboBox4 = New System.Windows.Forms.ComboBox
        Me.TabControl2 = New System.Windows.Forms.TabControl
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.ComboBox9 = New System.Windows.Forms.ComboBox
        Me.TextBox8 = New System.Windows.Forms.TextBox
        Me.ComboBox10 = New System.Windows.Forms.ComboBox
        Me.Label74 = New System.Windows.Forms.Label
        Me.Label75 = New System.Windows.Forms.Label
        Me.Label76 = New System.Windows.Forms.Label
        Me.Label77 = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.TBLonGr1 = New System.Windows.Forms.TextBox
        Me.CBLon1 = New System.Windows.Forms.ComboBox
        Me.TBLatGr1 = New System.Windows.Forms.TextBox
        Me.CBLat1 = New System.Windows.Forms.ComboBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.TBLonMin1 = New System.Windows.Forms.TextBox
        Me.TBLatMin1 = New System.Windows.Forms.TextBox
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.Label73 = New System.Windows.Forms.Label
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.ComboBox7 = New System.Windows.Forms.ComboBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.ComboBox8 = New System.Windows.Forms.ComboBox
        Me.Label68 = New System.Windows.Forms.Label
        Me.Label69 = New System.Windows.Forms.Label
        Me.Label70 = New System.Windows.Forms.Label
        Me.Label71 = New System.Windows.Forms.Label
        Me.Label72 = New System.Windows.Forms.Label
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.TextBox4 = New System.Windows.Forms.TextBox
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
        Me.GroupBox11 = New System.Windows.Forms.GroupBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.TBX2 = New System.Windows.Forms.TextBox
        Me.TBY2 = New System.Windows.Forms.TextBox
        Me.ComboBox5 = New System.Windows.Forms.ComboBox
        Me.TabControl3 = New System.Windows.Forms.TabControl
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.TextBox9 = New System.Windows.Forms.TextBox
        Me.ComboBox11 = New System.Windows.Forms.ComboBox
        Me.TextBox10 = New System.Windows.Forms.TextBox
        Me.ComboBox12 = New System.Windows.Forms.ComboBox
        Me.Label78 = New System.Windows.Forms.Label
        Me.Label79 = New System.Windows.Forms.Label
        Me.Label80 = New System.Windows.Forms.Label
        Me.Label81 = New System.Windows.Forms.Label
        Me.TabPage6 = New System.Windows.Forms.TabPage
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
        Me.TabPage7 = New System.Windows.Forms.TabPage
        Me.Label87 = New System.Windows.Forms.Label
        Me.TextBox15 = New System.Windows.Forms.TextBox
        Me.TextBox16 = New System.Windows.Forms.TextBox
        Me.TextBox17 = New System.Windows.Forms.TextBox
        Me.ComboBox15 = New System.Windows.Forms.ComboBox
        Me.TextBox18 = New System.Windows.Forms.TextBox
        Me.ComboBox16 = New System.Windows.Forms.ComboBox
        Me.Label88 = New System.Windows.Forms.Label
        Me.Label89 = New System.Windows.Forms.Label
        Me.Label90 = New System.Windows.Forms.Label
        Me.Label91 = New System.Windows.Forms.Label
        Me.Label92 = New System.Windows.Forms.Label
        Me.TextBox19 = New System.Windows.Forms.TextBox
        Me.TextBox20 = New System.Windows.Forms.TextBox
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
        Me.GroupBox14 = New System.Windows.Forms.GroupBox
        Me.Label43 = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.TBX3 = New System.Windows.Forms.TextBox
        Me.TBY3 = New System.Windows.Forms.TextBox
        Me.ComboBox3 = New System.Windows.Forms.ComboBox
        Me.TabControl4 = New System.Windows.Forms.TabControl
        Me.TabPage8 = New System.Windows.Forms.TabPage
        Me.TextBox11 = New System.Windows.Forms.TextBox
        Me.ComboBox13 = New System.Windows.Forms.ComboBox
        Me.TextBox12 = New System.Windows.Forms.TextBox
        Me.ComboBox14 = New System.Windows.Forms.ComboBox
        Me.Label82 = New System.Windows.Forms.Label
        Me.Label83 = New System.Windows.Forms.Label
        Me.Label84 = New System.Windows.Forms.Label
        Me.Label85 = New System.Windows.Forms.Label
        Me.TabPage9 = New System.Windows.Forms.TabPage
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
        Me.TabPage10 = New System.Windows.Forms.TabPage
        Me.Label97 = New System.Windows.Forms.Label
        Me.TextBox23 = New System.Windows.Forms.TextBox
        Me.TextBox24 = New System.Windows.Forms.TextBox
        Me.TextBox25 = New System.Windows.Forms.TextBox
        Me.ComboBox19 = New System.Windows.Forms.ComboBox
        Me.TextBox26 = New System.Windows.Forms.TextBox
        Me.ComboBox20 = New System.Windows.Forms.ComboBox
        Me.Label98 = New System.Windows.Forms.Label
        Me.Label99 = New System.Windows.Forms.Label
        Me.Label100 = New System.Windows.Forms.Label
        Me.Label101 = New System.Windows.Forms.Label
        Me.Label102 = New System.Windows.Forms.Label
        Me.TextBox27 = New System.Windows.Forms.TextBox
        Me.TextBox28 = New System.Windows.Forms.TextBox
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
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.TBX4 = New System.Windows.Forms.TextBox
        Me.TBY4 = New System.Windows.Forms.TextBox
        Me.ComboBox2 = New System.Windows.Forms.ComboBox
        Me.TabControl5 = New System.Windows.Forms.TabControl
        Me.TabPage11 = New System.Windows.Forms.TabPage
        Me.TextBox13 = New System.Windows.Forms.TextBox
        Me.ComboBox17 = New System.Windows.Forms.ComboBox
        Me.TextBox14 = New System.Windows.Forms.TextBox
        Me.ComboBox18 = New System.Windows.Forms.ComboBox
        Me.Label86 = New System.Windows.Forms.Label
        Me.Label93 = New System.Windows.Forms.Label
        Me.Label94 = New System.Windows.Forms.Label
        Me.Label95 = New System.Windows.Forms.Label
        Me.TabPage12 = New System.Windows.Forms.TabPage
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
        Me.TabPage13 = New System.Windows.Forms.TabPage
        Me.Label107 = New System.Windows.Forms.Label
        Me.TextBox31 = New System.Windows.Forms.TextBox
        Me.TextBox32 = New System.Windows.Forms.TextBox
        Me.TextBox33 = New System.Windows.Forms.TextBox
        Me.ComboBox23 = New System.Windows.Forms.ComboBox
        Me.TextBox34 = New System.Windows.Forms.TextBox
        Me.ComboBox24 = New System.Windows.Forms.ComboBox
        Me.Label108 = New System.Windows.Forms.Label
        Me.Label109 = New System.Windows.Forms.Label
        Me.Label110 = New System.Windows.Forms.Label
        Me.Label111 = New System.Windows.Forms.Label
        Me.Label112 = New System.Windows.Forms.Label
        Me.TextBox35 = New System.Windows.Forms.TextBox
        Me.TextBox36 = New System.Windows.Forms.TextBox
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
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.Label55 = New System.Windows.Forms.Label
        Me.Label56 = New System.Windows.Forms.Label
        Me.TBX5 = New System.Windows.Forms.TextBox
        Me.TBY5 = New System.Windows.Forms.TextBox
        Me.ComboBox6 = New System.Windows.Forms.ComboBox
        Me.TabControl6 = New System.Windows.Forms.TabControl
        Me.TabPage14 = New System.Windows.Forms.TabPage
        Me.TextBox21 = New System.Windows.Forms.TextBox
        Me.ComboBox21 = New System.Windows.Forms.ComboBox
        Me.TextBox22 = New System.Windows.Forms.TextBox
        Me.ComboBox22 = New System.Windows.Forms.ComboBox
        Me.Label96 = New System.Windows.Forms.Label
        Me.Label103 = New System.Windows.Forms.Label
        Me.Label104 = New System.Windows.Forms.Label
        Me.Label105 = New System.Windows.Forms.Label
        Me.TabPage15 = New System.Windows.Forms.TabPage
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
        Me.TabPage16 = New System.Windows.Forms.TabPage
        Me.Label117 = New System.Windows.Forms.Label
        Me.TextBox39 = New System.Windows.Forms.TextBox
        Me.TextBox40 = New System.Windows.Forms.TextBox
        Me.TextBox41 = New System.Windows.Forms.TextBox
        Me.ComboBox27 = New System.Windows.Forms.ComboBox
        Me.TextBox42 = New System.Windows.Forms.TextBox
        Me.ComboBox28 = New System.Windows.Forms.ComboBox
        Me.Label118 = New System.Windows.Forms.Label
        Me.Label119 = New System.Windows.Forms.Label
        Me.Label120 = New System.Windows.Forms.Label
        Me.Label121 = New System.Windows.Forms.Label
        Me.Label122 = New System.Windows.Forms.Label
        Me.TextBox43 = New System.Windows.Forms.TextBox
        Me.TextBox44 = New System.Windows.Forms.TextBox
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
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.Label66 = New System.Windows.Forms.Label
        Me.Label67 = New System.Windows.Forms.Label
        Me.TBX6 = New System.Windows.Forms.TextBox
        Me.TBY6 = New System.Windows.Forms.TextBox
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.TabControl7 = New System.Windows.Forms.TabControl
        Me.TabPage17 = New System.Windows.Forms.TabPage
        Me.TextBox29 = New System.Windows.Forms.TextBox
        Me.ComboBox25 = New System.Windows.Forms.ComboBox
        Me.TextBox30 = New System.Windows.Forms.TextBox
        Me.ComboBox26 = New System.Windows.Forms.ComboBox
        Me.Label106 = New System.Windows.Forms.Label
        Me.Label113 = New System.Windows.Forms.Label
        Me.Label114 = New System.Windows.Forms.Label
        Me.Label115 = New System.Windows.Forms.Label
        Me.TabPage18 = New System.Windows.Forms.TabPage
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
        Me.TabPage19 = New System.Windows.Forms.TabPage
        Me.Label127 = New System.Windows.Forms.Label
        Me.TextBox47 = New System.Windows.Forms.TextBox
        Me.TextBox48 = New System.Windows.Forms.TextBox
        Me.TextBox49 = New System.Windows.Forms.TextBox
        Me.ComboBox31 = New System.Windows.Forms.ComboBox
        Me.TextBox50 = New System.Windows.Forms.TextBox
        Me.ComboBox32 = New System.Windows.Forms.ComboBox
        Me.Label128 = New System.Windows.Forms.Label
        Me.Label129 = New System.Windows.Forms.Label
        Me.Label130 = New System.Windows.Forms.Label
        Me.Label131 = New System.Windows.Forms.Label
        Me.Label132 = New System.Windows.Forms.Label
        Me.TextBox51 = New System.Windows.Forms.TextBox
        Me.TextBox52 = New System.Windows.Forms.TextBox
        Me.PanelScrlls = New System.Windows.Forms.Panel
        Me.PBMapa = New PictureGeorrefer
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.contenedor_lupa.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.cal_proyeccion.SuspendLayout()
        Me.cal_nombre_mapa.SuspendLayout()
        Me.TPPto1.SuspendLayout()
        Me.GBPto1UTM.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TPPto2.SuspendLayout()
        Me.GBPto2UTM.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.TabControl3.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.TPPto3.SuspendLayout()
        Me.GBPto3UTM.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.TabControl4.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.TabPage9.SuspendLayout()
        Me.TabPage10.SuspendLayout()
        Me.TPPto4.SuspendLayout()
        Me.GBPto4UTM.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabControl5.SuspendLayout()
        Me.TabPage11.SuspendLayout()
        Me.TabPage12.SuspendLayout()
        Me.TabPage13.SuspendLayout()
        Me.TPPto5.SuspendLayout()
        Me.GBPto5UTM.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.TabControl6.SuspendLayout()
        Me.TabPage14.SuspendLayout()
        Me.TabPage15.SuspendLayout()
        Me.TabPage16.SuspendLayout()
        Me.TPPto6.SuspendLayout()
        Me.GBPto6UTM.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.TabControl7.SuspendLayout()
        Me.TabPage17.SuspendLayout()
        Me.TabPage18.SuspendLayout()
        Me.TabPage19.SuspendLayout()
        Me.PanelScrlls.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackgroundImage = CType(resources.GetObject("Panel1.BackgroundImage"), System.Drawing.Image)
        Me.Panel1.Location = New System.Drawing.Point(-604, -147)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1500, 105)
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
        Me.Panel3.BackgroundImage = CType(resources.GetObject("Panel3.BackgroundImage"), System.Drawing.Image)
        Me.Panel3.Controls.Add(Me.Panel2)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(552, 56)
        Me.Panel3.TabIndex = 9
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.SystemColors.Control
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
        Me.BtSalir.BackColor = System.Drawing.SystemColors.Control
        Me.BtSalir.Location = New System.Drawing.Point(160, 464)
        Me.BtSalir.Name = "BtSalir"
        Me.BtSalir.TabIndex = 11
        Me.BtSalir.Text = "Cancelar"
        '
        'BtGuardar
        '
        Me.BtGuardar.BackColor = System.Drawing.SystemColors.Control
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
        Me.contenedor_lupa.Controls.Add(Me.Cruceta1)
        Me.contenedor_lupa.Location = New System.Drawing.Point(8, 384)
        Me.contenedor_lupa.Name = "contenedor_lupa"
        Me.contenedor_lupa.Size = New System.Drawing.Size(128, 136)
        Me.contenedor_lupa.TabIndex = 1
        Me.contenedor_lupa.TabStop = False
        Me.contenedor_lupa.Text = "Vista en miniatura"
        '
        'Cruceta1
        '
        Me.Cruceta1.Location = New System.Drawing.Point(15, 22)
        Me.Cruceta1.Name = "Cruceta1"
        Me.Cruceta1.Size = New System.Drawing.Size(100, 100)
        Me.Cruceta1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Cruceta1.TabIndex = 0
        Me.Cruceta1.TabStop = False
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
        Me.TabPage1.Controls.Add(Me.RadioButton3)
        Me.TabPage1.Controls.Add(Me.RadioButton2)
        Me.TabPage1.Controls.Add(Me.RadioButton1)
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
        'RadioButton3
        '
        Me.RadioButton3.Location = New System.Drawing.Point(116, 232)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(80, 16)
        Me.RadioButton3.TabIndex = 17
        Me.RadioButton3.Text = "Gr Min Seg"
        '
        'RadioButton2
        '
        Me.RadioButton2.Location = New System.Drawing.Point(62, 232)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(56, 16)
        Me.RadioButton2.TabIndex = 16
        Me.RadioButton2.Text = "Gr Min"
        '
        'RadioButton1
        '
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(16, 232)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(40, 16)
        Me.RadioButton1.TabIndex = 15
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Gr"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.RBMeteUTM)
        Me.GroupBox4.Controls.Add(Me.RBMeteLatLon)
        Me.GroupBox4.Location = New System.Drawing.Point(11, 175)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(192, 41)
        Me.GroupBox4.TabIndex = 8
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Datos de entrada"
        '
        'RBMeteUTM
        '
        Me.RBMeteUTM.Location = New System.Drawing.Point(120, 18)
        Me.RBMeteUTM.Name = "RBMeteUTM"
        Me.RBMeteUTM.Size = New System.Drawing.Size(52, 16)
        Me.RBMeteUTM.TabIndex = 11
        Me.RBMeteUTM.Text = "UTM"
        '
        'RBMeteLatLon
        '
        Me.RBMeteLatLon.Checked = True
        Me.RBMeteLatLon.Location = New System.Drawing.Point(12, 18)
        Me.RBMeteLatLon.Name = "RBMeteLatLon"
        Me.RBMeteLatLon.Size = New System.Drawing.Size(80, 16)
        Me.RBMeteLatLon.TabIndex = 10
        Me.RBMeteLatLon.TabStop = True
        Me.RBMeteLatLon.Text = "Lat / Lon"
        '
        'Button7
        '
        Me.Button7.Image = CType(resources.GetObject("Button7.Image"), System.Drawing.Image)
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
        Me.LinkLabelayuda_calibrar.Image = CType(resources.GetObject("LinkLabelayuda_calibrar.Image"), System.Drawing.Image)
        Me.LinkLabelayuda_calibrar.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LinkLabelayuda_calibrar.Location = New System.Drawing.Point(24, 264)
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
        Me.TPPto1.BackColor = System.Drawing.SystemColors.Control
        Me.TPPto1.Controls.Add(Me.GBPto1UTM)
        Me.TPPto1.Controls.Add(Me.GroupBox8)
        Me.TPPto1.Controls.Add(Me.ComboBox4)
        Me.TPPto1.Controls.Add(Me.TabControl2)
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
        Me.Label13.Size = New System.Drawing.Size(88, 16)
        Me.Label13.TabIndex = 10
        Me.Label13.Text = "Y- UTM (xxxxxxx)"
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(80, 24)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(80, 16)
        Me.Label14.TabIndex = 9
        Me.Label14.Text = "X- UTM (xxxxxx)"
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
        Me.TBUTMY1.TabIndex = 9
        Me.TBUTMY1.Text = ""
        '
        'TBUTMX1
        '
        Me.TBUTMX1.Location = New System.Drawing.Point(80, 40)
        Me.TBUTMX1.Name = "TBUTMX1"
        Me.TBUTMX1.Size = New System.Drawing.Size(104, 20)
        Me.TBUTMX1.TabIndex = 7
        Me.TBUTMX1.Text = ""
        '
        'CBUtm1
        '
        Me.CBUtm1.ItemHeight = 13
        Me.CBUtm1.Items.AddRange(New Object() {"N", "S"})
        Me.CBUtm1.Location = New System.Drawing.Point(24, 80)
        Me.CBUtm1.Name = "CBUtm1"
        Me.CBUtm1.Size = New System.Drawing.Size(48, 21)
        Me.CBUtm1.TabIndex = 8
        '
        'TBZona1
        '
        Me.TBZona1.Location = New System.Drawing.Point(24, 40)
        Me.TBZona1.Name = "TBZona1"
        Me.TBZona1.Size = New System.Drawing.Size(40, 20)
        Me.TBZona1.TabIndex = 6
        Me.TBZona1.Text = ""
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
        Me.TBX1.TabIndex = 0
        Me.TBX1.Text = ""
        '
        'TBY1
        '
        Me.TBY1.Location = New System.Drawing.Point(120, 24)
        Me.TBY1.Name = "TBY1"
        Me.TBY1.Size = New System.Drawing.Size(56, 20)
        Me.TBY1.TabIndex = 1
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
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage2)
        Me.TabControl2.Controls.Add(Me.TabPage3)
        Me.TabControl2.Controls.Add(Me.TabPage4)
        Me.TabControl2.Location = New System.Drawing.Point(8, 64)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(200, 120)
        Me.TabControl2.TabIndex = 2
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.TextBox7)
        Me.TabPage2.Controls.Add(Me.ComboBox9)
        Me.TabPage2.Controls.Add(Me.TextBox8)
        Me.TabPage2.Controls.Add(Me.ComboBox10)
        Me.TabPage2.Controls.Add(Me.Label74)
        Me.TabPage2.Controls.Add(Me.Label75)
        Me.TabPage2.Controls.Add(Me.Label76)
        Me.TabPage2.Controls.Add(Me.Label77)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(192, 94)
        Me.TabPage2.TabIndex = 0
        Me.TabPage2.Text = "Grados"
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(32, 64)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(96, 20)
        Me.TextBox7.TabIndex = 4
        Me.TextBox7.Text = ""
        '
        'ComboBox9
        '
        Me.ComboBox9.ItemHeight = 13
        Me.ComboBox9.Items.AddRange(New Object() {"E", "W"})
        Me.ComboBox9.Location = New System.Drawing.Point(136, 64)
        Me.ComboBox9.Name = "ComboBox9"
        Me.ComboBox9.Size = New System.Drawing.Size(48, 21)
        Me.ComboBox9.TabIndex = 5
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(32, 24)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(96, 20)
        Me.TextBox8.TabIndex = 2
        Me.TextBox8.Text = ""
        '
        'ComboBox10
        '
        Me.ComboBox10.ItemHeight = 13
        Me.ComboBox10.Items.AddRange(New Object() {"N", "S"})
        Me.ComboBox10.Location = New System.Drawing.Point(136, 24)
        Me.ComboBox10.Name = "ComboBox10"
        Me.ComboBox10.Size = New System.Drawing.Size(48, 21)
        Me.ComboBox10.TabIndex = 3
        '
        'Label74
        '
        Me.Label74.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label74.Location = New System.Drawing.Point(136, 8)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(40, 16)
        Me.Label74.TabIndex = 18
        Me.Label74.Text = "N/S-E/W"
        '
        'Label75
        '
        Me.Label75.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label75.Location = New System.Drawing.Point(32, 8)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(40, 16)
        Me.Label75.TabIndex = 17
        Me.Label75.Text = "Grados"
        '
        'Label76
        '
        Me.Label76.Location = New System.Drawing.Point(8, 64)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(24, 23)
        Me.Label76.TabIndex = 16
        Me.Label76.Text = "Lon"
        '
        'Label77
        '
        Me.Label77.Location = New System.Drawing.Point(8, 24)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(24, 23)
        Me.Label77.TabIndex = 15
        Me.Label77.Text = "Lat"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.TBLonGr1)
        Me.TabPage3.Controls.Add(Me.CBLon1)
        Me.TabPage3.Controls.Add(Me.TBLatGr1)
        Me.TabPage3.Controls.Add(Me.CBLat1)
        Me.TabPage3.Controls.Add(Me.Label17)
        Me.TabPage3.Controls.Add(Me.Label16)
        Me.TabPage3.Controls.Add(Me.Label18)
        Me.TabPage3.Controls.Add(Me.Label19)
        Me.TabPage3.Controls.Add(Me.Label20)
        Me.TabPage3.Controls.Add(Me.TBLonMin1)
        Me.TabPage3.Controls.Add(Me.TBLatMin1)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(192, 94)
        Me.TabPage3.TabIndex = 1
        Me.TabPage3.Text = "Gr-Min"
        '
        'TBLonGr1
        '
        Me.TBLonGr1.Location = New System.Drawing.Point(32, 64)
        Me.TBLonGr1.Name = "TBLonGr1"
        Me.TBLonGr1.Size = New System.Drawing.Size(40, 20)
        Me.TBLonGr1.TabIndex = 8
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
    End Sub

#End Region

End Class
