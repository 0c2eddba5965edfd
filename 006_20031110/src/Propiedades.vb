Public Class Propiedades
    Inherits System.Windows.Forms.Form
    Private fr As Form1
#Region " Código generado por el Diseñador de Windows Forms "

    Public Sub New(ByVal f As Form1)
        MyBase.New()
        fr = f
        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

#End Region


    Private Sub BtAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptar.Click
        ' Builds the port settings from the chosen speed, e.g. "4800,n,8,1"; with no speed chosen
        ' SelectedItem is Nothing and the result is ",n,8,1".
        Dim cad As String = CBVelocidad.SelectedItem & ",n,8,1"
        Me.Close()
    End Sub

    Private Sub BtCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancelar.Click
        Me.Close()
    End Sub
End Class
