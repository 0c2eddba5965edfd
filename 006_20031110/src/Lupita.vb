''' <summary>
''' Small window without a control box. Its Cruceta fills the window and stretches its image.
''' </summary>
Public Class Lupita

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

    End Sub

End Class
