Partial Class CreaWp
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(CreaWp))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TBNombre = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TBLatSg = New System.Windows.Forms.TextBox()
        Me.CBLon = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TBLatGr = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RBUTM = New System.Windows.Forms.RadioButton()
        Me.RBG = New System.Windows.Forms.RadioButton()
        Me.RBGM = New System.Windows.Forms.RadioButton()
        Me.RBGMS = New System.Windows.Forms.RadioButton()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TBLonMin = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBNSUTM = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TBLonSg = New System.Windows.Forms.TextBox()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.TBUTMY = New System.Windows.Forms.TextBox()
        Me.TBUTMX = New System.Windows.Forms.TextBox()
        Me.TBAltura = New System.Windows.Forms.TextBox()
        Me.TBLonGr = New System.Windows.Forms.TextBox()
        Me.CBLat = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TBLatMin = New System.Windows.Forms.TextBox()
        Me.TBUTMZona = New System.Windows.Forms.TextBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.CBDatum = New System.Windows.Forms.ComboBox()
        Me.TBHLink = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TBDescripcion = New System.Windows.Forms.TextBox()
        Me.TBFecha = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.BtAceptar = New System.Windows.Forms.Button()
        Me.BtSalir = New System.Windows.Forms.Button()
        Me.BtEnlace = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TabControl1)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(416, 304)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Datos del elemento"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(8, 24)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(392, 272)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(384, 246)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Generales"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Panel1)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.TBLatSg)
        Me.GroupBox3.Controls.Add(Me.CBLon)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.TBLatGr)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.GroupBox2)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.TBLonMin)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.CBNSUTM)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.TBLonSg)
        Me.GroupBox3.Controls.Add(Me.ComboBox3)
        Me.GroupBox3.Controls.Add(Me.TBUTMY)
        Me.GroupBox3.Controls.Add(Me.TBUTMX)
        Me.GroupBox3.Controls.Add(Me.TBAltura)
        Me.GroupBox3.Controls.Add(Me.TBLonGr)
        Me.GroupBox3.Controls.Add(Me.CBLat)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.TBLatMin)
        Me.GroupBox3.Controls.Add(Me.TBUTMZona)
        Me.GroupBox3.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(384, 256)
        Me.GroupBox3.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TBNombre)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Location = New System.Drawing.Point(152, 160)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(216, 32)
        Me.Panel1.TabIndex = 68
        '
        'TBNombre
        '
        Me.TBNombre.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBNombre.Location = New System.Drawing.Point(64, 7)
        Me.TBNombre.Name = "TBNombre"
        Me.TBNombre.Size = New System.Drawing.Size(144, 20)
        Me.TBNombre.TabIndex = 67
        Me.TBNombre.Text = ""
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 7)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(72, 16)
        Me.Label7.TabIndex = 66
        Me.Label7.Text = "Nombre:"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 64)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(32, 16)
        Me.Label5.TabIndex = 48
        Me.Label5.Text = "Lon:"
        '
        'TBLatSg
        '
        Me.TBLatSg.Location = New System.Drawing.Point(208, 32)
        Me.TBLatSg.Name = "TBLatSg"
        Me.TBLatSg.Size = New System.Drawing.Size(72, 20)
        Me.TBLatSg.TabIndex = 42
        Me.TBLatSg.Text = ""
        '
        'CBLon
        '
        Me.CBLon.Items.AddRange(New Object() {"E", "W"})
        Me.CBLon.Location = New System.Drawing.Point(288, 64)
        Me.CBLon.Name = "CBLon"
        Me.CBLon.Size = New System.Drawing.Size(48, 21)
        Me.CBLon.TabIndex = 50
        Me.CBLon.Text = "ComboBox2"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 32)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(32, 16)
        Me.Label4.TabIndex = 47
        Me.Label4.Text = "Lat:"
        '
        'TBLatGr
        '
        Me.TBLatGr.Location = New System.Drawing.Point(40, 32)
        Me.TBLatGr.Name = "TBLatGr"
        Me.TBLatGr.Size = New System.Drawing.Size(72, 20)
        Me.TBLatGr.TabIndex = 38
        Me.TBLatGr.Text = ""
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(208, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(24, 16)
        Me.Label3.TabIndex = 46
        Me.Label3.Text = "Sg."
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RBUTM)
        Me.GroupBox2.Controls.Add(Me.RBG)
        Me.GroupBox2.Controls.Add(Me.RBGM)
        Me.GroupBox2.Controls.Add(Me.RBGMS)
        Me.GroupBox2.Location = New System.Drawing.Point(16, 152)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(128, 88)
        Me.GroupBox2.TabIndex = 65
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Formato de entrada"
        '
        'RBUTM
        '
        Me.RBUTM.Location = New System.Drawing.Point(16, 64)
        Me.RBUTM.Name = "RBUTM"
        Me.RBUTM.Size = New System.Drawing.Size(96, 16)
        Me.RBUTM.TabIndex = 3
        Me.RBUTM.Text = " UTM"
        '
        'RBG
        '
        Me.RBG.Checked = True
        Me.RBG.Location = New System.Drawing.Point(16, 48)
        Me.RBG.Name = "RBG"
        Me.RBG.Size = New System.Drawing.Size(96, 16)
        Me.RBG.TabIndex = 2
        Me.RBG.TabStop = True
        Me.RBG.Text = " Gr"
        '
        'RBGM
        '
        Me.RBGM.Location = New System.Drawing.Point(16, 32)
        Me.RBGM.Name = "RBGM"
        Me.RBGM.Size = New System.Drawing.Size(96, 16)
        Me.RBGM.TabIndex = 1
        Me.RBGM.Text = " Gr Min"
        '
        'RBGMS
        '
        Me.RBGMS.Location = New System.Drawing.Point(16, 16)
        Me.RBGMS.Name = "RBGMS"
        Me.RBGMS.Size = New System.Drawing.Size(96, 16)
        Me.RBGMS.TabIndex = 0
        Me.RBGMS.Text = " Gr Min Sg"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(164, 200)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(40, 16)
        Me.Label8.TabIndex = 55
        Me.Label8.Text = "Altura:"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(0, 96)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(48, 16)
        Me.Label16.TabIndex = 59
        Me.Label16.Text = "X UTM:"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(168, 128)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(40, 16)
        Me.Label14.TabIndex = 64
        Me.Label14.Text = "N/S"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(0, 128)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(48, 16)
        Me.Label15.TabIndex = 60
        Me.Label15.Text = "Y UTM:"
        '
        'TBLonMin
        '
        Me.TBLonMin.Location = New System.Drawing.Point(128, 64)
        Me.TBLonMin.Name = "TBLonMin"
        Me.TBLonMin.Size = New System.Drawing.Size(72, 20)
        Me.TBLonMin.TabIndex = 41
        Me.TBLonMin.Text = ""
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(128, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(24, 16)
        Me.Label2.TabIndex = 45
        Me.Label2.Text = "Min."
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(40, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(24, 16)
        Me.Label1.TabIndex = 44
        Me.Label1.Text = "Gr."
        '
        'CBNSUTM
        '
        Me.CBNSUTM.Items.AddRange(New Object() {"N", "S"})
        Me.CBNSUTM.Location = New System.Drawing.Point(216, 128)
        Me.CBNSUTM.Name = "CBNSUTM"
        Me.CBNSUTM.Size = New System.Drawing.Size(48, 21)
        Me.CBNSUTM.TabIndex = 63
        Me.CBNSUTM.Text = "ComboBox5"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(168, 96)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(40, 16)
        Me.Label13.TabIndex = 62
        Me.Label13.Text = "Zona:"
        '
        'TBLonSg
        '
        Me.TBLonSg.Location = New System.Drawing.Point(208, 64)
        Me.TBLonSg.Name = "TBLonSg"
        Me.TBLonSg.Size = New System.Drawing.Size(72, 20)
        Me.TBLonSg.TabIndex = 43
        Me.TBLonSg.Text = ""
        '
        'ComboBox3
        '
        Me.ComboBox3.Items.AddRange(New Object() {"Metros", "Pies"})
        Me.ComboBox3.Location = New System.Drawing.Point(304, 200)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(56, 21)
        Me.ComboBox3.TabIndex = 56
        Me.ComboBox3.Text = "ComboBox3"
        '
        'TBUTMY
        '
        Me.TBUTMY.Location = New System.Drawing.Point(48, 128)
        Me.TBUTMY.Name = "TBUTMY"
        Me.TBUTMY.Size = New System.Drawing.Size(112, 20)
        Me.TBUTMY.TabIndex = 58
        Me.TBUTMY.Text = ""
        '
        'TBUTMX
        '
        Me.TBUTMX.Location = New System.Drawing.Point(48, 96)
        Me.TBUTMX.Name = "TBUTMX"
        Me.TBUTMX.Size = New System.Drawing.Size(112, 20)
        Me.TBUTMX.TabIndex = 57
        Me.TBUTMX.Text = ""
        '
        'TBAltura
        '
        Me.TBAltura.Location = New System.Drawing.Point(216, 200)
        Me.TBAltura.Name = "TBAltura"
        Me.TBAltura.Size = New System.Drawing.Size(56, 20)
        Me.TBAltura.TabIndex = 54
        Me.TBAltura.Text = ""
        '
        'TBLonGr
        '
        Me.TBLonGr.Location = New System.Drawing.Point(40, 64)
        Me.TBLonGr.Name = "TBLonGr"
        Me.TBLonGr.Size = New System.Drawing.Size(72, 20)
        Me.TBLonGr.TabIndex = 39
        Me.TBLonGr.Text = ""
        '
        'CBLat
        '
        Me.CBLat.Items.AddRange(New Object() {"N", "S"})
        Me.CBLat.Location = New System.Drawing.Point(288, 32)
        Me.CBLat.Name = "CBLat"
        Me.CBLat.Size = New System.Drawing.Size(48, 21)
        Me.CBLat.TabIndex = 49
        Me.CBLat.Text = "ComboBox1"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(288, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(48, 16)
        Me.Label6.TabIndex = 51
        Me.Label6.Text = "N/S E/W"
        '
        'TBLatMin
        '
        Me.TBLatMin.Location = New System.Drawing.Point(128, 32)
        Me.TBLatMin.Name = "TBLatMin"
        Me.TBLatMin.Size = New System.Drawing.Size(72, 20)
        Me.TBLatMin.TabIndex = 40
        Me.TBLatMin.Text = ""
        '
        'TBUTMZona
        '
        Me.TBUTMZona.Location = New System.Drawing.Point(216, 96)
        Me.TBUTMZona.Name = "TBUTMZona"
        Me.TBUTMZona.Size = New System.Drawing.Size(72, 20)
        Me.TBUTMZona.TabIndex = 61
        Me.TBUTMZona.Text = ""
        '
        'TabPage2
        '
        Me.TabPage2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabPage2.Controls.Add(Me.BtEnlace)
        Me.TabPage2.Controls.Add(Me.CBDatum)
        Me.TabPage2.Controls.Add(Me.TBHLink)
        Me.TabPage2.Controls.Add(Me.Label12)
        Me.TabPage2.Controls.Add(Me.TBDescripcion)
        Me.TabPage2.Controls.Add(Me.TBFecha)
        Me.TabPage2.Controls.Add(Me.Label11)
        Me.TabPage2.Controls.Add(Me.Label10)
        Me.TabPage2.Controls.Add(Me.LinkLabel1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(384, 246)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Avanzados"
        '
        'CBDatum
        '
        Me.CBDatum.Items.AddRange(New Object() {"WGS 1984(Global Definition)", "Adindan(Burkina Faso)", "Adindan(Cameroon)", "Adindan(Ethiopia)", "Adindan(Mali)", "Adindan(MEAN FOR Ethiopia, Sudan)", "Adindan(Senegal)", "Adindan(Sudan)", "Afgooye(Somalia)", "Ain el Abd 1970(Bahrain)", "Ain el Abd 1970(Saudi Arabia)", "American Samoa 1962(American Samoa Islands)", "Anna 1 Astro 1965(Cocos Islands)", "Antigua Island Astro 1943(Antigua (Leeward Islands)", "Arc 1950(Botswana)", "Arc 1950(Burundi)", "Arc 1950(Lesotho)", "Arc 1950(Malawi)", "Arc 1950(MEAN FOR Botswana, Lesotho, Malawi,)", "Arc 1950(  Swaziland, Zaire, Zambia, Zimbabwe)", "Arc 1950(Swaziland)", "Arc 1950(Zaire)", "Arc 1950(Zambia)", "Arc 1950(Zimbabwe)", "Arc 1960(MEAN FOR Kenya, Tanzania)", "Ascension Island 1958(Ascension Island)", "Astro Beacon E 1945(Iwo Jima)", "Astro DOS 71/4(St Helena Island)", "Astro Tern Island (FRIG) 1961(Tern Island)", "Astronomical Station 1952(Marcus Island)", "Australian Geodetic 1966(Australia, Tasmania)", "Australian Geodetic 1984(Australia, Tasmania)", "Ayabelle Lighthouse(Djibouti)", "Bellevue (IGN)(Efate & Erromango Islands)", "Bermuda 1957(Bermuda)", "Bissau(Guinea-Bissau)", "Bogota Observatory(Colombia)", "Bukit Rimpah(Indonesia (Bangka & Belitung Ids))", "Camp Area Astro(Antarctica (McMurdo Camp Area))", "Campo Inchauspe(Argentina)", "Canton Astro 1966(Phoenix Islands)", "Cape(South Africa)", "Cape Canaveral(Bahamas, Florida)", "Carthage(Tunisia)", "Chatham Island Astro 1971(New Zealand (Chatham Island))", "Chua Astro(Paraguay)", "Corrego Alegre(Brazil)", "Dabola(Guinea)", "Deception Island(Deception Island, Antarctia)", "Djakarta (Batavia)(Indonesia (Sumatra))", "DOS 1968(New Georgia Islands (Gizo Island))", "Easter Island 1967(Easter Island)", "European 1950(Cyprus)", "European 1950(Egypt)", "European 1950(England, Channel Islands, Scotland,)", "European 1950(  Shetland Islands)", "European 1950(England, Ireland, Scotland,)", "European 1950(  Shetland Islands)", "European 1950(Finland, Norway)", "European 1950(Greece)", "European 1950(Iran)", "European 1950(Italy (Sardinia))", "European 1950(Italy (Sicily))", "European 1950(Malta)", "European 1950(MEAN FOR Austria, Belgium, Denmark,)", "European 1950(  Finland, France, W Germany,)", "European 1950(  Gibralter, Greece, Italy,)", "European 1950(  Luxembourg, Netherlands, Norway,)", "European 1950(  Portugal, Spain, Sweden,)", "European 1950(  Switzerland)", "European 1950(MEAN FOR Austria, Denmark, France,)", "European 1950(  W Germany, Netherlands, Switzerland)", "European 1950(MEAN FOR Iraq, Israel, Jordan,)", "European 1950(  Lebanon, Kuwait, Saudi Arabia,)", "European 1950(  Syria)", "European 1950(Portugal, Spain)", "European 1950(Tunisia)", "European 1979(MEAN FOR Austria, Finland,)", "European 1979(  Netherlands, Norway, Spain, Sweden,)", "European 1979(  Switzerland)", "Fort Thomas 1955(Nevis, St. Kitts (Leeward Islands))", "Gan 1970(Republic of Maldives)", "Geodetic vitacora.datum 1949(New Zealand)", "Graciosa Base SW 1948(Azores (Faial, Graciosa, Pico,)", "Graciosa Base SW 1948(  Sao Jorge, Terceira))", "Guam 1963(Guam)", "Gunung Segara(Indonesia (Kalimantan))", "GUX 1 Astro(Guadalcanal Island)", "Herat North(Afghanistan)", "Hjorsey 1955(Iceland)", "Hong Kong 1963(Hong Kong)", "Hu-Tzu-Shan(Taiwan)", "Indian(Bangladesh)", "Indian(India, Nepal)", "Indian(Pakistan)", "Indian 1954(Thailand)", "Indian 1960(Vietnam (Con Son Island))", "Indian 1960(Vietnam (Near 16øN))", "Indian 1975(Thailand)", "Indonesian 1974(Indonesia)", "Ireland 1965(Ireland)", "ISTS 061 Astro 1968(South Georgia Islands)", "ISTS 073 Astro 1969(Diego Garcia)", "Johnston Island 1961(Johnston Island)", "Kandawala(Sri Lanka)", "Kerguelen Island 1949(Kerguelen Island)", "Kertau 1948(West Malaysia & Singapore)", "Kusaie Astro 1951(Caroline Islands)", "L. C. 5 Astro 1961(Cayman Brac Island)", "Leigon(Ghana)", "Liberia 1964(Liberia)", "Luzon(Philippines (Excluding Mindanao))", "Luzon(Philippines (Mindanao))", "M'Poraloko(Gabon)", "Mahe 1971(Mahe Island)", "Massawa(Ethiopia (Eritrea))", "Merchich(Morocco)", "Midway Astro 1961(Midway Islands)", "Minna(Cameroon)", "Minna(Nigeria)", "Montserrat Island Astro 1958(Montserrat (Leeward Islands))", "Nahrwan(Oman (Masirah Island))", "Nahrwan(Saudi Arabia)", "Nahrwan(United Arab Emirates)", "Naparima BWI(Trinidad & Tobago)", "North American 1927(Alaska (Excluding Aleutian Ids))", "North American 1927(Alaska (Aleutian Ids East of 180øW))", "North American 1927(Alaska (Aleutian Ids West of 180øW))", "North American 1927(Bahamas (Except San Salvador Id))", "North American 1927(Bahamas (San Salvador Island))", "North American 1927(Canada (Alberta, British Columbia))", "North American 1927(Canada (Manitoba, Ontario))", "North American 1927(Canada (New Brunswick,)", "North American 1927(  Newfoundland, Nova Scotia, Quebec))", "North American 1927(Canada (Northwest Territories,)", "North American 1927(  Saskatchewan))", "North American 1927(Canada (Yukon))", "North American 1927(Canal Zone)", "North American 1927(Cuba)", "North American 1927(Greenland (Hayes Peninsula))", "North American 1927(MEAN FOR Antigua, Barbados,)", "North American 1927(  Barbuda, Caicos Islands, Cuba,)", "North American 1927(  Dominican Republic, Grand Cayman,)", "North American 1927(  Jamaica, Turks Islands)", "North American 1927(MEAN FOR Belize, Costa Rica,)", "North American 1927(  El Salvador, Guatemala, Honduras,)", "North American 1927(  Nicaragua)", "North American 1927(MEAN FOR Canada)", "North American 1927(MEAN FOR CONUS)", "North American 1927(MEAN FOR CONUS (East of Mississippi)", "North American 1927(  River Including Louisiana,)", "North American 1927(  Missouri, Minnesota))", "North American 1927(MEAN FOR CONUS (West of Mississippi)", "North American 1927(  River Excluding Louisiana,)", "North American 1927(  Minnisota, Missouri))", "North American 1927(Mexico)", "North American 1983(Alaska (Excluding Aleutian Ids))", "North American 1983(Aleutian Ids)", "North American 1983(Canada)", "North American 1983(CONUS)", "North American 1983(Hawaii)", "North American 1983(Mexico, Central America)", "North Sahara 1959(Algeria)", "Observatorio Meteorologico 1939(Azores (Corvo & Flores Islands))", "Old Egyptian 1907(Egypt)", "Old Hawaiian(Hawaii)", "Old Hawaiian(Kauai)", "Old Hawaiian(Maui)", "Old Hawaiian(MEAN FOR Hawaii, Kauai, Maui, Oahu)", "Old Hawaiian(Oahu)", "Oman(Oman)", "Ordnance Survey Great Britain 1936(England)", "Ordnance Survey Great Britain 1936(England, Isle of Man, Wales)", "Ordnance Survey Great Britain 1936(MEAN FOR England, Isle of Man,)", "Ordnance Survey Great Britain 1936(  Scotland, Shetland Islands, Wales)", "Ordnance Survey Great Britain 1936(Scotland, Shetland Islands)", "Ordnance Survey Great Britain 1936(Wales)", "Pico de las Nieves(Canary Islands)", "Pitcairn Astro 1967(Pitcairn Island)", "Point 58(MEAN FOR Burkina Faso & Niger)", "Pointe Noire 1948(Congo)", "Porto Santo 1936(Porto Santo, Madeira Islands)", "Provisional South American 1956(Bolivia)", "Provisional South American 1956(Chile (Northern, Near 19øS))", "Provisional South American 1956(Chile (Southern, Near 43øS))", "Provisional South American 1956(Colombia)", "Provisional South American 1956(Ecuador)", "Provisional South American 1956(Guyana)", "Provisional South American 1956(MEAN FOR Bolivia, Chile, Colombia,)", "Provisional South American 1956(  Ecuador, Guyana, Peru, Venezuela)", "Provisional South American 1956(Peru)", "Provisional South American 1956(Venezuela)", "Provisional South Chilean 1963(Chile (Near 53øS) (Hito XVIII))", "Puerto Rico(Puerto Rico, Virgin Islands)", "Pulkovo 1942(Russia)", "Qatar National(Qatar)", "Qornoq(Greenland (South))", "Reunion(Mascarene Islands)", "Rome 1940(Italy (Sardinia))", "S-42 (Pulkovo 1942)(Hungary)", "S-JTSK(Czechoslavakia (Prior 1 JAN 1993))", "Santo (DOS) 1965(Espirito Santo Island)", "Sao Braz(Azores (Sao Miguel, Santa Maria Ids))", "Sapper Hill 1943(East Falkland Island)", "Schwarzeck(Namibia)", "Selvagem Grande 1938(Salvage Islands)", "South American 1969(Argentina)", "South American 1969(Bolivia)", "South American 1969(Brazil)", "South American 1969(Chile)", "South American 1969(Colombia)", "South American 1969(Ecuador)", "South American 1969(Ecuador (Baltra, Galapagos))", "South American 1969(Guyana)", "South American 1969(MEAN FOR Argentina, Bolivia,)", "South American 1969(  Brazil, Chile, Colombia, Ecuador,)", "South American 1969(  Guyana, Paraguay, Peru, Trinidad &)", "South American 1969(  Tobago, Venezuela)", "South American 1969(Paraguay)", "South American 1969(Peru)", "South American 1969(Trinidad & Tobago)", "South American 1969(Venezuela)", "South Asia(Singapore)", "Tananarive Observatory 1925(Madagascar)", "Timbalai 1948(Brunei, E. Malaysia (Sabah Sarawak))", "Tokyo(Japan)", "Tokyo(MEAN FOR Japan, South Korea,)", "Tokyo(  Okinawa)", "Tokyo(Okinawa)", "Tokyo(South Korea)", "Tristan Astro 1968(Tristan da Cunha)", "Viti Levu 1916(Fiji (Viti Levu Island))", "Voirol 1960(Algeria)", "Wake Island Astro 1952(Wake Atoll)", "Wake-Eniwetok 1960(Marshall Islands)", "WGS 1972(Global Definition)", "WGS 1984(Global Definition)", "Yacare(Uruguay)", "Zanderij(Suriname)"})
        Me.CBDatum.Location = New System.Drawing.Point(104, 160)
        Me.CBDatum.Name = "CBDatum"
        Me.CBDatum.Size = New System.Drawing.Size(264, 21)
        Me.CBDatum.TabIndex = 11
        '
        'TBHLink
        '
        Me.TBHLink.Location = New System.Drawing.Point(104, 24)
        Me.TBHLink.Name = "TBHLink"
        Me.TBHLink.Size = New System.Drawing.Size(160, 20)
        Me.TBHLink.TabIndex = 9
        Me.TBHLink.Text = "www.Zallalia.com"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(16, 168)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(88, 16)
        Me.Label12.TabIndex = 7
        Me.Label12.Text = "Datum:"
        '
        'TBDescripcion
        '
        Me.TBDescripcion.Location = New System.Drawing.Point(104, 104)
        Me.TBDescripcion.MaxLength = 150
        Me.TBDescripcion.Multiline = True
        Me.TBDescripcion.Name = "TBDescripcion"
        Me.TBDescripcion.Size = New System.Drawing.Size(264, 40)
        Me.TBDescripcion.TabIndex = 6
        Me.TBDescripcion.Text = ""
        '
        'TBFecha
        '
        Me.TBFecha.Location = New System.Drawing.Point(104, 72)
        Me.TBFecha.Name = "TBFecha"
        Me.TBFecha.Size = New System.Drawing.Size(192, 20)
        Me.TBFecha.TabIndex = 5
        Me.TBFecha.Text = ""
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(16, 96)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(72, 16)
        Me.Label11.TabIndex = 3
        Me.Label11.Text = "Descripción:"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(16, 72)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(72, 16)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Hora y fecha:"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Location = New System.Drawing.Point(288, 24)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(64, 20)
        Me.LinkLabel1.TabIndex = 1
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Ver"
        '
        'BtAceptar
        '
        Me.BtAceptar.Location = New System.Drawing.Point(40, 320)
        Me.BtAceptar.Name = "BtAceptar"
        Me.BtAceptar.Size = New System.Drawing.Size(80, 24)
        Me.BtAceptar.TabIndex = 5
        Me.BtAceptar.Text = "Aceptar"
        '
        'BtSalir
        '
        Me.BtSalir.Location = New System.Drawing.Point(304, 320)
        Me.BtSalir.Name = "BtSalir"
        Me.BtSalir.Size = New System.Drawing.Size(80, 24)
        Me.BtSalir.TabIndex = 6
        Me.BtSalir.Text = "Cancelar"
        '
        'BtEnlace
        '
        Me.BtEnlace.Location = New System.Drawing.Point(16, 20)
        Me.BtEnlace.Name = "BtEnlace"
        Me.BtEnlace.Size = New System.Drawing.Size(72, 24)
        Me.BtEnlace.TabIndex = 12
        Me.BtEnlace.Text = "Enlace a..."
        '
        'CreaWp
        '
        Me.AcceptButton = Me.BtAceptar
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(432, 358)
        Me.Controls.Add(Me.BtSalir)
        Me.Controls.Add(Me.BtAceptar)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "CreaWp"
        Me.Text = "Datos del Waypoint"
        Me.GroupBox1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents CBNSUTM As System.Windows.Forms.ComboBox
    Friend WithEvents TBUTMZona As System.Windows.Forms.TextBox
    Friend WithEvents TBUTMY As System.Windows.Forms.TextBox
    Friend WithEvents TBUTMX As System.Windows.Forms.TextBox
    Friend WithEvents TBLonSg As System.Windows.Forms.TextBox
    Friend WithEvents TBLatSg As System.Windows.Forms.TextBox
    Friend WithEvents TBLonMin As System.Windows.Forms.TextBox
    Friend WithEvents TBLatMin As System.Windows.Forms.TextBox
    Friend WithEvents TBLonGr As System.Windows.Forms.TextBox
    Friend WithEvents TBLatGr As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RBUTM As System.Windows.Forms.RadioButton
    Friend WithEvents RBG As System.Windows.Forms.RadioButton
    Friend WithEvents RBGM As System.Windows.Forms.RadioButton
    Friend WithEvents RBGMS As System.Windows.Forms.RadioButton
    Friend WithEvents CBLon As System.Windows.Forms.ComboBox
    Friend WithEvents CBLat As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.Panel
    Friend WithEvents BtAceptar As System.Windows.Forms.Button
    Friend WithEvents BtSalir As System.Windows.Forms.Button
    Friend WithEvents TBHLink As System.Windows.Forms.TextBox
    Friend WithEvents TBFecha As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TBNombre As System.Windows.Forms.TextBox
    Friend WithEvents TBAltura As System.Windows.Forms.TextBox
    Friend WithEvents TBDescripcion As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents CBDatum As System.Windows.Forms.ComboBox
    Friend WithEvents BtEnlace As System.Windows.Forms.Button
End Class
