Partial Class VControlF3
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

    ' Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TBControl As System.Windows.Forms.TabControl
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox6 As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents tbLugar As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BtBuscalugar As System.Windows.Forms.Button
    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents BtPOIS As System.Windows.Forms.Button
    Friend WithEvents BtAddR As System.Windows.Forms.Button
    Friend WithEvents BtBusca As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents tbLat As System.Windows.Forms.TextBox
    Friend WithEvents tbLon As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(VControlF3))
        Me.TBControl = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.BtBusca = New System.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.ComboBox6 = New System.Windows.Forms.ComboBox()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.BtPOIS = New System.Windows.Forms.Button()
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.BtBuscalugar = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbLugar = New System.Windows.Forms.TextBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.tbLat = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.RadioButton6 = New System.Windows.Forms.RadioButton()
        Me.tbLon = New System.Windows.Forms.TextBox()
        Me.BtAddR = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TBControl.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TBControl
        '
        Me.TBControl.Appearance = System.Windows.Forms.TabAppearance.Buttons
        Me.TBControl.Controls.Add(Me.TabPage2)
        Me.TBControl.Controls.Add(Me.TabPage1)
        Me.TBControl.Controls.Add(Me.TabPage3)
        Me.TBControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TBControl.Location = New System.Drawing.Point(0, 0)
        Me.TBControl.Name = "TBControl"
        Me.TBControl.SelectedIndex = 0
        Me.TBControl.Size = New System.Drawing.Size(344, 286)
        Me.TBControl.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.GroupBox5)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(336, 257)
        Me.TabPage2.TabIndex = 4
        Me.TabPage2.Text = "Callejero"
        '
        'GroupBox5
        '
        Me.GroupBox5.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox5.Controls.Add(Me.BtBusca)
        Me.GroupBox5.Controls.Add(Me.Label17)
        Me.GroupBox5.Controls.Add(Me.Label18)
        Me.GroupBox5.Controls.Add(Me.Label20)
        Me.GroupBox5.Controls.Add(Me.Label21)
        Me.GroupBox5.Controls.Add(Me.Label22)
        Me.GroupBox5.Controls.Add(Me.TextBox4)
        Me.GroupBox5.Controls.Add(Me.TextBox5)
        Me.GroupBox5.Controls.Add(Me.TextBox6)
        Me.GroupBox5.Controls.Add(Me.TextBox7)
        Me.GroupBox5.Controls.Add(Me.ComboBox6)
        Me.GroupBox5.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(320, 192)
        Me.GroupBox5.TabIndex = 30
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Encuentra Calle"
        '
        'BtBusca
        '
        Me.BtBusca.Image = CType(resources.GetObject("BtBusca.Image"), System.Drawing.Image)
        Me.BtBusca.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtBusca.Location = New System.Drawing.Point(176, 149)
        Me.BtBusca.Name = "BtBusca"
        Me.BtBusca.Size = New System.Drawing.Size(64, 24)
        Me.BtBusca.TabIndex = 35
        Me.BtBusca.Text = "Busca"
        Me.BtBusca.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.BtBusca, "Busca el punto con los parámetros dados")
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(16, 141)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(136, 16)
        Me.Label17.TabIndex = 34
        Me.Label17.Text = "Codigo Postal"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(176, 95)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(96, 16)
        Me.Label18.TabIndex = 33
        Me.Label18.Text = "Estado/Provincia"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(16, 95)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(136, 16)
        Me.Label20.TabIndex = 30
        Me.Label20.Text = "Ciudad"
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(16, 24)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(56, 16)
        Me.Label21.TabIndex = 29
        Me.Label21.Text = "Pais"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(16, 51)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(136, 16)
        Me.Label22.TabIndex = 27
        Me.Label22.Text = "Direccion"
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(16, 111)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(136, 20)
        Me.TextBox4.TabIndex = 23
        Me.TextBox4.Text = ""
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(16, 157)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(104, 20)
        Me.TextBox5.TabIndex = 25
        Me.TextBox5.Text = ""
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(16, 67)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(288, 20)
        Me.TextBox6.TabIndex = 22
        Me.TextBox6.Text = ""
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(176, 111)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(96, 20)
        Me.TextBox7.TabIndex = 24
        Me.TextBox7.Text = ""
        '
        'ComboBox6
        '
        Me.ComboBox6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox6.Items.AddRange(New Object() {"Spain", "Austria", "Belgium", "Canada", "Denmark", "France", "Germany", "Italy", "Luxembourg", "Netherlands", "Switzerland", "United Kingdom", "United States"})
        Me.ComboBox6.Location = New System.Drawing.Point(80, 24)
        Me.ComboBox6.Name = "ComboBox6"
        Me.ComboBox6.Size = New System.Drawing.Size(136, 21)
        Me.ComboBox6.TabIndex = 28
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.BtPOIS)
        Me.TabPage1.Controls.Add(Me.CheckedListBox1)
        Me.TabPage1.Controls.Add(Me.BtBuscalugar)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.tbLugar)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(336, 257)
        Me.TabPage1.TabIndex = 5
        Me.TabPage1.Text = "Lugar/Datos"
        '
        'BtPOIS
        '
        Me.BtPOIS.Enabled = False
        Me.BtPOIS.Image = CType(resources.GetObject("BtPOIS.Image"), System.Drawing.Image)
        Me.BtPOIS.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtPOIS.Location = New System.Drawing.Point(96, 184)
        Me.BtPOIS.Name = "BtPOIS"
        Me.BtPOIS.Size = New System.Drawing.Size(144, 24)
        Me.BtPOIS.TabIndex = 4
        Me.BtPOIS.Text = "Busquedas de interes"
        Me.BtPOIS.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.BtPOIS, "Busca puntos de interes del lugar señalado")
        '
        'CheckedListBox1
        '
        Me.CheckedListBox1.CheckOnClick = True
        Me.CheckedListBox1.Enabled = False
        Me.CheckedListBox1.Items.AddRange(New Object() {"Restaurantes", "Centros Comerciales", "Gasolineras", "Hoteles, Hostales y Campings", "Cines", "Casinos", "Centros deportivos", "Parkings", "Lugares con encanto", "Coches (Venta y alquiler)"})
        Me.CheckedListBox1.Location = New System.Drawing.Point(24, 48)
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.CheckedListBox1.Size = New System.Drawing.Size(288, 109)
        Me.CheckedListBox1.TabIndex = 3
        '
        'BtBuscalugar
        '
        Me.BtBuscalugar.Image = CType(resources.GetObject("BtBuscalugar.Image"), System.Drawing.Image)
        Me.BtBuscalugar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtBuscalugar.Location = New System.Drawing.Point(216, 16)
        Me.BtBuscalugar.Name = "BtBuscalugar"
        Me.BtBuscalugar.Size = New System.Drawing.Size(80, 24)
        Me.BtBuscalugar.TabIndex = 2
        Me.BtBuscalugar.Text = "Busqueda"
        Me.BtBuscalugar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.BtBuscalugar, "Busca el punto con los parámetros dados")
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Lugares"
        '
        'tbLugar
        '
        Me.tbLugar.Location = New System.Drawing.Point(72, 16)
        Me.tbLugar.Name = "tbLugar"
        Me.tbLugar.Size = New System.Drawing.Size(120, 20)
        Me.tbLugar.TabIndex = 0
        Me.tbLugar.Text = ""
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Button2)
        Me.TabPage3.Controls.Add(Me.GroupBox1)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(336, 257)
        Me.TabPage3.TabIndex = 6
        Me.TabPage3.Text = "Lat/Long"
        '
        'Button2
        '
        Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button2.Location = New System.Drawing.Point(108, 168)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(116, 24)
        Me.Button2.TabIndex = 36
        Me.Button2.Text = "Encuentra mapa"
        Me.Button2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Button2, "Busca el punto con los parámetros dados")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Panel2)
        Me.GroupBox1.Controls.Add(Me.tbLat)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Panel3)
        Me.GroupBox1.Controls.Add(Me.tbLon)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 23)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(304, 128)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.RadioButton3)
        Me.Panel2.Controls.Add(Me.RadioButton4)
        Me.Panel2.Location = New System.Drawing.Point(200, 73)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(83, 40)
        Me.Panel2.TabIndex = 11
        '
        'RadioButton3
        '
        Me.RadioButton3.Location = New System.Drawing.Point(48, 6)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(32, 24)
        Me.RadioButton3.TabIndex = 9
        Me.RadioButton3.Text = "W"
        '
        'RadioButton4
        '
        Me.RadioButton4.Checked = True
        Me.RadioButton4.Location = New System.Drawing.Point(8, 6)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(32, 24)
        Me.RadioButton4.TabIndex = 8
        Me.RadioButton4.TabStop = True
        Me.RadioButton4.Text = "E"
        '
        'tbLat
        '
        Me.tbLat.Location = New System.Drawing.Point(80, 33)
        Me.tbLat.Name = "tbLat"
        Me.tbLat.Size = New System.Drawing.Size(104, 20)
        Me.tbLat.TabIndex = 0
        Me.tbLat.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(24, 81)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(49, 24)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Longitud"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 24)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Latitud"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.RadioButton5)
        Me.Panel3.Controls.Add(Me.RadioButton6)
        Me.Panel3.Location = New System.Drawing.Point(200, 25)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(83, 40)
        Me.Panel3.TabIndex = 12
        '
        'RadioButton5
        '
        Me.RadioButton5.Location = New System.Drawing.Point(48, 6)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(32, 24)
        Me.RadioButton5.TabIndex = 9
        Me.RadioButton5.Text = "S"
        '
        'RadioButton6
        '
        Me.RadioButton6.Checked = True
        Me.RadioButton6.Location = New System.Drawing.Point(8, 6)
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.Size = New System.Drawing.Size(32, 24)
        Me.RadioButton6.TabIndex = 8
        Me.RadioButton6.TabStop = True
        Me.RadioButton6.Text = "N"
        '
        'tbLon
        '
        Me.tbLon.Location = New System.Drawing.Point(80, 81)
        Me.tbLon.Name = "tbLon"
        Me.tbLon.Size = New System.Drawing.Size(104, 20)
        Me.tbLon.TabIndex = 1
        Me.tbLon.Text = ""
        '
        'BtAddR
        '
        Me.BtAddR.Image = CType(resources.GetObject("BtAddR.Image"), System.Drawing.Image)
        Me.BtAddR.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtAddR.Location = New System.Drawing.Point(16, 8)
        Me.BtAddR.Name = "BtAddR"
        Me.BtAddR.Size = New System.Drawing.Size(80, 24)
        Me.BtAddR.TabIndex = 5
        Me.BtAddR.Text = "Aceptar"
        Me.BtAddR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.BtAddR, "Procesa el punto como elemento de ruta")
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.BtAddR)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 246)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(344, 40)
        Me.Panel1.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(248, 8)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(80, 24)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "Cancelar"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'VControlF3
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(344, 286)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TBControl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "VControlF3"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Buscador de lugares"
        Me.TopMost = True
        Me.TBControl.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
