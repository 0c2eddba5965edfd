''' <summary>
''' Converts angles between decimal degrees and degree-minute or degree-minute-second forms. Grados
''' holds decimal degrees and splits them into a GM or a GMS. GMS folds its seconds back into a GM,
''' and GM can rebuild decimal degrees, so decimal to GM and back returns the same value within
''' floating-point error.
''' </summary>
Public Class Grados

    Private Gr As Double

    Public Property grados() As Object
        Get
            grados = Gr
        End Get
        Set(ByVal Value As Object)
            Gr = Value
        End Set
    End Property

    ''' <summary>
    ''' Int floors, so 40.5 gives 40 degrees and 30 minutes, while -3.25 gives -4 degrees and 45
    ''' minutes.
    ''' </summary>
    Public Function GetDM() As GM
        Dim Resp As New GM
        Dim Grd, Dg, Min As Double
        Grd = Int(Gr)
        Dg = Gr - Grd
        Min = Dg * 60

        Resp.grados = Grd
        Resp.minutos = Min
        Return Resp

    End Function


    Public Function GetDMS() As GMS
        Dim Resp As New GMS
        Dim Grd, Dg, Min, sgs, sgns As Double
        Grd = Int(Gr)
        Dg = Gr - Grd
        Min = Dg * 60
        ' Minutes are truncated and the remainder becomes seconds: 40.5125 gives 30.75 minutes, so
        ' 30 minutes and about 45 seconds.
        sgs = Int(Min)
        sgns = Min - sgs
        sgns = sgns * 60
        Resp.grados = Grd
        Resp.minutos = sgs
        Resp.segundos = sgns
        Return Resp
    End Function

End Class

Public Class GMS


    ''' <summary>
    ''' Degrees and minutes are whole numbers, and values set through the Object properties are
    ''' converted on assignment.
    ''' </summary>
    Private Gr As Integer
    Private min As Integer
    Private seg As Double

    Public Property grados() As Object
        Get
            grados = Gr
        End Get
        Set(ByVal Value As Object)
            Gr = Value
        End Set
    End Property
    Public Property minutos() As Object
        Get
            minutos = min
        End Get
        Set(ByVal Value As Object)
            min = Value
        End Set
    End Property
    Public Property segundos() As Object
        Get
            segundos = seg
        End Get
        Set(ByVal Value As Object)
            seg = Value
        End Set
    End Property

    Public Function DevuelvoGM() As GM
        Dim G As New GM
        Dim m As Double
        ' Seconds become fractional minutes, so 30 minutes 45 seconds yields 30.75.
        m = seg / 60
        G.grados = grados
        G.minutos = minutos + m
        Return G
    End Function

End Class

Public Class GM


    Private Gr As Integer
    Private min As Double

    Public Property grados() As Integer
        Get
            grados = Gr
        End Get
        Set(ByVal Value As Integer)
            Gr = Value
        End Set
    End Property
    Public Property minutos() As Double
        Get
            minutos = min
        End Get
        Set(ByVal Value As Double)
            min = Value
        End Set
    End Property
    Public Sub metoGrados(ByVal Grd As Double)
        Gr = Int(Grd)
        min = (Grd - Gr) * 60
    End Sub
    Public Function devuelvoGrados() As Double
        Dim m As Double
        m = min / 60
        m = Gr + m
        Return m
    End Function

End Class
