''' <summary>
''' Form that shows a caller-given label and a combo box; its button copies the chosen item into
''' Valor and into the owning EnviaRtMagellan's valordevuelto, then closes.
''' </summary>
Public Class VEscogeRtMagellan
    Public Valor As String
    Private f As EnviaRtMagellan
    Public Sub New(ByVal etiketa As String, ByVal form As EnviaRtMagellan)
        f = form
        InitializeComponent()
        Label1.Text = etiketa

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Valor = ComboBox1.SelectedItem
        f.valordevuelto = Valor
        Me.Close()
    End Sub
End Class
