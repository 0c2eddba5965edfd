' Draws up to six marker bitmaps over the picture box's own image, loaded once from embedded GIF
' resources in the constructor. Each PosicionN property stores a point and raises its pintaN flag,
' and OnPaint draws every flagged marker at its point. The flags and points are shared between the
' properties and OnPaint, so a marker appears only after its position is set and the control
' repaints. Setting a position does not invalidate the control by itself.
Option Strict On
Option Explicit On 

Imports System

Public Class PictureGeorrefer
    Inherits System.Windows.Forms.PictureBox

    Private ico1 As System.Drawing.Bitmap
    Private ico2 As System.Drawing.Bitmap
    Private ico3 As System.Drawing.Bitmap
    Private ico4 As System.Drawing.Bitmap
    Private ico5 As System.Drawing.Bitmap
    Private ico6 As System.Drawing.Bitmap
    Private pos1 As Point
    Private pos2 As Point
    Private pos3 As Point
    Private pos4 As Point
    Private pos5 As Point
    Private pos6 As Point
    Public pinta1 As Boolean
    Public pinta2 As Boolean
    Public pinta3 As Boolean
    Public pinta4 As Boolean
    Public pinta5 As Boolean
    Public pinta6 As Boolean

    Public bm As Image

    ''' <summary>
    ''' The getter returns the boxed Point. The setter only accepts a Point value, because CType to
    ''' Point throws InvalidCastException for anything else. Every PosicionN property follows the
    ''' same pattern for its own marker.
    ''' </summary>
    Public Property Posicion1() As Object
        Get
            Return pos1
        End Get
        Set(ByVal Value As Object)

            pos1 = CType(Value, Drawing.Point)
            ' Raising the flag here means that assigning a position is the only way shown to make
            ' a marker visible. The public pintaN fields can still turn it off again.
            pinta1 = True
        End Set
    End Property
    Public Property Posicion2() As Object
        Get
            Return pos2
        End Get
        Set(ByVal Value As Object)

            pos2 = CType(Value, Drawing.Point)
            pinta2 = True
        End Set
    End Property
    Public Property Posicion3() As Object
        Get
            Return pos3
        End Get
        Set(ByVal Value As Object)

            pos3 = CType(Value, Drawing.Point)
            pinta3 = True
        End Set
    End Property

    Public Property Posicion4() As Object
        Get
            Return pos4
        End Get
        Set(ByVal Value As Object)

            pos4 = CType(Value, Drawing.Point)
            pinta4 = True
        End Set
    End Property
    Public Property Posicion5() As Object
        Get
            Return pos5
        End Get
        Set(ByVal Value As Object)

            pos5 = CType(Value, Drawing.Point)
            pinta5 = True
        End Set
    End Property
    Public Property Posicion6() As Object
        Get
            Return pos6
        End Get
        Set(ByVal Value As Object)

            pos6 = CType(Value, Drawing.Point)
            pinta6 = True
        End Set
    End Property

    Public Sub New()
        MyBase.New()

        ' Llamada requerida por el Diseñador de Windows Forms.
        InitializeComponent()
        ' GetManifestResourceStream returns Nothing when the resource name does not match exactly,
        ' and the Bitmap constructor then throws, so construction fails.
        ico1 = New Drawing.Bitmap(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("_20031110.calibrar1.gif"))
        ico2 = New Drawing.Bitmap(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("_20031110.calibrar2.gif"))
        ico3 = New Drawing.Bitmap(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("_20031110.calibrar3.gif"))
        ico4 = New Drawing.Bitmap(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("_20031110.calibrar4.gif"))
        ico5 = New Drawing.Bitmap(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("_20031110.calibrar5.gif"))
        ico6 = New Drawing.Bitmap(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("_20031110.calibrar6.gif"))
        ' Agregar cualquier inicialización después de la llamada a InitializeComponent()
        pinta1 = False
        pinta2 = False
        pinta3 = False
        pinta4 = False
        pinta5 = False
        pinta6 = False
        ' Starting every marker at (-20,-20) keeps it off the visible area even if its flag is
        ' turned on before a position is assigned.
        pos1 = New Point(-20, -20)
        pos2 = New Point(-20, -20)
        pos3 = New Point(-20, -20)
        pos4 = New Point(-20, -20)
        pos5 = New Point(-20, -20)
        pos6 = New Point(-20, -20)
    End Sub

    Protected Overloads Overrides Sub OnPaint(ByVal pe As PaintEventArgs)
        Try
            ' The base paint draws the picture first, so the markers are layered on top of it.
            MyBase.OnPaint(pe)
            Dim gr As Graphics = pe.Graphics

            If pinta1 Then
                ' Subtracting 14 shifts the bitmap up and left of the stored point. For example,
                ' pos1 at (100,50) draws ico1 with its top-left corner at (86,36).
                gr.DrawImage(ico1, pos1.X - 14, pos1.Y - 14)
            End If
            If pinta2 Then
                gr.DrawImage(ico2, pos2.X - 14, pos2.Y - 14)
            End If
            If pinta3 Then
                gr.DrawImage(ico3, pos3.X - 14, pos3.Y - 14)
            End If
            If pinta4 Then
                gr.DrawImage(ico4, pos4.X - 14, pos4.Y - 14)
            End If
            If pinta5 Then
                gr.DrawImage(ico5, pos5.X - 14, pos5.Y - 14)
            End If
            If pinta6 Then
                gr.DrawImage(ico6, pos6.X - 14, pos6.Y - 14)
            End If

        Catch ex As Exception

        End Try
    End Sub

End Class
