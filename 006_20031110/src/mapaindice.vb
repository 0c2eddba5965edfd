' Paints the mapa image at the control's origin, then outlines each entry of Mapas as a blue
' four-point polygon on top of it. mapa must be set before the first paint, because DrawImage
' throws on Nothing.
Option Strict On
Option Explicit On 

Imports System
Imports System.Collections

Public Class MapaIndice
    Inherits System.Windows.Forms.UserControl
    Public Mapas As New ArrayList
    Public mapa As Image

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

    End Sub

    Protected Overloads Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        Dim gr As Graphics = e.Graphics
        gr.DrawImage(mapa, 0, 0)
        Dim p As New Pen(Color.Blue)
        Dim puntos As New PuntosCuadrado
        Dim arr() As Drawing.PointF
        ' For Each casts every element to PuntosCuadrado, so any other object in Mapas throws at
        ' paint time.
        For Each puntos In Mapas
            ReDim arr(3)
            arr(0) = New PointF(puntos.Punto1.X, puntos.Punto1.Y)
            arr(1) = New PointF(puntos.Punto2.X, puntos.Punto2.Y)
            arr(2) = New PointF(puntos.Punto3.X, puntos.Punto3.Y)
            arr(3) = New PointF(puntos.Punto4.X, puntos.Punto4.Y)
            gr.DrawPolygon(p, arr)
        Next
        p.Dispose()
    End Sub

End Class
