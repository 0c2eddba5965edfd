Partial Class Lupita
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Puede modificarse utilizando el Diseñador de Windows Forms.  
    'No lo modifique utilizando el editor de código.
    Friend WithEvents Cruceta1 As _20031110.Cruceta
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Lupita))
        Me.Cruceta1 = New _20031110.Cruceta
        Me.SuspendLayout()
        '
        'Cruceta1
        '
        Me.Cruceta1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Cruceta1.Location = New System.Drawing.Point(0, 0)
        Me.Cruceta1.Name = "Cruceta1"
        Me.Cruceta1.Size = New System.Drawing.Size(128, 128)
        Me.Cruceta1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Cruceta1.TabIndex = 0
        Me.Cruceta1.TabStop = False
        '
        'Lupita
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(128, 128)
        Me.ControlBox = False
        Me.Controls.Add(Me.Cruceta1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Lupita"
        Me.Text = "Lupa"
        Me.ResumeLayout(False)

    End Sub

End Class
