' Loads saved track folders from an XML file, opens map images and sets their datum and
' projection, turns a map pixel into geographic and UTM coordinates for the status labels, and
' holds small helpers for zoom, the magnifier, georeferencing, the coordinate format menu and the
' serial port. Opening a map goes through abre_map_Zallalia, which hands Ozi .map files to
' FixGPS.abreOzi and anything else to Abre_mapa. Both paths look up the datum by name in
' Lista_datum, load the bitmap, reset zoom, center and call recalcula. dgeoref fills the shared
' latitud, longitud, UTMX and UTMY fields, then transforma splits them according to modoGMS, and
' Eskribirbien writes the labels, so transforma must run first.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Drawing.imaging
Imports System.IO
Imports System.Xml
Imports vitacora

Partial Public Class Form1
    Inherits System.Windows.Forms.Form



    'modoGMS = 0 es exagesimal , modoGMS = 2 es grados decimales
    'modoGMS = 1 es grados y minutos decimales

    Public Sub Cargatr_paraPocket(ByVal rutawp As String)

        ' Expected XML shape: Carpeta elements with a name attribute; each child is a track with a
        ' nombre attribute and an optional color attribute; each track child is a point whose
        ' first four child elements are latitude, longitude, altitude and datum name, in that
        ' order.
        Dim dato_datum, datoTr, ndo, datosPunto As XmlNodeList
        Dim nod_c, node, nd As XmlNode
        Dim listatr As Lista_datum = New Lista_datum
        Dim datu As datum
        Dim carp As CarpetasTr
        Dim losTr As LosTracks

        Dim xmldoc As New Xml.XmlDocument
        Dim valor, valorColor As Object
        Dim exc As Exception
        Dim trackb As Track
        Dim n, i As Integer
        xmldoc.Load(rutawp)
        dato_datum = xmldoc.GetElementsByTagName("Carpeta")

        ' Each folder is appended to TodasCarpTr and nothing is cleared first, so loading the same
        ' file twice duplicates its folders.
        For Each nod_c In dato_datum
            carp = New CarpetasTr(nod_c.Attributes("name").InnerText)
            datoTr = nod_c.ChildNodes
            For Each node In datoTr
                valor = node.Attributes("nombre").InnerText
                losTr = New LosTracks(CType(valor, String))
                ' A missing color attribute makes the InnerText access throw; the exception is
                ' swallowed and ColorRt keeps whatever LosTracks set. The value is a packed ARGB
                ' integer read with CInt.
                Try
                    valorColor = node.Attributes("color").InnerText
                    losTr.ColorRt = Color.FromArgb(CInt(valorColor))
                Catch exc
                End Try
                ndo = node.ChildNodes
                For Each nd In ndo
                    ' A point with fewer than four child elements makes Item return Nothing, and
                    ' the access throws out of the whole load.
                    datosPunto = nd.ChildNodes
                    trackb = New Track
                    trackb.Latitud = CDbl(datosPunto.Item(0).InnerText)
                    trackb.Longitud = CDbl(datosPunto.Item(1).InnerText)
                    trackb.Altura = CDbl(datosPunto.Item(2).InnerText)
                    ' Linear search by datum name, falling back to entry 0 when no name matches.
                    n = 0
                    For i = 0 To listatr.Lista.Length - 1
                        datu = listatr.Lista(i)
                        If datu.nombre_datum.Equals(datosPunto.Item(3).InnerText) Then
                            n = i
                            Exit For
                        End If
                    Next
                    trackb.Datum = listatr.Lista(n)
                    losTr.ListaTrack.Add(trackb)
                Next
                carp.lostr.Add(losTr)
            Next
            TodasCarpTr.Add(carp)
        Next
    End Sub

    Friend Sub abre_map_Zallalia(Optional ByVal fichero As String = Nothing)
        Dim ConfTotal As ConfTotalSingleton = ConfTotalSingleton.GetInstance
        Dim opendlg As New OpenFileDialog()
        With opendlg
            .InitialDirectory = ConfTotal.InicioDirecAbremaps
            .Filter = "Mapas (*.gps;*.map)|*.gps;*.map|Mapas Zallalia (*.gps)|*.gps|Mapas Ozi (*.map)|*.map"

            .FilterIndex = 1
        End With

        ' A given file name skips the dialog, because OrElse stops before ShowDialog is evaluated.
        If fichero IsNot Nothing Then opendlg.FileName = fichero
        If fichero IsNot Nothing OrElse opendlg.ShowDialog = DialogResult.OK Then
            Me.Cursor = Cursors.WaitCursor
            ' The extension test ignores case, so ".MAP" also takes the Ozi path; every other
            ' extension, .gps included, goes to Abre_mapa.
            If opendlg.FileName.EndsWith(".map", StringComparison.OrdinalIgnoreCase) Then
                nombre = FixGPS.abreOzi(opendlg.FileName)
                ' abreOzi returning Nothing aborts before any map state changes.
                If nombre Is Nothing Then
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If
                Me.LbDatum.Text = FixGPS.datum
                ' Same lookup as in Abre_mapa: an unknown datum name leaves i at 0, so the first
                ' list entry is used.
                Dim i As Integer = 0
                Dim listatr As Lista_datum = New Lista_datum
                Dim datu As datum
                For j As Integer = 0 To listatr.Lista.Length - 1
                    datu = listatr.Lista(j)
                    If datu.nombre_datum.Equals(FixGPS.datum) Then
                        i = j
                        Exit For
                    End If
                Next
                datum_mapa = listatr.Lista(i)

                ' This check comes after the datum label and datum_mapa have already been updated,
                ' so a "fallo" result leaves those changed while the old image stays.
                If nombre.Equals("fallo") Then
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If
                PathMapaActual = nombre
                ' Read from a copy in memory, which stays open for as long as the image needs it.
                MapaGrande.bm = System.Drawing.Bitmap.FromStream(New MemoryStream(File.ReadAllBytes(nombre)))
                Me.LBProyeccion.Text = FixGPS.proyc
                ' Zoom is reset before centraMapa and recalcula, the same sequence Abre_mapa uses.
                MapaGrande.Zoom = 1.0#

                MapaGrande.centraMapa()
                recalcula()
                Dim doc As New System.Xml.XmlDocument
                ' Stores the .map path as the last map, so that it is imported again. The file
                ' must contain /raiz/ultimo_mapa or SelectSingleNode returns Nothing and the next
                ' line throws.
                doc.Load(Application.StartupPath & "\Propiedades.xml")
                Dim nodo As System.Xml.XmlNode
                nodo = doc.SelectSingleNode("/raiz/ultimo_mapa")
                nodo.InnerText = opendlg.FileName
                doc.Save(Application.StartupPath & "\Propiedades.xml")
                ' The Ozi path enables this menu item whatever the projection, while Abre_mapa
                ' enables it only for Lat/Lon and UTM.
                MenuButtonItem5.Enabled = True

                vienedelozi = True
            Else
                Abre_mapa(opendlg.FileName)
                vienedelozi = False
            End If
            MapaGrande.Refresh()
            Dim f As New System.IO.FileInfo(opendlg.FileName)
            Me.Text = "Zallalia 2.0 --- " + f.Name
            nombre_mapa = opendlg.FileName
            ' The remembered folder and last map are persisted by GuardaProtocolo below.
            ConfTotal.InicioDirecAbremaps = f.DirectoryName
            ConfTotal.ultimo_mapa = opendlg.FileName
            Me.Cursor = Cursors.AppStarting
        End If
        ' This runs even when the dialog was cancelled, as does the modo_noxe call.
        ConfTotal.GuardaProtocolo()
        If modonoxe Then modo_noxe()
    End Sub


    ''' <summary>
    ''' The same path is read by dameposrev for the georeference data and decoded as the bitmap, and
    ''' a fresh FicheroGPS replaces the previous one.
    ''' </summary>
    Public Sub Abre_mapa(ByVal nombre As String)
        Dim listatr As Lista_datum = New Lista_datum
        FixGPS = New FicheroGPS
        FixGPS.dameposrev(nombre)
        ' Read from a copy in memory, which stays open for as long as the image needs it.
        MapaGrande.bm = System.Drawing.Bitmap.FromStream(New MemoryStream(File.ReadAllBytes(nombre)))
        PathMapaActual = nombre
        Me.LbDatum.Text = FixGPS.datum
        Dim i As Integer = 0
        Dim datu As datum
        ' An unknown datum name leaves i at 0, so entry 0 becomes the map datum.
        For j As Integer = 0 To listatr.Lista.Length - 1
            datu = listatr.Lista(j)
            If datu.nombre_datum.Equals(FixGPS.datum) Then
                i = j
                Exit For
            End If
        Next
        datum_mapa = listatr.Lista(i)

        Me.LBProyeccion.Text = FixGPS.proyc
        MapaGrande.Zoom = 1.0#

        MapaGrande.centraMapa()
        recalcula()
        MapaGrande.Refresh()
        ' Or evaluates both comparisons, so a Nothing proyc throws here.
        If FixGPS.proyc.Equals("Lat/Lon") Or FixGPS.proyc.Equals("UTM") Then
            MenuButtonItem5.Enabled = True
        Else
            MenuButtonItem5.Enabled = False
        End If

    End Sub



    ''' <summary>
    ''' Returns the Lista_datum entry named like FixGPS.datum. If FixGPS.datum is Nothing, Equals
    ''' throws on the first pass and the catch returns entry 0; if no name matches, the result is
    ''' Nothing.
    ''' </summary>
    Public Function dame_datum() As datum
        Dim i_datu As Integer = 0
        Dim listatr As Lista_datum = New Lista_datum
        For i_datu = 0 To listatr.Lista.Length - 1
            Try
                If FixGPS.datum.Equals(listatr.Lista(i_datu).nombre_datum) Then

                    Return listatr.Lista(i_datu)
                End If
            Catch e As Exception
                Return listatr.Lista(0)

            End Try
        Next
        Return Nothing
    End Function


    'Funcion que convierte la X e y del cursor en latitud y longitud

    Public Sub dgeoref(ByVal x As Integer, ByVal y As Integer)
        Dim datum_transformacion As datum = dame_datum()
        Dim listatr As Lista_datum = New Lista_datum
        ' Affine transform from pixel to map units: first value = A·x + B·y + C, second = D·x +
        ' E·y + F. With A = 0.001, B = 0, C = 40 and x = 100, latitud is 40.1. For projected maps
        ' these are northing and easting, which is why the branches below assign longitud to x and
        ' latitud to y.
        latitud = x * FixGPS.A + FixGPS.B * y + FixGPS.C
        longitud = x * FixGPS.D + y * FixGPS.E + FixGPS.F
        ' Lat/Lon maps already give degrees, so only the UTM values are derived.
        If FixGPS.proyc.Equals("Lat/Lon") Then
            Dim coord As geografica = New geografica

            coord.Datum = datum_transformacion
            coord.latitud = latitud
            coord.longitud = longitud

            Dim coor As utm = New utm
            coor = coord.dame_utm()
            UTMX = coor.x
            UTMY = coor.y
            LbZona.Text = coor.zona
            latitud = coord.latitud
            longitud = coord.longitud
        ElseIf FixGPS.proyc.Equals("UTM") Then
            Dim coor As utm = New utm
            coor.x = longitud
            coor.y = latitud
            ' Int truncates the zone read from the map file to a whole number.
            coor.zona = Int(FixGPS.zona)
            UTMX = coor.x
            UTMY = coor.y
            zona = coor.zona

            Dim coord As geografica = New geografica
            coor.Datum = datum_transformacion
            LbZona.Text = coor.zona
            If FixGPS.hemisferio_norte = False Then
                coor.norte = True
            Else
                coor.norte = False
            End If
            coord = coor.dame_geografica()
            coord.Datum = datum_transformacion
            latitud = coord.latitud
            longitud = coord.longitud
        ElseIf FixGPS.proyc.Equals("Mercator") Then
            Dim coord As geografica

            Dim coor As mercator = New mercator
            coor.x = longitud
            coor.y = latitud
            coor.Datum = datum_transformacion
            ' Mercator takes its geographic values and its UTM values from the mercator object
            ' itself.
            coord = coor.dame_geografica()
            latitud = coord.latitud
            longitud = coord.longitud
            coord.Datum = datum_transformacion

            Dim coorU As utm = New utm
            coorU = coor.dame_utm()
            UTMX = coorU.x
            UTMY = coorU.y
            zona = coorU.zona
        ElseIf FixGPS.proyc.Equals("Lambert") Then
            Dim coord As geografica

            ' Lambert conic parameters all come from the opened map file.
            Dim cla As lambert = New lambert
            cla.lon_origen = Me.FixGPS.longitud_origen
            cla.lat_origen = Me.FixGPS.latitud_origen
            cla.latitud1 = Me.FixGPS.paralelo1
            cla.latitud2 = Me.FixGPS.paralelo2
            cla.falso_norte = Me.FixGPS.falso_norte
            cla.falso_este = Me.FixGPS.falso_este
            cla.x = longitud
            cla.y = latitud
            cla.Datum = datum_transformacion
            coord = cla.dame_geografica()
            coord.Datum = datum_transformacion

            Dim coor As utm = New utm
            coor = coord.dame_utm()
            UTMX = coor.x
            UTMY = coor.y
            zona = coor.zona

            latitud = coord.latitud
            longitud = coord.longitud
        ElseIf FixGPS.proyc.Equals("OSGB") Then
            Dim coord As geografica

            ' The OSGB transverse Mercator parameters come from the map file.
            Dim cla As osgb = New osgb
            cla.Datum = datum_transformacion
            cla.lon_origen = Me.FixGPS.longitud_origen
            cla.lat_origen = Me.FixGPS.latitud_origen
            cla.factor_escala = Me.FixGPS.factor_escala
            cla.falso_norte = Me.FixGPS.falso_norte
            cla.falso_este = Me.FixGPS.falso_este
            cla.x = longitud
            cla.y = latitud
            cla.Datum = datum_transformacion
            coord = cla.dame_geografica()
            coord.Datum = datum_transformacion

            Dim coor As utm = New utm
            coor = coord.dame_utm()
            UTMX = coor.x
            UTMY = coor.y
            zona = coor.zona

            latitud = coord.latitud
            longitud = coord.longitud
        End If
        ' An unrecognised projection reaches here with the raw affine values and with UTMX and
        ' UTMY left over from the previous call.
        transforma()
        Eskribirbien()
    End Sub

    'Esta funcion separa la latitud y la longitud en grados, minutos y segundos

    Public Sub transforma()

        Try
            ' The sign is moved into flags and the field becomes its absolute value, so
            ' Eskribirbien can pick N/S/E/W. Calling transforma twice on the same values loses the
            ' sign.
            If latitud < 0 Then
                latitud = -latitud
                latitud_negativa = True
            Else
                latitud_negativa = False

            End If
            If longitud < 0 Then
                longitud = -longitud
                longitud_negativa = True
            Else
                longitud_negativa = False

            End If
            ' Decimal mode needs only the sign handling.
            If modoGMS = 2 Then Exit Sub
            latitud_grados = Int(latitud)
            If latitud_grados < 0 Then
                latitud_grados = -latitud_grados
            End If

            ' Example: 40.5125 gives 40 degrees and dec = 30.75; mode 1 shows 30.75 minutes, mode
            ' 0 shows 30 minutes and 45 seconds.
            Dim dec As Double = (latitud - latitud_grados) * 60
            longitud_grados = Int(longitud)
            If longitud_grados < 0 Then
                longitud_grados = -longitud_grados
            End If
            If modoGMS = 1 Then
                lat_min = Math.Round(dec, 5)
                lon_min = Math.Round((longitud - longitud_grados) * 60, 5)
                Exit Sub
            End If
            latitud_minutos = Int(dec)
            If latitud_minutos < 0 Then
                latitud_minutos = -latitud_minutos
            End If
            latitud_segundos = (dec - Int(dec)) * 60.0#
            longitud_minutos = Int((longitud - longitud_grados) * 60)
            If longitud_minutos < 0 Then
                longitud_minutos = -longitud_minutos
            End If
            Dim lon As Double = (longitud - longitud_grados) * 60
            longitud_segundos = (lon - Int(lon)) * 60.0#
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Eskribirbien()

        Dim milesLat, milesLon As Integer
        ' UTM text is cut to 12 characters; a shorter string makes Substring throw and is kept
        ' whole. 4567890.12345678 shows as 4567890.1234.
        Dim cadena As String = UTMX.ToString
        Try
            cadena = cadena.Substring(0, 12)
        Catch ex As Exception

        End Try
        LBUTMX.Text = cadena
        ' A northing above 10,000,000 is reduced by that amount and written back to UTMY, so
        ' 14,500,000 becomes 4,500,000.
        If UTMY > 10000000 Then
            UTMY = UTMY - 10000000
        End If
        cadena = UTMY.ToString
        Try
            cadena = cadena.Substring(0, 12)
        Catch ex As Exception

        End Try

        LBUTMY.Text = cadena
        ' Seconds are rounded to thousandths: 45.12349 becomes 45123 and then 45.123. Math.Round
        ' uses banker's rounding on exact halves.
        milesLat = Int(Math.Round(1000 * latitud_segundos))
        latitud_segundos = milesLat / 1000
        milesLon = Int(Math.Round(1000 * longitud_segundos))
        longitud_segundos = milesLon / 1000

        ' A modoGMS outside 0–2 leaves both labels unchanged.
        If latitud_negativa = False Then
            If modoGMS = 0 Then
                LbLatitud.Text = latitud_grados & "º " & latitud_minutos & "' " & latitud_segundos & "''  N"
            ElseIf modoGMS = 1 Then
                LbLatitud.Text = latitud_grados & "º " & lat_min & "' N"
            ElseIf modoGMS = 2 Then
                LbLatitud.Text = Math.Round(latitud, 5) & "º N"
            End If


        Else
            If modoGMS = 0 Then
                LbLatitud.Text = latitud_grados & "º " & latitud_minutos & "' " & latitud_segundos & "''  S"
            ElseIf modoGMS = 1 Then
                LbLatitud.Text = latitud_grados & "º " & lat_min & "' S"
            ElseIf modoGMS = 2 Then
                LbLatitud.Text = Math.Round(latitud, 5) & "º S"
            End If
        End If
        If longitud_negativa = False Then
            If modoGMS = 0 Then
                LbLongitud.Text = longitud_grados & "º " & longitud_minutos & "' " & longitud_segundos & "''  E"
            ElseIf modoGMS = 1 Then
                LbLongitud.Text = longitud_grados & "º " & lon_min & "' E"
            ElseIf modoGMS = 2 Then
                LbLongitud.Text = Math.Round(longitud, 5) & "º E"
            End If

        Else
            If modoGMS = 0 Then
                LbLongitud.Text = longitud_grados & "º " & longitud_minutos & "' " & longitud_segundos & "''  W"
            ElseIf modoGMS = 1 Then
                LbLongitud.Text = longitud_grados & "º " & lon_min & "' W"
            ElseIf modoGMS = 2 Then
                LbLongitud.Text = Math.Round(longitud, 5) & "º W"
            End If
        End If
    End Sub


    Private Sub ZoomIn()
        MapaGrande.zoomIn()

        ' Refresh repaints at the new zoom at once.
        MapaGrande.Refresh()
    End Sub

    Private Sub ZoomOut()
        MapaGrande.zoomOut()
        MapaGrande.Refresh()

    End Sub

    Private Sub Lupa()
        ' Each call creates a new magnifier window; pintaLupa tells the painting code to draw for
        ' it.
        lpconcuadrado = New Lupa(Me)
        lpconcuadrado.Visible = True
        lpconcuadrado.TopMost = True
        pintaLupa = True

    End Sub

    Private Sub Georreferencia()
        Dim opendlg As New OpenFileDialog()

        With opendlg
            .InitialDirectory = "C:\"
            .Filter = "Todas Imagenes (*.BMP;*.JPG;*.GIF;*.PNG;*.TIF)|*.BMP;*.JPG;*.GIF;*.PNG;*.TIF|Imagenes (*.jpg)|*.jpg|Imagenes (*.gif)|*.gif|Imagenes (*.bmp)|*.bmp|Imagenes (*.png)|*.png|Imagenes (*.tif)|*.tif|Todos archivos (*.*)|*.*"
            .FilterIndex = 1
        End With

        If opendlg.ShowDialog = DialogResult.OK Then
            Me.Cursor = Cursors.WaitCursor
            Dim fg As FrameGeorr
            ' The cursor is restored before the modal dialog opens, and the dialog is disposed
            ' after it closes.
            fg = New FrameGeorr(opendlg.FileName)
            Me.Cursor = Cursors.Arrow
            fg.ShowDialog(Me)
            fg.Dispose()
        End If

    End Sub


    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles old_MenuItem1.Click
        ' The new format shows only on the next dgeoref call, because the labels are not redrawn
        ' here.
        modoGMS = 0
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles old_MenuItem2.Click
        modoGMS = 1

    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles old_MenuItem3.Click
        modoGMS = 2
    End Sub

    Private Sub NMEA()

        Dim ConfigTotal As ConfTotalSingleton = ConfTotalSingleton.GetInstance()
        Me.AxMSComm3.CommPort = ConfigTotal.puerto
        Dim config As String
        ' Velocidad 4800 gives "4800,n,8,1": no parity, 8 data bits, 1 stop bit.
        config = CStr(ConfigTotal.Velocidad) & ",n,8,1"
        Me.AxMSComm3.Settings = config
        Me.AxMSComm3.PortOpen = True

        ' RTS and DTR are raised after the port is open.
        Me.AxMSComm3.RTSEnable = True
        Me.AxMSComm3.DTREnable = True

    End Sub

    Private Sub DisplayData(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The signature matches EventHandler and forwards the shared ScreenBuffer to trata_fr.
        trata_fr(ScreenBuffer)
    End Sub

End Class
