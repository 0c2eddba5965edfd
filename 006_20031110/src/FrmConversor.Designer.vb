Partial Public Class FrmConversor
    Inherits System.Windows.Forms.Form

    'Form reemplaza al mÈtodo Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el DiseÒador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TabPageGMS As System.Windows.Forms.TabPage
    Friend WithEvents TabPageGM As System.Windows.Forms.TabPage
    Friend WithEvents TabPageG As System.Windows.Forms.TabPage
    Friend WithEvents TabPageUTM As System.Windows.Forms.TabPage
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents TabPageres_GMS As System.Windows.Forms.TabPage
    Friend WithEvents TabPageresUTM As System.Windows.Forms.TabPage
    Friend WithEvents Buttonconvierte As System.Windows.Forms.Button
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents Buttoncierra As System.Windows.Forms.Button
    Friend WithEvents TabControlGMSNS As System.Windows.Forms.TabControl
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ComboBox5 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox6 As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents TextBoxzona As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxYUTM As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxXUTM As System.Windows.Forms.TextBox
    Friend WithEvents ComboBoxGMEW As System.Windows.Forms.ComboBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents ComboBoxGMNS As System.Windows.Forms.ComboBox
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents TextBoxlonGMMIN As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxLatGMMIN As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxlonGM As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxlatGM As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxsologrlon As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxsologradoslat As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxresew As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxresns As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TextBoxreslongd As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxresgrlat As System.Windows.Forms.TextBox
    Friend WithEvents ComboBoxGMSEW As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxGMSLONSEG As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxGMSSEGLAT As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxGMSMINLON As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxGMSMINLAT As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxGMSLONG As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxGMSLATG As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxRESYUTM As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxresxUTM As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxUTMIN As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxUTMOUT As System.Windows.Forms.ComboBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Puede modificarse utilizando el Diseñador de Windows Forms. 
    'No lo modifique con el editor de cÛdigo.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmConversor))
        Me.TabControlGMSNS = New System.Windows.Forms.TabControl
        Me.TabPageGMS = New System.Windows.Forms.TabPage
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label14 = New System.Windows.Forms.Label
        Me.ComboBoxGMSEW = New System.Windows.Forms.ComboBox
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBoxGMSLONSEG = New System.Windows.Forms.TextBox
        Me.TextBoxGMSSEGLAT = New System.Windows.Forms.TextBox
        Me.TextBoxGMSMINLON = New System.Windows.Forms.TextBox
        Me.TextBoxGMSMINLAT = New System.Windows.Forms.TextBox
        Me.TextBoxGMSLONG = New System.Windows.Forms.TextBox
        Me.TextBoxGMSLATG = New System.Windows.Forms.TextBox
        Me.TabPageGM = New System.Windows.Forms.TabPage
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label5 = New System.Windows.Forms.Label
        Me.ComboBoxGMEW = New System.Windows.Forms.ComboBox
        Me.ComboBoxGMNS = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.TextBoxlonGMMIN = New System.Windows.Forms.TextBox
        Me.TextBoxLatGMMIN = New System.Windows.Forms.TextBox
        Me.TextBoxlonGM = New System.Windows.Forms.TextBox
        Me.TextBoxlatGM = New System.Windows.Forms.TextBox
        Me.TabPageG = New System.Windows.Forms.TabPage
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Label8 = New System.Windows.Forms.Label
        Me.ComboBox5 = New System.Windows.Forms.ComboBox
        Me.ComboBox6 = New System.Windows.Forms.ComboBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.TextBoxsologrlon = New System.Windows.Forms.TextBox
        Me.TextBoxsologradoslat = New System.Windows.Forms.TextBox
        Me.TabPageUTM = New System.Windows.Forms.TabPage
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Label28 = New System.Windows.Forms.Label
        Me.ComboBoxUTMIN = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.TextBoxzona = New System.Windows.Forms.TextBox
        Me.TextBoxYUTM = New System.Windows.Forms.TextBox
        Me.TextBoxXUTM = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.TabControl2 = New System.Windows.Forms.TabControl
        Me.TabPageres_GMS = New System.Windows.Forms.TabPage
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Label4 = New System.Windows.Forms.Label
        Me.ComboBoxresew = New System.Windows.Forms.ComboBox
        Me.ComboBoxresns = New System.Windows.Forms.ComboBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.TextBoxreslongd = New System.Windows.Forms.TextBox
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.TextBoxresgrlat = New System.Windows.Forms.TextBox
        Me.TabPageresUTM = New System.Windows.Forms.TabPage
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.Label29 = New System.Windows.Forms.Label
        Me.ComboBoxUTMOUT = New System.Windows.Forms.ComboBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TextBoxRESYUTM = New System.Windows.Forms.TextBox
        Me.TextBoxresxUTM = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.Buttonconvierte = New System.Windows.Forms.Button
        Me.Buttoncierra = New System.Windows.Forms.Button
        Me.TabControlGMSNS.SuspendLayout()
        Me.TabPageGMS.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabPageGM.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TabPageG.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.TabPageUTM.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPageres_GMS.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.TabPageresUTM.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControlGMSNS
        '
        Me.TabControlGMSNS.Controls.Add(Me.TabPageGMS)
        Me.TabControlGMSNS.Controls.Add(Me.TabPageGM)
        Me.TabControlGMSNS.Controls.Add(Me.TabPageG)
        Me.TabControlGMSNS.Controls.Add(Me.TabPageUTM)
        Me.TabControlGMSNS.Location = New System.Drawing.Point(0, 8)
        Me.TabControlGMSNS.Name = "TabControlGMSNS"
        Me.TabControlGMSNS.SelectedIndex = 0
        Me.TabControlGMSNS.Size = New System.Drawing.Size(288, 160)
        Me.TabControlGMSNS.TabIndex = 1
        '
        'TabPageGMS
        '
        Me.TabPageGMS.Controls.Add(Me.Panel1)
        Me.TabPageGMS.Location = New System.Drawing.Point(4, 22)
        Me.TabPageGMS.Name = "TabPageGMS"
        Me.TabPageGMS.Size = New System.Drawing.Size(280, 134)
        Me.TabPageGMS.TabIndex = 0
        Me.TabPageGMS.Text = "Grados Minutos Segundos"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.Label14)
        Me.Panel1.Controls.Add(Me.ComboBoxGMSEW)
        Me.Panel1.Controls.Add(Me.ComboBox1)
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.TextBoxGMSLONSEG)
        Me.Panel1.Controls.Add(Me.TextBoxGMSSEGLAT)
        Me.Panel1.Controls.Add(Me.TextBoxGMSMINLON)
        Me.Panel1.Controls.Add(Me.TextBoxGMSMINLAT)
        Me.Panel1.Controls.Add(Me.TextBoxGMSLONG)
        Me.Panel1.Controls.Add(Me.TextBoxGMSLATG)
        Me.Panel1.Location = New System.Drawing.Point(12, 15)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(256, 104)
        Me.Panel1.TabIndex = 10
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(200, 16)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(48, 16)
        Me.Label14.TabIndex = 22
        Me.Label14.Text = "N/S E/W"
        '
        'ComboBoxGMSEW
        '
        Me.ComboBoxGMSEW.Items.AddRange(New Object() {"E", "W"})
        Me.ComboBoxGMSEW.Location = New System.Drawing.Point(200, 72)
        Me.ComboBoxGMSEW.Name = "ComboBoxGMSEW"
        Me.ComboBoxGMSEW.Size = New System.Drawing.Size(48, 21)
        Me.ComboBoxGMSEW.TabIndex = 21
        Me.ComboBoxGMSEW.Text = "ComboBox2"
        '
        'ComboBox1
        '
        Me.ComboBox1.Items.AddRange(New Object() {"N", "S"})
        Me.ComboBox1.Location = New System.Drawing.Point(200, 40)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(48, 21)
        Me.ComboBox1.TabIndex = 20
        Me.ComboBox1.Text = "ComboBox1"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(0, 76)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(32, 16)
        Me.Label11.TabIndex = 19
        Me.Label11.Text = "Lon:"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(0, 42)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(32, 16)
        Me.Label10.TabIndex = 18
        Me.Label10.Text = "Lat:"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(160, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 16)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "Sg."
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(96, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 16)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Min."
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(32, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 16)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Gr."
        '
        'TextBoxGMSLONSEG
        '
        Me.TextBoxGMSLONSEG.Location = New System.Drawing.Point(160, 72)
        Me.TextBoxGMSLONSEG.Name = "TextBoxGMSLONSEG"
        Me.TextBoxGMSLONSEG.Size = New System.Drawing.Size(32, 20)
        Me.TextBoxGMSLONSEG.TabIndex = 14
        Me.TextBoxGMSLONSEG.Text = ""
        '
        'TextBoxGMSSEGLAT
        '
        Me.TextBoxGMSSEGLAT.Location = New System.Drawing.Point(160, 40)
        Me.TextBoxGMSSEGLAT.Name = "TextBoxGMSSEGLAT"
        Me.TextBoxGMSSEGLAT.Size = New System.Drawing.Size(32, 20)
        Me.TextBoxGMSSEGLAT.TabIndex = 13
        Me.TextBoxGMSSEGLAT.Text = ""
        '
        'TextBoxGMSMINLON
        '
        Me.TextBoxGMSMINLON.Location = New System.Drawing.Point(96, 72)
        Me.TextBoxGMSMINLON.Name = "TextBoxGMSMINLON"
        Me.TextBoxGMSMINLON.Size = New System.Drawing.Size(48, 20)
        Me.TextBoxGMSMINLON.TabIndex = 12
        Me.TextBoxGMSMINLON.Text = ""
        '
        'TextBoxGMSMINLAT
        '
        Me.TextBoxGMSMINLAT.Location = New System.Drawing.Point(96, 40)
        Me.TextBoxGMSMINLAT.Name = "TextBoxGMSMINLAT"
        Me.TextBoxGMSMINLAT.Size = New System.Drawing.Size(48, 20)
        Me.TextBoxGMSMINLAT.TabIndex = 11
        Me.TextBoxGMSMINLAT.Text = ""
        '
        'TextBoxGMSLONG
        '
        Me.TextBoxGMSLONG.Location = New System.Drawing.Point(32, 72)
        Me.TextBoxGMSLONG.Name = "TextBoxGMSLONG"
        Me.TextBoxGMSLONG.Size = New System.Drawing.Size(48, 20)
        Me.TextBoxGMSLONG.TabIndex = 10
        Me.TextBoxGMSLONG.Text = ""
        '
        'TextBoxGMSLATG
        '
        Me.TextBoxGMSLATG.Location = New System.Drawing.Point(32, 40)
        Me.TextBoxGMSLATG.Name = "TextBoxGMSLATG"
        Me.TextBoxGMSLATG.Size = New System.Drawing.Size(48, 20)
        Me.TextBoxGMSLATG.TabIndex = 9
        Me.TextBoxGMSLATG.Text = ""
        '
        'TabPageGM
        '
        Me.TabPageGM.Controls.Add(Me.Panel2)
        Me.TabPageGM.Location = New System.Drawing.Point(4, 22)
        Me.TabPageGM.Name = "TabPageGM"
        Me.TabPageGM.Size = New System.Drawing.Size(280, 134)
        Me.TabPageGM.TabIndex = 1
        Me.TabPageGM.Text = "Grados Minutos"
        Me.TabPageGM.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.ComboBoxGMEW)
        Me.Panel2.Controls.Add(Me.ComboBoxGMNS)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.Label12)
        Me.Panel2.Controls.Add(Me.Label15)
        Me.Panel2.Controls.Add(Me.Label16)
        Me.Panel2.Controls.Add(Me.TextBoxlonGMMIN)
        Me.Panel2.Controls.Add(Me.TextBoxLatGMMIN)
        Me.Panel2.Controls.Add(Me.TextBoxlonGM)
        Me.Panel2.Controls.Add(Me.TextBoxlatGM)
        Me.Panel2.Location = New System.Drawing.Point(12, 15)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(256, 104)
        Me.Panel2.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(200, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 16)
        Me.Label5.TabIndex = 22
        Me.Label5.Text = "N/S E/W"
        '
        'ComboBoxGMEW
        '
        Me.ComboBoxGMEW.Items.AddRange(New Object() {"E", "W"})
        Me.ComboBoxGMEW.Location = New System.Drawing.Point(200, 72)
        Me.ComboBoxGMEW.Name = "ComboBoxGMEW"
        Me.ComboBoxGMEW.Size = New System.Drawing.Size(48, 21)
        Me.ComboBoxGMEW.TabIndex = 21
        Me.ComboBoxGMEW.Text = "ComboBox2"
        '
        'ComboBoxGMNS
        '
        Me.ComboBoxGMNS.Items.AddRange(New Object() {"N", "S"})
        Me.ComboBoxGMNS.Location = New System.Drawing.Point(200, 40)
        Me.ComboBoxGMNS.Name = "ComboBoxGMNS"
        Me.ComboBoxGMNS.Size = New System.Drawing.Size(48, 21)
        Me.ComboBoxGMNS.TabIndex = 20
        Me.ComboBoxGMNS.Text = "ComboBox1"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(0, 76)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(32, 16)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "Lon:"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(0, 42)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(32, 16)
        Me.Label12.TabIndex = 18
        Me.Label12.Text = "Lat:"
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(96, 16)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(40, 16)
        Me.Label15.TabIndex = 16
        Me.Label15.Text = "Min."
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(32, 16)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(40, 16)
        Me.Label16.TabIndex = 15
        Me.Label16.Text = "Gr."
        '
        'TextBoxlonGMMIN
        '
        Me.TextBoxlonGMMIN.Location = New System.Drawing.Point(96, 72)
        Me.TextBoxlonGMMIN.Name = "TextBoxlonGMMIN"
        Me.TextBoxlonGMMIN.Size = New System.Drawing.Size(96, 20)
        Me.TextBoxlonGMMIN.TabIndex = 12
        Me.TextBoxlonGMMIN.Text = ""
        '
        'TextBoxLatGMMIN
        '
        Me.TextBoxLatGMMIN.Location = New System.Drawing.Point(96, 40)
        Me.TextBoxLatGMMIN.Name = "TextBoxLatGMMIN"
        Me.TextBoxLatGMMIN.Size = New System.Drawing.Size(96, 20)
        Me.TextBoxLatGMMIN.TabIndex = 11
        Me.TextBoxLatGMMIN.Text = ""
        '
        'TextBoxlonGM
        '
        Me.TextBoxlonGM.Location = New System.Drawing.Point(32, 72)
        Me.TextBoxlonGM.Name = "TextBoxlonGM"
        Me.TextBoxlonGM.Size = New System.Drawing.Size(48, 20)
        Me.TextBoxlonGM.TabIndex = 10
        Me.TextBoxlonGM.Text = ""
        '
        'TextBoxlatGM
        '
        Me.TextBoxlatGM.Location = New System.Drawing.Point(32, 40)
        Me.TextBoxlatGM.Name = "TextBoxlatGM"
        Me.TextBoxlatGM.Size = New System.Drawing.Size(48, 20)
        Me.TextBoxlatGM.TabIndex = 9
        Me.TextBoxlatGM.Text = ""
        '
        'TabPageG
        '
        Me.TabPageG.Controls.Add(Me.Panel3)
        Me.TabPageG.Location = New System.Drawing.Point(4, 22)
        Me.TabPageG.Name = "TabPageG"
        Me.TabPageG.Size = New System.Drawing.Size(280, 134)
        Me.TabPageG.TabIndex = 2
        Me.TabPageG.Text = "Grados"
        Me.TabPageG.Visible = False
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel3.Controls.Add(Me.Label8)
        Me.Panel3.Controls.Add(Me.ComboBox5)
        Me.Panel3.Controls.Add(Me.ComboBox6)
        Me.Panel3.Controls.Add(Me.Label17)
        Me.Panel3.Controls.Add(Me.Label18)
        Me.Panel3.Controls.Add(Me.Label21)
        Me.Panel3.Controls.Add(Me.TextBoxsologrlon)
        Me.Panel3.Controls.Add(Me.TextBoxsologradoslat)
        Me.Panel3.Location = New System.Drawing.Point(12, 15)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(256, 104)
        Me.Panel3.TabIndex = 10
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(200, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(48, 16)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "N/S E/W"
        '
        'ComboBox5
        '
        Me.ComboBox5.Items.AddRange(New Object() {"E", "W"})
        Me.ComboBox5.Location = New System.Drawing.Point(200, 72)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(48, 21)
        Me.ComboBox5.TabIndex = 21
        Me.ComboBox5.Text = "ComboBox2"
        '
        'ComboBox6
        '
        Me.ComboBox6.Items.AddRange(New Object() {"N", "S"})
        Me.ComboBox6.Location = New System.Drawing.Point(200, 40)
        Me.ComboBox6.Name = "ComboBox6"
        Me.ComboBox6.Size = New System.Drawing.Size(48, 21)
        Me.ComboBox6.TabIndex = 20
        Me.ComboBox6.Text = "ComboBox1"
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(0, 76)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(32, 16)
        Me.Label17.TabIndex = 19
        Me.Label17.Text = "Lon:"
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(0, 42)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(32, 16)
        Me.Label18.TabIndex = 18
        Me.Label18.Text = "Lat:"
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(32, 16)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(40, 16)
        Me.Label21.TabIndex = 15
        Me.Label21.Text = "Gr."
        '
        'TextBoxsologrlon
        '
        Me.TextBoxsologrlon.Location = New System.Drawing.Point(32, 72)
        Me.TextBoxsologrlon.Name = "TextBoxsologrlon"
        Me.TextBoxsologrlon.Size = New System.Drawing.Size(152, 20)
        Me.TextBoxsologrlon.TabIndex = 10
        Me.TextBoxsologrlon.Text = ""
        '
        'TextBoxsologradoslat
        '
        Me.TextBoxsologradoslat.Location = New System.Drawing.Point(32, 40)
        Me.TextBoxsologradoslat.Name = "TextBoxsologradoslat"
        Me.TextBoxsologradoslat.Size = New System.Drawing.Size(152, 20)
        Me.TextBoxsologradoslat.TabIndex = 9
        Me.TextBoxsologradoslat.Text = ""
        '
        'TabPageUTM
        '
        Me.TabPageUTM.Controls.Add(Me.Panel4)
        Me.TabPageUTM.Location = New System.Drawing.Point(4, 22)
        Me.TabPageUTM.Name = "TabPageUTM"
        Me.TabPageUTM.Size = New System.Drawing.Size(280, 134)
        Me.TabPageUTM.TabIndex = 3
        Me.TabPageUTM.Text = "UTM"
        Me.TabPageUTM.Visible = False
        '
        'Panel4
        '
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel4.Controls.Add(Me.Label28)
        Me.Panel4.Controls.Add(Me.ComboBoxUTMIN)
        Me.Panel4.Controls.Add(Me.Label7)
        Me.Panel4.Controls.Add(Me.Label9)
        Me.Panel4.Controls.Add(Me.Label22)
        Me.Panel4.Controls.Add(Me.TextBoxzona)
        Me.Panel4.Controls.Add(Me.TextBoxYUTM)
        Me.Panel4.Controls.Add(Me.TextBoxXUTM)
        Me.Panel4.Controls.Add(Me.Label23)
        Me.Panel4.Location = New System.Drawing.Point(12, 15)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(256, 104)
        Me.Panel4.TabIndex = 10
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(173, 75)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(30, 16)
        Me.Label28.TabIndex = 24
        Me.Label28.Text = "N/S"
        '
        'ComboBoxUTMIN
        '
        Me.ComboBoxUTMIN.Items.AddRange(New Object() {"N", "S"})
        Me.ComboBoxUTMIN.Location = New System.Drawing.Point(203, 72)
        Me.ComboBoxUTMIN.Name = "ComboBoxUTMIN"
        Me.ComboBoxUTMIN.Size = New System.Drawing.Size(48, 21)
        Me.ComboBoxUTMIN.TabIndex = 23
        Me.ComboBoxUTMIN.Text = "ComboBox2"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(0, 76)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(32, 16)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "Y:"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(0, 42)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(32, 16)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "X:"
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(8, 16)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(192, 16)
        Me.Label22.TabIndex = 17
        Me.Label22.Text = "Coordeenadas UTM"
        '
        'TextBoxzona
        '
        Me.TextBoxzona.Location = New System.Drawing.Point(208, 40)
        Me.TextBoxzona.Name = "TextBoxzona"
        Me.TextBoxzona.Size = New System.Drawing.Size(40, 20)
        Me.TextBoxzona.TabIndex = 14
        Me.TextBoxzona.Text = ""
        '
        'TextBoxYUTM
        '
        Me.TextBoxYUTM.Location = New System.Drawing.Point(32, 72)
        Me.TextBoxYUTM.Name = "TextBoxYUTM"
        Me.TextBoxYUTM.Size = New System.Drawing.Size(120, 20)
        Me.TextBoxYUTM.TabIndex = 10
        Me.TextBoxYUTM.Text = ""
        '
        'TextBoxXUTM
        '
        Me.TextBoxXUTM.Location = New System.Drawing.Point(32, 40)
        Me.TextBoxXUTM.Name = "TextBoxXUTM"
        Me.TextBoxXUTM.Size = New System.Drawing.Size(120, 20)
        Me.TextBoxXUTM.TabIndex = 9
        Me.TextBoxXUTM.Text = ""
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(169, 41)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(40, 16)
        Me.Label23.TabIndex = 22
        Me.Label23.Text = "Zona:"
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPageres_GMS)
        Me.TabControl2.Controls.Add(Me.TabPageresUTM)
        Me.TabControl2.Location = New System.Drawing.Point(368, 8)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(288, 160)
        Me.TabControl2.TabIndex = 2
        '
        'TabPageres_GMS
        '
        Me.TabPageres_GMS.Controls.Add(Me.Panel5)
        Me.TabPageres_GMS.Location = New System.Drawing.Point(4, 22)
        Me.TabPageres_GMS.Name = "TabPageres_GMS"
        Me.TabPageres_GMS.Size = New System.Drawing.Size(280, 134)
        Me.TabPageres_GMS.TabIndex = 2
        Me.TabPageres_GMS.Text = "Datos GMS"
        Me.TabPageres_GMS.ToolTipText = "Muestra los resultados en formato decimal"
        Me.TabPageres_GMS.Visible = False
        '
        'Panel5
        '
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel5.Controls.Add(Me.Label4)
        Me.Panel5.Controls.Add(Me.ComboBoxresew)
        Me.Panel5.Controls.Add(Me.ComboBoxresns)
        Me.Panel5.Controls.Add(Me.Label13)
        Me.Panel5.Controls.Add(Me.Label19)
        Me.Panel5.Controls.Add(Me.Label20)
        Me.Panel5.Controls.Add(Me.TextBoxreslongd)
        Me.Panel5.Controls.Add(Me.TextBoxresgrlat)
        Me.Panel5.Location = New System.Drawing.Point(12, 16)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(256, 104)
        Me.Panel5.TabIndex = 11
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(200, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 16)
        Me.Label4.TabIndex = 22
        Me.Label4.Text = "N/S E/W"
        '
        'ComboBoxresew
        '
        Me.ComboBoxresew.Items.AddRange(New Object() {"E", "W"})
        Me.ComboBoxresew.Location = New System.Drawing.Point(200, 72)
        Me.ComboBoxresew.Name = "ComboBoxresew"
        Me.ComboBoxresew.Size = New System.Drawing.Size(48, 21)
        Me.ComboBoxresew.TabIndex = 21
        Me.ComboBoxresew.Text = "ComboBox2"
        '
        'ComboBoxresns
        '
        Me.ComboBoxresns.Items.AddRange(New Object() {"N", "S"})
        Me.ComboBoxresns.Location = New System.Drawing.Point(200, 40)
        Me.ComboBoxresns.Name = "ComboBoxresns"
        Me.ComboBoxresns.Size = New System.Drawing.Size(48, 21)
        Me.ComboBoxresns.TabIndex = 20
        Me.ComboBoxresns.Text = "ComboBox1"
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(0, 76)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(32, 16)
        Me.Label13.TabIndex = 19
        Me.Label13.Text = "Lon:"
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(0, 42)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(32, 16)
        Me.Label19.TabIndex = 18
        Me.Label19.Text = "Lat:"
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(0, 16)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(224, 16)
        Me.Label20.TabIndex = 15
        Me.Label20.Text = "(Boton derecho para definir vista)"
        '
        'TextBoxreslongd
        '
        Me.TextBoxreslongd.ContextMenu = Me.ContextMenu1
        Me.TextBoxreslongd.Location = New System.Drawing.Point(40, 72)
        Me.TextBoxreslongd.Name = "TextBoxreslongd"
        Me.TextBoxreslongd.Size = New System.Drawing.Size(152, 20)
        Me.TextBoxreslongd.TabIndex = 10
        Me.TextBoxreslongd.Text = ""
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2, Me.MenuItem3})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.Text = "Grados, Minutos, Segundos"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.Text = "Grados, Minutos"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 2
        Me.MenuItem3.Text = "Grados"
        '
        'TextBoxresgrlat
        '
        Me.TextBoxresgrlat.ContextMenu = Me.ContextMenu1
        Me.TextBoxresgrlat.Location = New System.Drawing.Point(40, 40)
        Me.TextBoxresgrlat.Name = "TextBoxresgrlat"
        Me.TextBoxresgrlat.Size = New System.Drawing.Size(152, 20)
        Me.TextBoxresgrlat.TabIndex = 9
        Me.TextBoxresgrlat.Text = ""
        '
        'TabPageresUTM
        '
        Me.TabPageresUTM.Controls.Add(Me.Panel6)
        Me.TabPageresUTM.Location = New System.Drawing.Point(4, 22)
        Me.TabPageresUTM.Name = "TabPageresUTM"
        Me.TabPageresUTM.Size = New System.Drawing.Size(280, 134)
        Me.TabPageresUTM.TabIndex = 3
        Me.TabPageresUTM.Text = "UTM"
        Me.TabPageresUTM.ToolTipText = "Resultados en UTM"
        Me.TabPageresUTM.Visible = False
        '
        'Panel6
        '
        Me.Panel6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel6.Controls.Add(Me.Label29)
        Me.Panel6.Controls.Add(Me.ComboBoxUTMOUT)
        Me.Panel6.Controls.Add(Me.Label24)
        Me.Panel6.Controls.Add(Me.Label25)
        Me.Panel6.Controls.Add(Me.Label26)
        Me.Panel6.Controls.Add(Me.TextBox1)
        Me.Panel6.Controls.Add(Me.TextBoxRESYUTM)
        Me.Panel6.Controls.Add(Me.TextBoxresxUTM)
        Me.Panel6.Controls.Add(Me.Label27)
        Me.Panel6.Location = New System.Drawing.Point(12, 15)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(256, 104)
        Me.Panel6.TabIndex = 11
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(173, 76)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(30, 16)
        Me.Label29.TabIndex = 25
        Me.Label29.Text = "N/S"
        '
        'ComboBoxUTMOUT
        '
        Me.ComboBoxUTMOUT.Items.AddRange(New Object() {"N", "S"})
        Me.ComboBoxUTMOUT.Location = New System.Drawing.Point(203, 72)
        Me.ComboBoxUTMOUT.Name = "ComboBoxUTMOUT"
        Me.ComboBoxUTMOUT.Size = New System.Drawing.Size(48, 21)
        Me.ComboBoxUTMOUT.TabIndex = 24
        Me.ComboBoxUTMOUT.Text = "ComboBox2"
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(0, 76)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(32, 16)
        Me.Label24.TabIndex = 19
        Me.Label24.Text = "Y:"
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(0, 42)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(32, 16)
        Me.Label25.TabIndex = 18
        Me.Label25.Text = "X:"
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(8, 16)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(192, 16)
        Me.Label26.TabIndex = 17
        Me.Label26.Text = "Coordeenadas UTM"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(208, 40)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(40, 20)
        Me.TextBox1.TabIndex = 14
        Me.TextBox1.Text = ""
        '
        'TextBoxRESYUTM
        '
        Me.TextBoxRESYUTM.Location = New System.Drawing.Point(32, 72)
        Me.TextBoxRESYUTM.Name = "TextBoxRESYUTM"
        Me.TextBoxRESYUTM.Size = New System.Drawing.Size(120, 20)
        Me.TextBoxRESYUTM.TabIndex = 10
        Me.TextBoxRESYUTM.Text = ""
        '
        'TextBoxresxUTM
        '
        Me.TextBoxresxUTM.Location = New System.Drawing.Point(32, 40)
        Me.TextBoxresxUTM.Name = "TextBoxresxUTM"
        Me.TextBoxresxUTM.Size = New System.Drawing.Size(120, 20)
        Me.TextBoxresxUTM.TabIndex = 9
        Me.TextBoxresxUTM.Text = ""
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(169, 41)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(40, 16)
        Me.Label27.TabIndex = 22
        Me.Label27.Text = "Zona:"
        '
        'Buttonconvierte
        '
        Me.Buttonconvierte.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Buttonconvierte.Location = New System.Drawing.Point(296, 56)
        Me.Buttonconvierte.Name = "Buttonconvierte"
        Me.Buttonconvierte.Size = New System.Drawing.Size(64, 24)
        Me.Buttonconvierte.TabIndex = 3
        Me.Buttonconvierte.Text = "Convierte"
        '
        'Buttoncierra
        '
        Me.Buttoncierra.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Buttoncierra.Location = New System.Drawing.Point(296, 99)
        Me.Buttoncierra.Name = "Buttoncierra"
        Me.Buttoncierra.Size = New System.Drawing.Size(64, 24)
        Me.Buttoncierra.TabIndex = 4
        Me.Buttoncierra.Text = "Cerrar"
        '
        'FrmConversor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(656, 182)
        Me.Controls.Add(Me.Buttoncierra)
        Me.Controls.Add(Me.Buttonconvierte)
        Me.Controls.Add(Me.TabControl2)
        Me.Controls.Add(Me.TabControlGMSNS)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FrmConversor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Conversor coordenadas"
        Me.TabControlGMSNS.ResumeLayout(False)
        Me.TabPageGMS.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.TabPageGM.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.TabPageG.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.TabPageUTM.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabPageres_GMS.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.TabPageresUTM.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
