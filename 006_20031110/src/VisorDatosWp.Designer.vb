Partial Public Class VisorDatosWp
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

    Private components As System.ComponentModel.IContainer

    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents CTxMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents ButtonItem1 As TD.SandBar.ButtonItem
    Friend WithEvents ButtonItem2 As TD.SandBar.ButtonItem
    Friend WithEvents ButtonItem4 As TD.SandBar.ButtonItem
    Friend WithEvents ButtonItem5 As TD.SandBar.ButtonItem
    Friend WithEvents DGWaypoint As System.Windows.Forms.DataGrid
    Friend WithEvents ContextMenuBarItem1 As TD.SandBar.ContextMenuBarItem
    Friend WithEvents MenuButtonItem1 As TD.SandBar.MenuButtonItem
    Friend WithEvents SandBarManager1 As TD.SandBar.SandBarManager
    Friend WithEvents leftSandBarDock As TD.SandBar.ToolBarContainer
    Friend WithEvents rightSandBarDock As TD.SandBar.ToolBarContainer
    Friend WithEvents bottomSandBarDock As TD.SandBar.ToolBarContainer
    Friend WithEvents topSandBarDock As TD.SandBar.ToolBarContainer
    Friend WithEvents ToolBar2 As TD.SandBar.ToolBar
    Friend WithEvents BIEliminaWp As TD.SandBar.ButtonItem
    Friend WithEvents ButtonItem3 As TD.SandBar.ButtonItem
    Friend WithEvents BItemWpSelec As TD.SandBar.ButtonItem
    Friend WithEvents ToolBar1 As TD.SandBar.ToolBar
    Friend WithEvents ButtonItem6 As TD.SandBar.ButtonItem
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents BItemNewFile As TD.SandBar.ButtonItem
    Friend WithEvents MenuBar1 As TD.SandBar.MenuBar
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(VisorDatosWp))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.CTxMenu = New System.Windows.Forms.ContextMenu()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ToolBar2 = New TD.SandBar.ToolBar()
        Me.BIEliminaWp = New TD.SandBar.ButtonItem()
        Me.ButtonItem3 = New TD.SandBar.ButtonItem()
        Me.BItemWpSelec = New TD.SandBar.ButtonItem()
        Me.ButtonItem1 = New TD.SandBar.ButtonItem()
        Me.ButtonItem2 = New TD.SandBar.ButtonItem()
        Me.ButtonItem4 = New TD.SandBar.ButtonItem()
        Me.ButtonItem5 = New TD.SandBar.ButtonItem()
        Me.ContextMenuBarItem1 = New TD.SandBar.ContextMenuBarItem()
        Me.MenuButtonItem1 = New TD.SandBar.MenuButtonItem()
        Me.DGWaypoint = New System.Windows.Forms.DataGrid()
        Me.SandBarManager1 = New TD.SandBar.SandBarManager()
        Me.bottomSandBarDock = New TD.SandBar.ToolBarContainer()
        Me.leftSandBarDock = New TD.SandBar.ToolBarContainer()
        Me.rightSandBarDock = New TD.SandBar.ToolBarContainer()
        Me.topSandBarDock = New TD.SandBar.ToolBarContainer()
        Me.ToolBar1 = New TD.SandBar.ToolBar()
        Me.BItemNewFile = New TD.SandBar.ButtonItem()
        Me.ButtonItem6 = New TD.SandBar.ButtonItem()
        Me.MenuBar1 = New TD.SandBar.MenuBar()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.DGWaypoint, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'CTxMenu
        '
        Me.CTxMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2, Me.MenuItem3})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.Text = "Editar Waypoint"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.Text = "Nuevo Waypoint"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 2
        Me.MenuItem3.Text = "Eliminar Waypoint"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.TreeView1)
        Me.Panel1.Location = New System.Drawing.Point(0, 26)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(216, 470)
        Me.Panel1.TabIndex = 2
        '
        'TreeView1
        '
        Me.TreeView1.AllowDrop = True
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.ImageList = Me.ImageList1
        Me.TreeView1.LabelEdit = True
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Nodes.AddRange(New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("Waypoints", 0, 1)})
        Me.MenuBar1.SetSandBarMenu(Me.TreeView1, Me.ContextMenuBarItem1)
        Me.TreeView1.SelectedImageIndex = 1
        Me.TreeView1.Size = New System.Drawing.Size(216, 470)
        Me.TreeView1.TabIndex = 7
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.Controls.Add(Me.ToolBar2)
        Me.Panel2.Location = New System.Drawing.Point(216, 26)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(480, 24)
        Me.Panel2.TabIndex = 3
        '
        'ToolBar2
        '
        Me.ToolBar2.Buttons.AddRange(New TD.SandBar.ToolbarItemBase() {Me.BIEliminaWp, Me.ButtonItem3, Me.BItemWpSelec})
        Me.ToolBar2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolBar2.Guid = New System.Guid("f31a48a2-b108-4b45-a8aa-ab87faf18e29")
        Me.ToolBar2.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar2.Name = "ToolBar2"
        Me.ToolBar2.Size = New System.Drawing.Size(480, 26)
        Me.ToolBar2.TabIndex = 5
        Me.ToolBar2.Text = "ToolBar2"
        '
        'BIEliminaWp
        '
        Me.BIEliminaWp.Icon = CType(resources.GetObject("BIEliminaWp.Icon"), System.Drawing.Icon)
        Me.BIEliminaWp.Text = "Eliminar Waypoints"
        Me.BIEliminaWp.ToolTipText = "Eliminar Waypoints"
        '
        'ButtonItem3
        '
        Me.ButtonItem3.Icon = CType(resources.GetObject("ButtonItem3.Icon"), System.Drawing.Icon)
        Me.ButtonItem3.Text = "Nuevo Waypoint"
        Me.ButtonItem3.ToolTipText = "Nuevo Waypoint"
        '
        'BItemWpSelec
        '
        Me.BItemWpSelec.Icon = CType(resources.GetObject("BItemWpSelec.Icon"), System.Drawing.Icon)
        Me.BItemWpSelec.Text = "Enviar Waypoints Seleccionados"
        '
        'ButtonItem1
        '
        Me.ButtonItem1.Icon = CType(resources.GetObject("ButtonItem1.Icon"), System.Drawing.Icon)
        Me.ButtonItem1.Text = "Insertar Carpeta"
        Me.ButtonItem1.ToolTipText = "Insertar Carpeta"
        '
        'ButtonItem2
        '
        Me.ButtonItem2.Icon = CType(resources.GetObject("ButtonItem2.Icon"), System.Drawing.Icon)
        Me.ButtonItem2.ImageIndex = 3
        Me.ButtonItem2.Text = "Eliminar Carpeta"
        Me.ButtonItem2.ToolTipText = "Eliminar Carpeta"
        '
        'ButtonItem4
        '
        Me.ButtonItem4.Icon = CType(resources.GetObject("ButtonItem4.Icon"), System.Drawing.Icon)
        Me.ButtonItem4.Text = "Guardar Waypoints"
        Me.ButtonItem4.ToolTipText = "Guardar Waypoints"
        '
        'ButtonItem5
        '
        Me.ButtonItem5.Icon = CType(resources.GetObject("ButtonItem5.Icon"), System.Drawing.Icon)
        Me.ButtonItem5.ImageIndex = 4
        Me.ButtonItem5.Text = "Enviar Waypoints"
        Me.ButtonItem5.ToolTipText = "Enviar Waypoints al GPS"
        '
        'ContextMenuBarItem1
        '
        Me.ContextMenuBarItem1.MenuItems.AddRange(New TD.SandBar.MenuButtonItem() {Me.MenuButtonItem1})
        '
        'MenuButtonItem1
        '
        Me.MenuButtonItem1.Text = "Enviar Waypoint"
        '
        'DGWaypoint
        '
        Me.DGWaypoint.AllowDrop = True
        Me.DGWaypoint.AlternatingBackColor = System.Drawing.Color.LightGray
        Me.DGWaypoint.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGWaypoint.BackColor = System.Drawing.Color.DarkGray
        Me.DGWaypoint.CaptionBackColor = System.Drawing.Color.White
        Me.DGWaypoint.CaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.DGWaypoint.CaptionForeColor = System.Drawing.Color.Navy
        Me.DGWaypoint.DataMember = ""
        Me.DGWaypoint.ForeColor = System.Drawing.Color.Black
        Me.DGWaypoint.GridLineColor = System.Drawing.Color.Black
        Me.DGWaypoint.GridLineStyle = System.Windows.Forms.DataGridLineStyle.None
        Me.DGWaypoint.HeaderBackColor = System.Drawing.Color.Silver
        Me.DGWaypoint.HeaderForeColor = System.Drawing.Color.Black
        Me.DGWaypoint.LinkColor = System.Drawing.Color.Navy
        Me.DGWaypoint.Location = New System.Drawing.Point(216, 50)
        Me.DGWaypoint.Name = "DGWaypoint"
        Me.DGWaypoint.ReadOnly = True
        Me.DGWaypoint.Size = New System.Drawing.Size(480, 446)
        Me.DGWaypoint.TabIndex = 11
        '
        'SandBarManager1
        '
        Me.SandBarManager1.BottomContainer = Me.bottomSandBarDock
        Me.SandBarManager1.LeftContainer = Me.leftSandBarDock
        Me.SandBarManager1.OwnerForm = Me
        Me.SandBarManager1.RightContainer = Me.rightSandBarDock
        Me.SandBarManager1.TopContainer = Me.topSandBarDock
        '
        'bottomSandBarDock
        '
        Me.bottomSandBarDock.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.bottomSandBarDock.Location = New System.Drawing.Point(0, 534)
        Me.bottomSandBarDock.Manager = Me.SandBarManager1
        Me.bottomSandBarDock.Name = "bottomSandBarDock"
        Me.bottomSandBarDock.Size = New System.Drawing.Size(696, 0)
        Me.bottomSandBarDock.TabIndex = 8
        '
        'leftSandBarDock
        '
        Me.leftSandBarDock.Dock = System.Windows.Forms.DockStyle.Left
        Me.leftSandBarDock.Location = New System.Drawing.Point(0, 24)
        Me.leftSandBarDock.Manager = Me.SandBarManager1
        Me.leftSandBarDock.Name = "leftSandBarDock"
        Me.leftSandBarDock.Size = New System.Drawing.Size(0, 510)
        Me.leftSandBarDock.TabIndex = 6
        '
        'rightSandBarDock
        '
        Me.rightSandBarDock.Dock = System.Windows.Forms.DockStyle.Right
        Me.rightSandBarDock.Location = New System.Drawing.Point(696, 24)
        Me.rightSandBarDock.Manager = Me.SandBarManager1
        Me.rightSandBarDock.Name = "rightSandBarDock"
        Me.rightSandBarDock.Size = New System.Drawing.Size(0, 510)
        Me.rightSandBarDock.TabIndex = 7
        '
        'topSandBarDock
        '
        Me.topSandBarDock.Dock = System.Windows.Forms.DockStyle.Top
        Me.topSandBarDock.Location = New System.Drawing.Point(0, 24)
        Me.topSandBarDock.Manager = Me.SandBarManager1
        Me.topSandBarDock.Name = "topSandBarDock"
        Me.topSandBarDock.Size = New System.Drawing.Size(696, 0)
        Me.topSandBarDock.TabIndex = 9
        '
        'ToolBar1
        '
        Me.ToolBar1.Buttons.AddRange(New TD.SandBar.ToolbarItemBase() {Me.ButtonItem1, Me.ButtonItem2, Me.ButtonItem4, Me.ButtonItem5, Me.BItemNewFile})
        Me.ToolBar1.Guid = New System.Guid("b6a50361-d732-4773-b1e8-ca94b80285a9")
        Me.ToolBar1.Location = New System.Drawing.Point(0, 24)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.Size = New System.Drawing.Size(696, 26)
        Me.ToolBar1.TabIndex = 10
        Me.ToolBar1.Text = "ToolBar1"
        '
        'BItemNewFile
        '
        Me.BItemNewFile.Text = "Nuevo Archivo"
        '
        'MenuBar1
        '
        Me.MenuBar1.Buttons.AddRange(New TD.SandBar.ToolbarItemBase() {Me.ContextMenuBarItem1})
        Me.MenuBar1.Guid = New System.Guid("e5acada4-b7f3-47a8-99b8-2c9bb3b5dda6")
        Me.MenuBar1.Location = New System.Drawing.Point(0, 0)
        Me.MenuBar1.Name = "MenuBar1"
        Me.MenuBar1.Size = New System.Drawing.Size(696, 24)
        Me.MenuBar1.TabIndex = 12
        Me.MenuBar1.Text = "MenuBar1"
        Me.MenuBar1.Visible = False
        '
        'VisorDatosWp
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(696, 534)
        Me.Controls.Add(Me.ToolBar1)
        Me.Controls.Add(Me.DGWaypoint)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.leftSandBarDock)
        Me.Controls.Add(Me.rightSandBarDock)
        Me.Controls.Add(Me.bottomSandBarDock)
        Me.Controls.Add(Me.topSandBarDock)
        Me.Controls.Add(Me.MenuBar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "VisorDatosWp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = ".:Visor de Datos Waypoint:."
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.DGWaypoint, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
