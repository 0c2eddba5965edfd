''' <summary>
''' Selector de datum para un mapa cuyo datum no se reconoce. Lista los datums de
''' vitacora.Lista_datum en su orden, y al aceptar lanza Datum con el índice escogido.
''' </summary>
Public Class EscogeDatum
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The index equals the position in Lista_datum.Lista, because the items are added in list
    ''' order.
    ''' </summary>
    Public Event Datum(ByVal indice As Integer)

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboDatum As System.Windows.Forms.ComboBox
    Friend WithEvents BtAceptar As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Dim lista As New vitacora.Lista_datum
        Dim i As Integer
        For i = 0 To lista.Lista.Length - 1
            ComboDatum.Items.Add(lista.Lista(i).nombre_datum)
        Next
        ' Preselecting entry 0 means Aceptar sends the first datum if the user changes nothing.
        ComboDatum.SelectedIndex = 0
    End Sub

    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.ComboDatum = New System.Windows.Forms.ComboBox
        Me.BtAceptar = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(320, 48)
        Me.Label1.TabIndex = 0
        '
        'ComboDatum
        '
        Me.ComboDatum.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboDatum.Location = New System.Drawing.Point(12, 68)
        Me.ComboDatum.Name = "ComboDatum"
        Me.ComboDatum.Size = New System.Drawing.Size(320, 21)
        Me.ComboDatum.TabIndex = 1
        '
        'BtAceptar
        '
        Me.BtAceptar.Location = New System.Drawing.Point(257, 100)
        Me.BtAceptar.Name = "BtAceptar"
        Me.BtAceptar.Size = New System.Drawing.Size(75, 24)
        Me.BtAceptar.TabIndex = 2
        Me.BtAceptar.Text = "Aceptar"
        '
        'EscogeDatum
        '
        Me.AcceptButton = Me.BtAceptar
        Me.ClientSize = New System.Drawing.Size(344, 136)
        Me.Controls.Add(Me.BtAceptar)
        Me.Controls.Add(Me.ComboDatum)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Name = "EscogeDatum"
        Me.Text = "Escoja el datum"
        Me.ResumeLayout(False)
    End Sub

    Private Sub BtAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptar.Click
        ' Raised before Close, so handlers run while the form is still open.
        RaiseEvent Datum(ComboDatum.SelectedIndex)
        Me.Close()
    End Sub
End Class
