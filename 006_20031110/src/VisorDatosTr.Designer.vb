Partial Class VisorDatosTr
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

    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
    Friend WithEvents BItemGuardaTrk As TD.SandBar.ButtonItem
    Friend WithEvents BItemEnviaTrk As TD.SandBar.ButtonItem
    Friend WithEvents BItemEliminaCarp As TD.SandBar.ButtonItem
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents ToolBar2 As TD.SandBar.ToolBar
    Friend WithEvents BIEliminaPto As TD.SandBar.ButtonItem
    Friend WithEvents BItemVisorTracks As TD.SandBar.ButtonItem
    Friend WithEvents MenuButtonItem1 As TD.SandBar.ButtonItem
    Friend WithEvents SandBarManager1 As TD.SandBar.SandBarManager
    Friend WithEvents leftSandBarDock As TD.SandBar.ToolBarContainer
    Friend WithEvents rightSandBarDock As TD.SandBar.ToolBarContainer
    Friend WithEvents bottomSandBarDock As TD.SandBar.ToolBarContainer
    Friend WithEvents ContextMenuBarItem1 As TD.SandBar.ContextMenuBarItem
    Friend WithEvents MenuButtonItem2 As TD.SandBar.MenuButtonItem
    Friend WithEvents MBItemICarpet As TD.SandBar.ButtonItem
    Friend WithEvents ToolBar1 As TD.SandBar.ToolBar
    Friend WithEvents ButtonItem1 As TD.SandBar.ButtonItem
    Friend WithEvents BItemNewFile As TD.SandBar.ButtonItem
    Friend WithEvents MenuBar1 As TD.SandBar.MenuBar

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(VisorDatosTr))
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.ToolBar2 = New TD.SandBar.ToolBar
        Me.BIEliminaPto = New TD.SandBar.ButtonItem
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.BItemGuardaTrk = New TD.SandBar.ButtonItem
        Me.BItemEnviaTrk = New TD.SandBar.ButtonItem
        Me.BItemEliminaCarp = New TD.SandBar.ButtonItem
        Me.BItemVisorTracks = New TD.SandBar.ButtonItem
        Me.DataGrid1 = New System.Windows.Forms.DataGrid
        Me.ContextMenuBarItem1 = New TD.SandBar.ContextMenuBarItem
        Me.MenuButtonItem2 = New TD.SandBar.MenuButtonItem
        Me.MBItemICarpet = New TD.SandBar.ButtonItem
        Me.MenuButtonItem1 = New TD.SandBar.ButtonItem
        Me.SandBarManager1 = New TD.SandBar.SandBarManager
        Me.bottomSandBarDock = New TD.SandBar.ToolBarContainer
        Me.leftSandBarDock = New TD.SandBar.ToolBarContainer
        Me.rightSandBarDock = New TD.SandBar.ToolBarContainer
        Me.ToolBar1 = New TD.SandBar.ToolBar
        Me.BItemNewFile = New TD.SandBar.ButtonItem
        Me.ButtonItem1 = New TD.SandBar.ButtonItem
        Me.MenuBar1 = New TD.SandBar.MenuBar
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.Controls.Add(Me.ToolBar2)
        Me.Panel2.Location = New System.Drawing.Point(208, 26)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(488, 24)
        Me.Panel2.TabIndex = 6
        '
        'ToolBar2
        '
        Me.ToolBar2.Buttons.AddRange(New TD.SandBar.ToolbarItemBase() {Me.BIEliminaPto})
        Me.ToolBar2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolBar2.Guid = New System.Guid("f31a48a2-b108-4b45-a8aa-ab87faf18e29")
        Me.ToolBar2.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar2.Name = "ToolBar2"
        Me.ToolBar2.Size = New System.Drawing.Size(488, 26)
        Me.ToolBar2.TabIndex = 4
        Me.ToolBar2.Text = "ToolBar2"
        '
        'BIEliminaPto
        '
        Me.BIEliminaPto.Icon = CType(resources.GetObject("BIEliminaPto.Icon"), System.Drawing.Icon)
        Me.BIEliminaPto.Text = "Eliminar Puntos Tracks"
        Me.BIEliminaPto.ToolTipText = "Eliminar Puntos Tracks"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.TreeView1)
        Me.Panel1.Location = New System.Drawing.Point(0, 26)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(208, 470)
        Me.Panel1.TabIndex = 5
        '
        'TreeView1
        '
        Me.TreeView1.AllowDrop = True
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.ImageList = Me.ImageList1
        Me.TreeView1.LabelEdit = True
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Nodes.AddRange(New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("Tracks", 0, 1)})
        Me.MenuBar1.SetSandBarMenu(Me.TreeView1, Me.ContextMenuBarItem1)
        Me.TreeView1.SelectedImageIndex = 1
        Me.TreeView1.Size = New System.Drawing.Size(208, 470)
        Me.TreeView1.TabIndex = 4
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'BItemGuardaTrk
        '
        Me.BItemGuardaTrk.Icon = CType(resources.GetObject("BItemGuardaTrk.Icon"), System.Drawing.Icon)
        Me.BItemGuardaTrk.Text = "Guardar Archivo Tracks"
        Me.BItemGuardaTrk.ToolTipText = "Guardar Tracks"
        '
        'BItemEnviaTrk
        '
        Me.BItemEnviaTrk.Icon = CType(resources.GetObject("BItemEnviaTrk.Icon"), System.Drawing.Icon)
        Me.BItemEnviaTrk.ImageIndex = 4
        Me.BItemEnviaTrk.Text = "Enviar Tracks"
        Me.BItemEnviaTrk.ToolTipText = "Enviar Tracks al GPS"
        '
        'BItemEliminaCarp
        '
        Me.BItemEliminaCarp.Icon = CType(resources.GetObject("BItemEliminaCarp.Icon"), System.Drawing.Icon)
        Me.BItemEliminaCarp.ImageIndex = 3
        Me.BItemEliminaCarp.Text = "Elimina Carpeta"
        Me.BItemEliminaCarp.ToolTipText = "Eliminar Carpeta"
        '
        'BItemVisorTracks
        '
        Me.BItemVisorTracks.Text = "Visor Tracks"
        '
        'DataGrid1
        '
        Me.DataGrid1.AllowDrop = True
        Me.DataGrid1.AlternatingBackColor = System.Drawing.Color.LightGray
        Me.DataGrid1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGrid1.BackColor = System.Drawing.Color.DarkGray
        Me.DataGrid1.CaptionBackColor = System.Drawing.Color.White
        Me.DataGrid1.CaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.DataGrid1.CaptionForeColor = System.Drawing.Color.Navy
        Me.DataGrid1.DataMember = ""
        Me.DataGrid1.ForeColor = System.Drawing.Color.Black
        Me.DataGrid1.GridLineColor = System.Drawing.Color.Black
        Me.DataGrid1.GridLineStyle = System.Windows.Forms.DataGridLineStyle.None
        Me.DataGrid1.HeaderBackColor = System.Drawing.Color.Silver
        Me.DataGrid1.HeaderForeColor = System.Drawing.Color.Black
        Me.DataGrid1.LinkColor = System.Drawing.Color.Navy
        Me.DataGrid1.Location = New System.Drawing.Point(208, 50)
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.ParentRowsBackColor = System.Drawing.Color.White
        Me.DataGrid1.ParentRowsForeColor = System.Drawing.Color.Black
        Me.DataGrid1.ReadOnly = True
        Me.DataGrid1.SelectionBackColor = System.Drawing.Color.Navy
        Me.DataGrid1.SelectionForeColor = System.Drawing.Color.White
        Me.DataGrid1.Size = New System.Drawing.Size(488, 446)
        Me.DataGrid1.TabIndex = 4
        '
        'ContextMenuBarItem1
        '
        Me.ContextMenuBarItem1.MenuItems.AddRange(New TD.SandBar.MenuButtonItem() {Me.MenuButtonItem2})
        '
        'MenuButtonItem2
        '
        Me.MenuButtonItem2.Text = "Enviar Tracks"
        '
        'MBItemICarpet
        '
        Me.MBItemICarpet.Icon = CType(resources.GetObject("MBItemICarpet.Icon"), System.Drawing.Icon)
        Me.MBItemICarpet.Text = "Crea Track"
        '
        'MenuButtonItem1
        '
        Me.MenuButtonItem1.Text = "MenuButtonItem1"
        '
        'SandBarManager1
        '
        Me.SandBarManager1.BottomContainer = Me.bottomSandBarDock
        Me.SandBarManager1.LeftContainer = Me.leftSandBarDock
        Me.SandBarManager1.OwnerForm = Me
        Me.SandBarManager1.RightContainer = Me.rightSandBarDock
        Me.SandBarManager1.TopContainer = Nothing
        '
        'bottomSandBarDock
        '
        Me.bottomSandBarDock.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.bottomSandBarDock.Location = New System.Drawing.Point(0, 534)
        Me.bottomSandBarDock.Manager = Me.SandBarManager1
        Me.bottomSandBarDock.Name = "bottomSandBarDock"
        Me.bottomSandBarDock.Size = New System.Drawing.Size(696, 0)
        Me.bottomSandBarDock.TabIndex = 10
        '
        'leftSandBarDock
        '
        Me.leftSandBarDock.Dock = System.Windows.Forms.DockStyle.Left
        Me.leftSandBarDock.Location = New System.Drawing.Point(0, 24)
        Me.leftSandBarDock.Manager = Me.SandBarManager1
        Me.leftSandBarDock.Name = "leftSandBarDock"
        Me.leftSandBarDock.Size = New System.Drawing.Size(0, 510)
        Me.leftSandBarDock.TabIndex = 8
        '
        'rightSandBarDock
        '
        Me.rightSandBarDock.Dock = System.Windows.Forms.DockStyle.Right
        Me.rightSandBarDock.Location = New System.Drawing.Point(696, 24)
        Me.rightSandBarDock.Manager = Me.SandBarManager1
        Me.rightSandBarDock.Name = "rightSandBarDock"
        Me.rightSandBarDock.Size = New System.Drawing.Size(0, 510)
        Me.rightSandBarDock.TabIndex = 9
        '
        'ToolBar1
        '
        Me.ToolBar1.Buttons.AddRange(New TD.SandBar.ToolbarItemBase() {Me.BItemGuardaTrk, Me.BItemEnviaTrk, Me.BItemVisorTracks, Me.BItemEliminaCarp, Me.MBItemICarpet, Me.BItemNewFile})
        Me.ToolBar1.Guid = New System.Guid("ac82e647-1693-4020-8e35-6ccb35cf54f0")
        Me.ToolBar1.Location = New System.Drawing.Point(0, 24)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.Size = New System.Drawing.Size(696, 26)
        Me.ToolBar1.TabIndex = 11
        Me.ToolBar1.Text = "ToolBar1"
        '
        'BItemNewFile
        '
        Me.BItemNewFile.Text = "Nuevo Archivo"
        '
        'ButtonItem1
        '
        '
        'MenuBar1
        '
        Me.MenuBar1.Buttons.AddRange(New TD.SandBar.ToolbarItemBase() {Me.ContextMenuBarItem1})
        Me.MenuBar1.Guid = New System.Guid("49e2aeed-8567-493d-9807-0f66451e1f1f")
        Me.MenuBar1.Location = New System.Drawing.Point(0, 0)
        Me.MenuBar1.Name = "MenuBar1"
        Me.MenuBar1.Size = New System.Drawing.Size(696, 24)
        Me.MenuBar1.TabIndex = 12
        Me.MenuBar1.Text = "MenuBar1"
        Me.MenuBar1.Visible = False
        '
        'VisorDatosTr
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(696, 534)
        Me.Controls.Add(Me.ToolBar1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.DataGrid1)
        Me.Controls.Add(Me.leftSandBarDock)
        Me.Controls.Add(Me.rightSandBarDock)
        Me.Controls.Add(Me.bottomSandBarDock)
        Me.Controls.Add(Me.MenuBar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "VisorDatosTr"
        Me.Text = ".:Visor Datos de Tracks:."
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
