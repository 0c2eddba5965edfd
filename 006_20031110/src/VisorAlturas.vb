' Plots an altitude profile for one GPS track chosen from a combo box, with the cumulative ground
' distance along the track on the X axis. On load, the names of every track in every folder of
' Form1.TodasCarpTr are added to the combo box in nested folder-then-track order. On selection,
' the same nested order is walked again with a running counter, so the combo index finds its track
' only while that collection keeps the order and content it had at load time. The chosen track's
' points become X and Y arrays that replace the chart's "Alturas" series.
Imports vitacora
Imports System.Math
Imports EllaNex.EvvinexCharts


Public Class VisorAlturas
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Folder boundaries are flattened away, so a track's combo index is the number of tracks in
    ''' all earlier folders plus its position in its own folder.
    ''' </summary>
    Private Sub VisorAlturas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim j As Integer = 0
        Dim i As Integer = 0
        Dim ind As Integer = 0
        Dim aux As CarpetasTr
        Dim aux3 As LosTracks
        Dim aux2 As System.Data.DataSet
        For i = ind To Form1.TodasCarpTr.Count - 1
            aux = Form1.TodasCarpTr.Item(i)

            'creamos un dataset para la carpeta
            aux2 = New System.Data.DataSet(aux.Nombre)
            For j = 0 To aux.lostr.Count - 1
                aux3 = aux.lostr.Item(j)
                Me.ComboBox1.Items.Add(aux3.Nombre)
            Next

        Next
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim sel As Integer = 0
        Dim t As Integer = 0

        Try
            ' The first selection has no earlier series to remove, so any exception from the
            ' removal is ignored and only the previous plot is cleared.
            Me.LineChart1.RemoveSeries("Alturas")
        Catch ex As Exception
        End Try

        Dim dt As New DataTable("Stats")
        dt.Columns.Add("Altura", 0.0.GetType())
        dt.Columns.Add("Distancia", 0.0.GetType())

        Dim aux As CarpetasTr
        Dim aux3 As LosTracks
        Dim aux2 As System.Data.DataSet
        Dim trac As System.Collections.ArrayList
        Dim geo0 As geografica
        Dim geo1 As geografica
        Dim a As Double
        Dim b As Double
        Dim c As Double
        Dim Alpha As Double

        Dim carte0 As cartesiana
        Dim carte1 As cartesiana
        Dim coseno As Double
        Dim acos As Double
        Dim distan As Double
        Dim ValAux As Double
        Dim datum As Short = 0
        Dim ind As Integer = 0
        Dim dr As DataRow

        'creamos el dominio de la serie altura vs dist
        Dim domX() As Double
        Dim valY() As Double
        'voy a encontrar el valor selec en el arr tracks
        For i = ind To Form1.TodasCarpTr.Count - 1
            aux = Form1.TodasCarpTr.Item(i)

            'creamos un dataset para la carpeta
            aux2 = New System.Data.DataSet(aux.Nombre)
            For j = 0 To aux.lostr.Count - 1
                aux3 = aux.lostr.Item(j)
                trac = aux3.ListaTrack
                ' sel counts tracks in the same order used to fill the combo box, so it equals
                ' SelectedIndex only for the chosen track; every other track is skipped.
                If sel = Me.ComboBox1.SelectedIndex Then
                    'aqui capturar el nombre del track,y las series
                    'si el track no posee dos alturas distintas
                    Me.GroupBox1.Text = CType(Me.ComboBox1.SelectedItem, String)
                    ' Both arrays have one slot per track point, so the X values and Y series stay
                    ' the same length for the chart.
                    ReDim domX(0 To (trac.Count - 1))
                    ReDim valY(0 To (trac.Count - 1))
                    ' If every point has the first point's altitude, the user is told and nothing
                    ' is plotted. A one-point track also lands here, since t = 0 is already the
                    ' last index. A track with no points gets the same message.
                    If trac.Count = 0 Then
                        MsgBox("Este track no tiene diferentes alturas para construir gráfica de alturas ", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, Application.ProductName)
                        Exit Sub
                    End If
                    ValAux = CType(trac.Item(0), Track).Altura
                    For t = 0 To domX.Length - 1
                        If (ValAux <> CType(trac.Item(t), Track).Altura) Then
                            Exit For
                        Else
                            If (t = domX.Length - 1) Then
                                MsgBox("Este track no tiene diferentes alturas para construir gráfica de alturas ", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, Application.ProductName)
                                Exit Sub
                            End If
                        End If
                    Next

                    ' X is the running distance from the first point, which always sits at 0, and
                    ' each later point adds the arc from its predecessor.
                    For t = 0 To domX.Length - 1
                        domX(t) = Nothing
                        domX(t) = t
                        If t = 0 Then
                            domX(t) = 0
                        Else
                            geo1 = New geografica
                            geo1.latitud = CType(trac.Item(t), Track).Latitud
                            geo1.longitud = CType(trac.Item(t), Track).Longitud
                            geo1.altura = CType(trac.Item(t), Track).Altura
                            geo1.Datum = CType(trac.Item(t), Track).Datum
                            geo0 = New geografica
                            geo0.latitud = CType(trac.Item(t - 1), Track).Latitud
                            geo0.longitud = CType(trac.Item(t - 1), Track).Longitud
                            geo0.altura = CType(trac.Item(t - 1), Track).Altura
                            geo0.Datum = CType(trac.Item(t - 1), Track).Datum

                            ' A repeated latitude and longitude adds no distance, even if the
                            ' altitude changed, so that point plots above the previous X.
                            If (geo0.latitud = geo1.latitud And geo0.longitud = geo1.longitud) Then
                                domX(t) = domX(t - 1)
                            Else
                                carte0 = geo0.dame_cartesiana
                                carte1 = geo1.dame_cartesiana

                                ' c is the dot product and a and b are the vector lengths, so
                                ' c/(a*b) is the cosine of the angle between the two positions as
                                ' seen from the origin.
                                c = carte0.x * carte1.x + carte0.y * carte1.y + carte0.z * carte1.z
                                a = Math.Sqrt(carte0.x * carte0.x + carte0.y * carte0.y + carte0.z * carte0.z)
                                b = Math.Sqrt(carte1.x * carte1.x + carte1.y * carte1.y + carte1.z * carte1.z)
                                ' Rounding can push the ratio just outside -1 to 1, where Acos
                                ' would return NaN, so it is clamped first.
                                coseno = Math.Max(-1.0, Math.Min(1.0, c / (a * b)))
                                acos = Math.Acos(coseno)
                                ' The angle times 6378137, the WGS84 equatorial radius in metres,
                                ' gives an arc length on a sphere; for example, an angle of 0.001
                                ' rad adds 6378.137 to X. Altitude difference is not part of the
                                ' distance.
                                distan = acos * 6378137
                                domX(t) = domX(t - 1) + distan
                            End If
                        End If

                        valY(t) = Nothing
                        valY(t) = CType(trac.Item(t), Track).Altura
                        dr = dt.NewRow
                        dr.Item("Altura") = domX(t)
                        dr.Item("Distancia") = valY(t)
                        dt.Rows.Add(dr)

                    Next

                    ' X values are set before the series is added so the series' Y values line up
                    ' with them index by index.
                    LineChart1.SetXValues(domX)
                    LineChart1.AddSeries("Alturas", Color.Blue, 1.5, False, False, EllaNex.EvvinexCharts.TickMark.Circle, valY)
                    LineChart1.Refresh()

                End If
                ' The counter keeps advancing after the match, so the remaining tracks are still
                ' walked but none can match again.
                sel = sel + 1
            Next
        Next

    End Sub
End Class
