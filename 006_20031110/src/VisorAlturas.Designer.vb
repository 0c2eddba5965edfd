Partial Class VisorAlturas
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
    Friend WithEvents LineChart1 As EllaNex.EvvinexCharts.LineChart
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(VisorAlturas))
        Me.LineChart1 = New EllaNex.EvvinexCharts.LineChart
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LineChart1
        '
        Me.LineChart1.AutoScroll = True
        Me.LineChart1.AxisColor = System.Drawing.Color.Black
        Me.LineChart1.BGColor = System.Drawing.SystemColors.Control
        Me.LineChart1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LineChart1.DrawClicks = False
        Me.LineChart1.DrawGrid = False
        Me.LineChart1.DrawLegend = False
        Me.LineChart1.LegendAlpha = CType(255, Byte)
        Me.LineChart1.LegendBG = System.Drawing.SystemColors.Control
        Me.LineChart1.LegendSizeX = 75
        Me.LineChart1.LegPosition = EllaNex.EvvinexCharts.LegendPosition.None
        Me.LineChart1.Location = New System.Drawing.Point(3, 16)
        Me.LineChart1.Name = "LineChart1"
        Me.LineChart1.Size = New System.Drawing.Size(442, 293)
        Me.LineChart1.SubTitle = ""
        Me.LineChart1.SubTitleColor = System.Drawing.Color.Black
        Me.LineChart1.TabIndex = 0
        Me.LineChart1.Title = ""
        Me.LineChart1.TitleColor = System.Drawing.Color.Black
        Me.LineChart1.TitleFont = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
        Me.LineChart1.XLabel = ""
        Me.LineChart1.YLabel = ""
        '
        'ComboBox1
        '
        Me.ComboBox1.Location = New System.Drawing.Point(128, 8)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(200, 21)
        Me.ComboBox1.TabIndex = 1
        Me.ComboBox1.Text = "Elija Track"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LineChart1)
        Me.GroupBox1.Location = New System.Drawing.Point(32, 40)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(448, 312)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        '
        'VisorAlturas
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(514, 391)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ComboBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "VisorAlturas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "VisorAlturas"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
