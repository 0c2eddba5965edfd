' Lists the map file paths passed in by the main form and, when the user picks one that exists on
' disk, hands that path to the main form's loader and closes.
Option Strict Off
Option Explicit On 
Public Class FrMapasIndice

    Public Sub New(ByVal array As ArrayList, ByVal fr As Form1)
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregue cualquier inicialización después de la llamada a InitializeComponent()
        fpral = fr
        Dim str As String
        For Each str In array
            ListBox1.Items.Add(str)
        Next

    End Sub

    Dim fpral As Form1
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' With nothing selected, SelectedItem is Nothing and File.Exists returns False, so the
        ' message is shown.
        If Not System.IO.File.Exists(ListBox1.SelectedItem) Then
            MsgBox("Por favor, escoja un nombre de mapa válido para realizar la operación", MsgBoxStyle.Information, Application.ProductName)
            Exit Sub
        Else
            fpral.abre_map_Zallalia(ListBox1.SelectedItem)
            Me.Close()
        End If
    End Sub
End Class
