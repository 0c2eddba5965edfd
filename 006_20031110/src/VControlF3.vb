' Lets the user find a place, centre a map on typed coordinates and search nearby points of
' interest, then install the rendered map as the calibrated background of the main form's map. The
' web-service clients are given credentials, culture headers and map options on load.
' Button2_Click renders the map and fills VistaCentral and latlon, which BtAddR_Click and
' BtPOIS_Click then read. Place and address searches open a VCiudades dialog with their results.
' The main map's waypoint, route and track flags are saved on load, turned off while the form is
' open, and restored when it closes.
Option Explicit On
Imports System.Net
Imports System.Web.Services.Protocols
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Text.RegularExpressions
Imports _20031110.MPNet

Public Class VControlF3

    Public txtStreet2 As String
    Public frPral As Form1
    Private routeSegmentsSpec(0) As SegmentSpecification ' To store route itinerary
    Private lalista As New ArrayList ' To store points list to look for
    ''' <summary>
    ''' Centre of the last map rendered by Button2_Click; BtPOIS_Click searches around this point,
    ''' so it must be set before that search can work.
    ''' </summary>
    Public latlon As LatLong
    ''' <summary>
    ''' Separate LatLong holding the same centre values, built as its own object so changes to one
    ''' do not reach the other or the view's CenterPoint.
    ''' </summary>
    Public latlon2 As LatLong
    Public nombre As String
    ''' <summary>
    ''' Saved waypoint, route and track display flags of the main map, taken in Load and written
    ''' back in Closing.
    ''' </summary>
    Private sevewp As Boolean
    Private severt As Boolean
    Private sevetr As Boolean
    Public foundAddressResults As MPNet.FindResults
    Public routeService As New RouteServiceSoap
    Public findService As New FindServiceSoap
    Public renderService As New RenderServiceSoap
    ''' <summary>
    ''' One-element array so it can be assigned directly to MapSpecification.Views; its single
    ''' element stays Nothing until Button2_Click fills it.
    ''' </summary>
    Public VistaCentral(0) As ViewByScale
    Private myCultureInfo As New CultureInfo
    Private myUserInfoFindHeader As New UserInfoFindHeader
    ''' <summary>
    ''' Rendering options built once in Load (1000x1000 terrain image) and reused by every map
    ''' request.
    ''' </summary>
    Private opciones As MapOptions
    Private img_vieja As Image
    ''' <summary>
    ''' Accepts unsigned numbers with at most one comma as the decimal separator and at least one
    ''' digit: "40", "40,5", ",5" and "40," match; "", "-3" and "4,0,1" do not. Signs come from the
    ''' radio buttons instead.
    ''' </summary>
    Private r As New Regex("(^\d*\,?\d*[0-9]+\d*$)|(^[0-9]+\d*\,\d*$)")

    Public Sub New(ByVal f As Form1)
        MyBase.New()
        frPral = f
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region "Business code"

    ''' <summary>
    ''' Empties the four address text boxes that BtBusca_Click reads.
    ''' </summary>
    Private Sub limpiaElTab()
        Me.TextBox6.Text = ""
        Me.TextBox4.Text = ""
        Me.TextBox7.Text = ""
        Me.TextBox5.Text = ""
    End Sub
    ''' <summary>
    ''' Free-text place search. Results are held in an Object, so Results.Length is resolved
    ''' late-bound at run time. Any exception from the call is reported as a connection problem and
    ''' ends the search. Otherwise a non-empty result opens VCiudades modally with this form as
    ''' owner.
    ''' </summary>
    Public Sub btBuscaLug()
        Me.nombre = Me.tbLugar.Text
        Dim spec As New FindSpecification
        spec.DataSourceName = "MapPoint.EU"
        spec.InputPlace = Me.tbLugar.Text
        spec.Options = New FindOptions
        spec.Options.ThresholdScore = 0 ' Aumenta el umbral para encontrar resultados mas concretos o restablece los niveles predeterminados
        Dim results As Object = New MPNet.FindResults
        Try
            results = (Me.findService.Find(spec))
        Catch ex As Exception
            ' The service failed or the network is down.
            MsgBox("Existen problemas con la conexión de Internet, por favor inténtelo más tarde ", MsgBoxStyle.Information, Application.ProductName)
            Return
        End Try
        If results.Results.Length > 0 Then
            Dim myForm As New VCiudades(results, Me, 300000)
            myForm.ShowDialog(Me)
        Else
            MsgBox("No existe ningun resultado para esa busqueda ", vbInformation, "Zallalia Fleet Control ")
        End If
    End Sub
    Private Sub BtBuscalugar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtBuscalugar.Click
        btBuscaLug()


    End Sub

    ''' <summary>
    ''' Only one category is normally checked, because CheckedListBox1_SelectedIndexChanged unchecks
    ''' every other item. For each checked item the inner loop finds its position in Items, and that
    ''' position chooses the entity type of the filter. A separate nearby search then runs for that
    ''' item.
    ''' </summary>
    Private Sub BtPOIS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtPOIS.Click
        Me.Cursor = Cursors.WaitCursor
        Dim spec As New FindNearbySpecification
        spec.DataSourceName = "NavTech.EU"
        spec.Distance = 50
        ' Uses the centre stored by Button2_Click; with no rendered map this is still Nothing.
        spec.LatLong = Me.latlon
        spec.Filter = New FindFilter
        If Me.CheckedListBox1.CheckedItems.Count = 0 Then
            MsgBox("Escoja una opción para las busquedas de interes ", vbInformation, "Zallalia Fleet Control ")
        Else
            For sel As Integer = 0 To Me.CheckedListBox1.CheckedItems.Count - 1
                For pos As Integer = 0 To Me.CheckedListBox1.Items.Count - 1
                    ' The comparison is made on Object values, so it is resolved at run time
                    ' rather than by reference.
                    If Me.CheckedListBox1.CheckedItems.Item(sel) = CheckedListBox1.Items.Item(pos) Then
                        Select Case pos
                            Case 0
                                spec.Filter.EntityTypeName = "SICInd581"
                            Case 1
                                spec.Filter.EntityTypeName = "SICDivH"
                            Case 2
                                spec.Filter.EntityTypeName = "SICMaj55"
                            Case 3
                                spec.Filter.EntityTypeName = "SICMaj70"
                            Case 4
                                spec.Filter.EntityTypeName = "SIC7832"
                            Case 5
                                spec.Filter.EntityTypeName = "SIC7985"
                            Case 6
                                spec.Filter.EntityTypeName = "SIC7997"
                            Case 7
                                spec.Filter.EntityTypeName = "SIC7521"
                            Case 8
                                spec.Filter.EntityTypeName = "SICMaj79"
                            Case 9
                                spec.Filter.EntityTypeName = "SICInd557"
                        End Select
                    End If
                Next
                Try
                    Dim results As Object = New MPNet.FindResults
                    results = (findService.FindNearby(spec))
                    If results.Results.Length > 0 Then
                        Dim myform As New VCiudades(results, Me, 8000)
                        myform.Text = "Busqueda por " & CheckedListBox1.SelectedItem
                        myform.ShowDialog(Me)
                    Else
                        MsgBox("No existe ningun resultado para esa busqueda ", vbInformation, "Zallalia Fleet Control ")
                    End If
                Catch ex As SoapException
                    Me.Cursor = Cursors.Default
                Catch ex As WebException
                    Me.Cursor = Cursors.Default
                End Try
            Next
        End If
        Me.Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' Makes the list behave as a single choice: selecting row 2 checks row 2 and unchecks every
    ''' other row.
    ''' </summary>
    Private Sub CheckedListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckedListBox1.SelectedIndexChanged
        Dim i As Integer
        Dim vienedarriba As Integer = CheckedListBox1.SelectedIndex
        For i = 0 To CheckedListBox1.Items.Count - 1
            If (i = vienedarriba) Then
                CheckedListBox1.SetItemChecked(i, True)

            Else
                CheckedListBox1.SetItemChecked(i, False)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Clearing the main map image before closing avoids leaving this form's rendered map there;
    ''' Closing then restores the saved display flags.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.frPral.MapaGrande.Image = Nothing
        Me.Close()
    End Sub

    ''' <summary>
    ''' Moves focus to the search button of the tab just shown, so Enter triggers the matching
    ''' search.
    ''' </summary>
    Private Sub TBControl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TBControl.SelectedIndexChanged
        If TBControl.SelectedIndex = 0 Then
            BtBusca.Focus()
        ElseIf TBControl.SelectedIndex = 1 Then
            BtBuscalugar.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Checks privileges first and closes the form if they are missing. It then sets credentials
    ''' and Spanish culture headers on the three service clients and prepares the map options.
    ''' Before returning it saves the main map's image and display flags and hides its waypoints,
    ''' routes and tracks.
    ''' </summary>
    Private Sub VAlRutas_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim es_valido As Boolean = frPral.valida()
        Try
            If Not es_valido Then
                MsgBox("Actualmente no dispone de privilegios suficientes para realizar esta operación. Si tiene dudas visite www.zallalia.com ", MsgBoxStyle.Information, Application.ProductName)
                Me.Close()
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox("Existen problemas con la conexión de Internet, por favor inténtelo más tarde ", MsgBoxStyle.Information, Application.ProductName)
            Me.Close()
        End Try
        Me.findService.Credentials = New System.Net.NetworkCredential("USER_ID", "PASSWORD")
        Me.renderService.Credentials = New System.Net.NetworkCredential("USER_ID", "PASSWORD")
        Me.routeService.Credentials = New System.Net.NetworkCredential("USER_ID", "PASSWORD")
        Me.myCultureInfo.Name = "es"
        Me.myUserInfoFindHeader.Culture = Me.myCultureInfo
        Me.findService.UserInfoFindHeaderValue = Me.myUserInfoFindHeader

        Me.renderService.UserInfoRenderHeaderValue = New UserInfoRenderHeader
        Me.renderService.UserInfoRenderHeaderValue.DefaultDistanceUnit = DistanceUnit.Kilometer
        Me.renderService.UserInfoRenderHeaderValue.Culture = Me.myCultureInfo

        Me.routeService.UserInfoRouteHeaderValue = New UserInfoRouteHeader
        Me.routeService.UserInfoRouteHeaderValue.Culture = Me.myCultureInfo

        Me.opciones = New MapOptions
        Me.opciones.Format = New ImageFormat()
        Me.opciones.Format.Height = 1000
        Me.opciones.Format.Width = 1000
        Me.opciones.Style = MapStyle.Terrain
        Me.opciones.FontSize = MapFontSize.Medium
        Me.opciones.ReturnType = MapReturnType.ReturnImage
        ' Remembers what the main map showed before this form replaced it.
        Me.img_vieja = frPral.MapaGrande.Image
        Me.sevewp = Me.frPral.MapaGrande.Mostrar_Wpts
        Me.severt = Me.frPral.MapaGrande.Mostrar_Rts
        Me.sevetr = Me.frPral.MapaGrande.Mostrar_Trks
        Me.frPral.MapaGrande.Mostrar_Wpts = False
        Me.frPral.MapaGrande.Mostrar_Rts = False
        Me.frPral.MapaGrande.Mostrar_Trks = False


    End Sub

    ''' <summary>
    ''' Builds a two-point calibration for the main map from the current view. It converts the
    ''' top-left pixel (0,0) and the bottom-right pixel (Tam_mapx, Tam_mapy) to lat/long, so it
    ''' depends on VistaCentral(0) having been set by Button2_Click. Any exception, including one
    ''' caused by an empty view, ends with the "choose a point first" message.
    ''' </summary>
    Private Sub BtAddR_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtAddR.Click
        Try
            Dim vlips As LatLong()
            Dim conf_singleton As ConfTotalSingleton = ConfTotalSingleton.GetInstance
            Dim pp(1) As MPNet.PixelCoord

            pp(0) = New MPNet.PixelCoord
            pp(0).X = 0
            pp(0).Y = 0
            pp(1) = New MPNet.PixelCoord
            pp(1).X = conf_singleton.Tam_mapx
            pp(1).Y = conf_singleton.Tam_mapy


            vlips = Me.renderService.ConvertToLatLong(pp, Me.VistaCentral(0), conf_singleton.Tam_mapx, conf_singleton.Tam_mapy)
            ' The value stored is the latitude change per pixel of Tam_mapy. With corner latitudes
            ' 40.5 and 40.4 and Tam_mapy 1000: (40.5 - 40.4) / -1000 = -0.0001.
            Me.frPral.FixGPS.B = (vlips(0).Latitude - vlips(1).Latitude) / (-conf_singleton.Tam_mapy)
            ' C and F are the lat/long of pixel (0,0), so the A and E cross terms are zero:
            ' latitude = B*y + C and longitude = D*x + F.
            Me.frPral.FixGPS.C = vlips(0).Latitude
            Me.frPral.FixGPS.A = 0.0
            ' Same form for longitude over Tam_mapx. With corners -3.8 and -3.6 and Tam_mapx 1000:
            ' (-3.8 - -3.6) / -1000 = 0.0002.
            Me.frPral.FixGPS.D = (vlips(0).Longitude - vlips(1).Longitude) / (-conf_singleton.Tam_mapx)
            Me.frPral.FixGPS.F = vlips(0).Longitude
            Me.frPral.FixGPS.E = 0.0
            Me.frPral.FixGPS.proyc = "Lat/Lon"
            Me.frPral.FixGPS.datum = "WGS 1984(Global Definition)"
            ' Records the two reference pixels and their coordinates, the two corners converted
            ' above.
            Me.frPral.FixGPS.num_ptos = 2
            Me.frPral.FixGPS.x1 = 0.0
            Me.frPral.FixGPS.y1 = 0.0
            Me.frPral.FixGPS.lat1 = vlips(0).Latitude
            Me.frPral.FixGPS.lon1 = vlips(0).Longitude
            Me.frPral.FixGPS.x2 = conf_singleton.Tam_mapx
            Me.frPral.FixGPS.y2 = conf_singleton.Tam_mapy
            Me.frPral.FixGPS.lat2 = vlips(1).Latitude
            Me.frPral.FixGPS.lon2 = vlips(1).Longitude

            ' Moves the rendered image into the main map's bm field and clears Image before
            ' GuardaMapa stores the map.
            Me.frPral.MapaGrande.bm = Me.frPral.MapaGrande.Image
            Me.frPral.MapaGrande.Image = Nothing
            'controlamos el seguimiento de tramas
            Form1.vienedelozi = False

            Me.frPral.GuardaMapa()
            Me.Close()

        Catch ex As Exception
            MsgBox("Error aceptando mapa, asegurese que ha escogido un punto antes de aceptar", MsgBoxStyle.Information, Application.ProductName)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Runs on every close, whether from Button1, BtAddR_Click or Load. It hands drawing back to bm
    ''' through DibujaBM and restores the flags saved in Load.
    ''' </summary>
    Private Sub VControlF3_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Me.frPral.MapaGrande.DibujaBM = True
        Me.frPral.MapaGrande.Image = Nothing
        Me.frPral.MapaGrande.Mostrar_Wpts = sevewp
        Me.frPral.MapaGrande.Mostrar_Rts = severt
        Me.frPral.MapaGrande.Mostrar_Trks = sevetr
    End Sub

    ''' <summary>
    ''' Address search built from the tab's text boxes. Only the exact country texts "Canada" and
    ''' "United States" pick the North American data source; any other text, including empty, uses
    ''' the European one.
    ''' </summary>
    Private Sub BtBusca_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtBusca.Click
        Me.nombre = Me.TextBox6.Text
        Dim addr As New MPNet.Address()
        addr.CountryRegion = Me.ComboBox6.Text
        addr.AddressLine = Me.TextBox6.Text
        addr.PrimaryCity = Me.TextBox4.Text
        addr.Subdivision = Me.TextBox7.Text
        addr.PostalCode = Me.TextBox5.Text
        Dim ds As New DataSource
        If addr.CountryRegion = "Canada" Or addr.CountryRegion = "United States" Then
            ds.Name = "MapPoint.NA"
        Else
            ds.Name = "MapPoint.EU"
        End If
        Dim fas_spec As MPNet.FindAddressSpecification = New MPNet.FindAddressSpecification()
        fas_spec.InputAddress = addr
        fas_spec.DataSourceName = ds.Name
        Try
            Me.foundAddressResults = Me.findService.FindAddress(fas_spec)
        Catch ex As SoapException
            Me.foundAddressResults = Nothing
        Catch ex As WebException
            Me.foundAddressResults = Nothing
        End Try
        If Not (Me.foundAddressResults Is Nothing) Then
            If foundAddressResults.NumberFound > 0 Then
                Dim myVCiudades As New VCiudades(Me.foundAddressResults, Me, 8000)
                myVCiudades.ShowDialog(Me)
            Else
                MsgBox("No existen resultados con esa busqueda", MsgBoxStyle.Information, Application.ProductName)
            End If
        Else
            MsgBox("No existen resultados con esa busqueda", MsgBoxStyle.Information, Application.ProductName)
        End If

    End Sub


    ''' <summary>
    ''' Renders a map centred on the typed coordinates. Dots become commas so that "40.5" passes the
    ''' pattern as "40,5", and empty fields become "0". Double.Parse then relies on the current
    ''' culture treating the comma as the decimal separator. RadioButton5 and RadioButton3 negate
    ''' latitude and longitude.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.tbLat.Text = Me.tbLat.Text.Replace(".", ",")
        Me.tbLon.Text = Me.tbLon.Text.Replace(".", ",")
        If Me.tbLat.Text.Equals("") Then
            Me.tbLat.Text = "0"
        End If
        If Me.tbLon.Text.Equals("") Then
            Me.tbLon.Text = "0"
        End If
        Dim vent_emer As VentanaEmergente
        Dim coincidencia As Match = r.Match(Me.tbLat.Text)
        If Not coincidencia.Success Then
            MsgBox("Por favor, compruebe los valores de latitud")
            Return
        End If
        coincidencia = r.Match(Me.tbLon.Text)
        If Not coincidencia.Success Then
            MsgBox("Por favor, compruebe los valores de longitud")
            Return
        End If
        ' The progress window is created only after both values pass the pattern, so the Finally
        ' below always has a window to close.
        vent_emer = New VentanaEmergente
        vent_emer.Visible = True
        vent_emer.TopMost = True
        vent_emer.ProgressBar1.Increment(30)
        vent_emer.ProgressBar1.Show()
        vent_emer.Label1.Text = "Obteniendo mapa"
        vent_emer.Label1.Refresh()
        Try
            Me.VistaCentral(0) = New ViewByScale
            Me.VistaCentral(0).CenterPoint = New LatLong
            If Me.RadioButton5.Checked Then
                Me.VistaCentral(0).CenterPoint.Latitude = -Double.Parse(Me.tbLat.Text.Replace(".", ","))
            Else
                Me.VistaCentral(0).CenterPoint.Latitude = Double.Parse(Me.tbLat.Text.Replace(".", ","))
            End If
            If Me.RadioButton3.Checked Then
                Me.VistaCentral(0).CenterPoint.Longitude = -Double.Parse(Me.tbLon.Text.Replace(".", ","))
            Else
                Me.VistaCentral(0).CenterPoint.Longitude = Double.Parse(Me.tbLon.Text.Replace(".", ","))
            End If
            Me.nombre = "Lat: " + Me.tbLat.Text + " Lon: " + Me.tbLon.Text
            'We set the viewByScale to define our Camp
            Me.VistaCentral(0).MapScale = 25000
            'We set the Map Specification
            Dim pushpinsCamp(0) As Pushpin
            pushpinsCamp(0) = New Pushpin
            pushpinsCamp(0).IconDataSource = "MapPoint.Icons"
            pushpinsCamp(0).IconName = "176"
            pushpinsCamp(0).LatLong = Me.VistaCentral(0).CenterPoint
            ' The pin marks the centre point on the rendered image.
            pushpinsCamp(0).ReturnsHotArea = True
            Dim mapSpecCamp As MapSpecification
            mapSpecCamp = New MapSpecification()
            mapSpecCamp.DataSourceName = "MapPoint.EU"
            mapSpecCamp.Pushpins = pushpinsCamp
            mapSpecCamp.Views = Me.VistaCentral
            mapSpecCamp.Options = Me.opciones
            ' Each of the three 30-step increments marks one stage: start, request built, image
            ' received.
            vent_emer.ProgressBar1.Increment(30)
            'Now we do Get the image
            'And take the image and area from the result
            Dim result As MapImage()
            result = Me.renderService.GetMap(mapSpecCamp)
            ' DibujaBM is turned off so the main map shows the rendered Image; Closing turns it
            ' back on.
            Me.frPral.MapaGrande.DibujaBM = False
            ' The first returned image's raw bytes are decoded into a Bitmap through a memory
            ' stream.
            Me.frPral.MapaGrande.Image = New Bitmap(New System.IO.MemoryStream(result(0).MimeData.Bits))
            vent_emer.ProgressBar1.Increment(30)
            'We save the point of interes in both internal and external latlongs
            Me.latlon = New LatLong
            Me.latlon.Latitude = Me.VistaCentral(0).CenterPoint.Latitude
            Me.latlon.Longitude = Me.VistaCentral(0).CenterPoint.Longitude
            Me.latlon2 = New LatLong
            Me.latlon2.Latitude = Me.VistaCentral(0).CenterPoint.Latitude
            Me.latlon2.Longitude = Me.VistaCentral(0).CenterPoint.Longitude
        Catch ex As Exception
            MsgBox("Error ocurrido en la petición de mapa ", MsgBoxStyle.Information, Application.ProductName)
        Finally
            vent_emer.Close()
        End Try

    End Sub
#End Region
End Class
