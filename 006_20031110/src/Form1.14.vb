' Handles the main map window's shutdown and a set of menu commands. On close it copies which
' toolbar buttons are visible into the configuration object from ConfTotalSingleton.GetInstance.
' It can also write the folders of waypoints, routes and tracks held in memory to three XML files,
' then closes the serial port and ends the application through SplashScreen.Termina. Other
' handlers switch the map's interaction mode and look for index maps whose corner coordinates
' enclose the last clicked point. They also list files offered by a web service, run the update
' check and pass menu commands on to routines elsewhere in the class. The handlers share the
' folder collections TodasCarpetas, TodasCarpRt and TodasCarpTr, the MapaGrande map control and
' that configuration object.
Imports Seabecknet.Drivers
Imports System.Threading
Imports Microsoft.Win32
Imports System.Web.Mail
Imports System.Web
Imports System.Text
Imports System.Math
Imports System.Security.Cryptography
Imports System.IO
Imports EncryptionExtension
Imports Seabecknet.Visors

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


#Region "    Variables dibujo"

#End Region

#Region "grabar Archivo"

    ''' <summary>
    ''' Runs after the window has closed. First it saves the visible toolbar buttons, then it may
    ''' save the data, then it ends the application. Each toolbar button's Visible flag is copied
    ''' one to one into the matching configuration property, so the same buttons appear next time.
    ''' The data files are written only if the user confirms.
    ''' </summary>
    Private Sub Form1_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' guardar boton de configuracion
        Dim miConf As ConfTotalSingleton

        ' Every button state is stored on this one configuration instance. GuardaProtocolo is
        ' called on it afterwards, so all of the assignments below must finish before that call.
        miConf = ConfTotalSingleton.GetInstance()
        If BItemAbreM.Visible = True Then
            miConf.BItemAbreM = True
        Else
            miConf.BItemAbreM = False
        End If
        If BItemGuardaMapa.Visible = True Then
            miConf.BItemGuardaMapa = True
        Else
            miConf.BItemGuardaMapa = False
        End If
        If BItemZoomMas.Visible = True Then
            miConf.BItemZoomMas = True
        Else
            miConf.BItemZoomMas = False
        End If
        If BItemZoomMen.Visible = True Then
            miConf.BItemZoomMen = True
        Else
            miConf.BItemZoomMen = False
        End If
        If BItemGeorr.Visible = True Then
            miConf.BItemGeorr = True
        Else
            miConf.BItemGeorr = False
        End If
        If BItemLupa.Visible = True Then
            miConf.BItemLupa = True
        Else
            miConf.BItemLupa = False
        End If
        If BItemDrag.Visible = True Then
            miConf.BItemDrag = True
        Else
            miConf.BItemDrag = False
        End If
        If BItemCentra.Visible = True Then
            miConf.BItemCentra = True
        Else
            miConf.BItemCentra = False
        End If
        If BItemDWp.Visible = True Then
            miConf.BItemDWp = True
        Else
            miConf.BItemDWp = False
        End If
        If BItemDRt.Visible = True Then
            miConf.BItemDRt = True
        Else
            miConf.BItemDRt = False
        End If
        If BItemDTR.Visible = True Then
            miConf.BItemDTR = True
        Else
            miConf.BItemDTR = False
        End If
        If BItemUWp.Visible = True Then
            miConf.BItemUWp = True
        Else
            miConf.BItemUWp = False
        End If
        If BItemURt.Visible = True Then
            miConf.BItemURt = True
        Else
            miConf.BItemURt = False
        End If
        If BItemUTr.Visible = True Then
            miConf.BItemUTr = True
        Else
            miConf.BItemUTr = False
        End If
        If BItemPideMap.Visible = True Then
            miConf.BItemPideMap = True
        Else
            miConf.BItemPideMap = False
        End If
        If BItemMapBlnco.Visible = True Then
            miConf.BItemMapBlnco = True
        Else
            miConf.BItemMapBlnco = False
        End If
        If BItemVWp.Visible = True Then
            miConf.BItemVWp = True
        Else
            miConf.BItemVWp = False
        End If
        If BItemVRt.Visible = True Then
            miConf.BItemVRt = True
        Else
            miConf.BItemVRt = False
        End If
        If BItemVTr.Visible = True Then
            miConf.BItemVTr = True
        Else
            miConf.BItemVTr = False
        End If
        If BItemIndice.Visible = True Then
            miConf.BItemIndice = True
        Else
            miConf.BItemIndice = False
        End If
        If Me.BItemCreaWp.Visible = True Then
            miConf.BItemCreaWp = True
        Else
            miConf.BItemCreaWp = False
        End If
        If Me.BItemCreaRts.Visible = True Then
            miConf.BItemCreaRts = True
        Else
            miConf.BItemCreaRts = False
        End If
        If Me.BItemCreaTrk.Visible = True Then
            miConf.BItemCreaTrk = True
        Else
            miConf.BItemCreaTrk = False
        End If
        If Me.BItemFTP.Visible = True Then
            miConf.BItemFTP = True
        Else
            miConf.BItemFTP = False
        End If
        If Me.BItemFTP2.Visible = True Then
            miConf.BItemFTP2 = True
        Else
            miConf.BItemFTP2 = False
        End If
        ' Called only after all the button flags are set, so every one of them is included in what
        ' is saved. Adding a new toolbar button means adding its If block above this line.
        miConf.GuardaProtocolo()
        Dim mbresult As MsgBoxResult
        ' OK writes the three data files to the paths held in the configuration. Cancel skips
        ' saving, but the closing steps below still run either way.
        mbresult = MsgBox("¿Desea guardar los cambios en los archivos de datos ?", MsgBoxStyle.OKCancel, Application.ProductName)
        If mbresult = MsgBoxResult.Ok Then
            ' The arguments are passed in the order waypoints, routes, tracks, which matches the
            ' parameter order of guardaArchivos, not the order in which it writes the files.
            guardaArchivos(miConf.ArchivoWpts, miConf.ArchivoRts, miConf.ArchivoTrks)
        ElseIf mbresult = MsgBoxResult.Cancel Then
        End If
        ' SplashScreen.Termina returns to the caller (the exit comes from the main loop), so the lines
        ' after this block still run in this case too, including closing the serial port.
        If SplashScreen.nodemo = False Then
            ' Shown only when SplashScreen.nodemo is False. The web page is then opened through
            ' xdg-open before the first Termina call.
            MsgBox("Esta utilizando una versión de prueba del producto Zallalia Map ", MsgBoxStyle.Information, Application.ProductName)
            System.Diagnostics.Process.Start("xdg-open", "http://www.mapsoft.example/")
            SplashScreen.Termina()
        End If
        ' ok is set before the serial port is closed and the application is ended.
        ok = True
        ' The port is closed only if it is open, so closing the window while no port is in use
        ' does not touch the control.
        If Me.AxMSComm3.PortOpen = True Then Me.AxMSComm3.PortOpen = False
        SplashScreen.Termina()
    End Sub

    ''' <summary>
    ''' Writes three UTF-8 XML files in this order: tracks, then routes, then waypoints. Each file
    ''' is opened with XmlTextWriter on its path, which replaces any existing file. Each file has a
    ''' root element raiz holding one Carpeta element per folder, with the folder name in the name
    ''' attribute. Every WriteStartElement is matched by a WriteEndElement in the same loop level,
    ''' which keeps the nesting valid. Empty folders still produce an empty Carpeta element.
    ''' </summary>
    Private Sub guardaArchivos(ByVal Archivowp As String, ByVal Archivort As String, ByVal ArchivoTr As String)
        '================================================================
        'Rutina que correponde a escribir los archivos XML de extensiones
        '.wp Waypoints 
        '.trk Tracks
        '.txt Rutas
        'que tiene cargado el programa al salir del mismo.
        'Funcion:Guarda en los archivos correspondientes , los nuevos problemas
        '....introducidos por el usuario en la sesion actual de trabajo.
        '.......valores de configuracion....
        '================================================================
        Dim i, i2, i3 As Int32
        ' Crear un textWriter. Para tracks
        Dim xmlTrack As New Xml.XmlTextWriter(ArchivoTr, System.Text.Encoding.UTF8)
        ' The document declaration and the comment come before the root element, so they sit at
        ' the top of the file outside raiz.
        xmlTrack.WriteStartDocument()
        xmlTrack.WriteComment("Archivo de Tracks para Zallalia")
        xmlTrack.WriteStartElement("raiz")

        '=Recorremos todas las carpetas registradas en los tracks
        For i = 0 To TodasCarpTr.Count - 1

            ' These locals are declared inside the loop, but each one is assigned before it is
            ' read in every pass.
            Dim unacarp As CarpetasTr
            Dim elcamino As ArrayList
            Dim eltr As Track
            unacarp = CType(TodasCarpTr.Item(i), CarpetasTr)
            '=Escribir Cada carpeta de tracks
            xmlTrack.WriteStartElement("Carpeta", "")
            xmlTrack.WriteAttributeString("name", "", unacarp.Nombre)
            '=Recorremos los eltr que contiene cada carpeta
            For i2 = 0 To unacarp.lostr.Count - 1
                ' Each entry in lostr is a LosTracks object. Its ListaTrack holds the Track
                ' points, which are written as children of one Track element.
                elcamino = CType(CType(unacarp.lostr.Item(i2), LosTracks).ListaTrack, ArrayList)

                ' Escribir en el archivo cada elemento Track
                xmlTrack.WriteStartElement("Track", "")

                ' Name and color are written as attributes of the Track element, and the points
                ' become child elements.
                xmlTrack.WriteAttributeString("nombre", "", CType(unacarp.lostr.Item(i2), LosTracks).Nombre)
                ' The color is stored as the signed integer from ToArgb. For example, opaque red
                ' (alpha 255, red 255) becomes -65536. Whatever reads this file back has to
                ' rebuild the color from that integer.
                xmlTrack.WriteAttributeString("color", "", CType(unacarp.lostr.Item(i2), LosTracks).ColorRt.ToArgb)
                '=Escribir los eltr del Track
                For i3 = 0 To elcamino.Count - 1
                    ' Each track point is written with latitude, longitude, height and the datum's
                    ' name, in that order. No point name is stored for tracks.
                    eltr = CType(elcamino.Item(i3), Track)
                    ' Write Puntos Track
                    xmlTrack.WriteStartElement("PtoTrack", "")
                    ' Latitude, longitude and height are passed to WriteString without explicit
                    ' formatting. The text in the file is whatever conversion those values get.
                    xmlTrack.WriteStartElement("latitud", "")
                    xmlTrack.WriteString(eltr.Latitud)
                    xmlTrack.WriteEndElement()
                    xmlTrack.WriteStartElement("longitud", "")
                    xmlTrack.WriteString(eltr.Longitud)
                    xmlTrack.WriteEndElement()
                    xmlTrack.WriteStartElement("altura", "")
                    xmlTrack.WriteString(eltr.Altura)
                    xmlTrack.WriteEndElement()
                    xmlTrack.WriteStartElement("datum", "")
                    xmlTrack.WriteString(eltr.Datum.nombre_datum)
                    xmlTrack.WriteEndElement()
                    '= Cerramos cada eltr del Track
                    xmlTrack.WriteEndElement()

                Next

                'cerramos cada Track de la carpeta
                xmlTrack.WriteEndElement()
            Next
            'cerramos la carpeta
            xmlTrack.WriteEndElement()
        Next
        'cerramos archivo
        xmlTrack.WriteEndElement()
        ' WriteEndDocument closes any elements still open. The explicit WriteEndElement just
        ' before it already closes raiz.
        xmlTrack.WriteEndDocument()
        ' The track file is closed before the route writer opens its file. Only one writer is open
        ' at a time.
        xmlTrack.Close()

        '============================================================
        ' Crear un textWriter. Para rutas
        Dim xmlr As New Xml.XmlTextWriter(Archivort, System.Text.Encoding.UTF8)
        ' The route file uses the same raiz and Carpeta layout as the track file. Here each Ruta
        ' element holds full Waypoint elements instead of bare points.
        xmlr.WriteStartDocument()
        xmlr.WriteComment("Archivo de Rutas para Zallalia")
        xmlr.WriteStartElement("raiz")

        '=Recorremos todas las carpetas registradas en las rutas
        For i = 0 To TodasCarpRt.Count - 1

            Dim unacarpeta As CarpetasRt
            Dim elcamino As ArrayList
            Dim eltramo As Waypoint
            ' Each entry in TodasCarpRt is a CarpetasRt. Its lasRt list holds LasRutas objects,
            ' and each of those has a ListaRutas of Waypoint objects.
            unacarpeta = CType(TodasCarpRt.Item(i), CarpetasRt)
            '=Escribir Cada carpeta de rutas
            xmlr.WriteStartElement("Carpeta", "")
            xmlr.WriteAttributeString("name", "", unacarpeta.Nombre)
            '=Recorremos los eltramos que contiene cada carpeta
            For i2 = 0 To unacarpeta.lasRt.Count - 1
                ' ListaRutas is cast to ArrayList, so a route list of any other type would fail
                ' this cast.
                elcamino = CType(CType(unacarpeta.lasRt.Item(i2), LasRutas).ListaRutas, ArrayList)

                ' Escribir en el archivo cada elemento Rutas
                xmlr.WriteStartElement("Ruta", "")

                xmlr.WriteAttributeString("nombre", "", CType(unacarpeta.lasRt.Item(i2), LasRutas).Nombre)
                ' The route color is stored as a signed ToArgb integer, just as in the track file.
                xmlr.WriteAttributeString("color", "", CType(unacarpeta.lasRt.Item(i2), LasRutas).ColorRt.ToArgb)
                '=Escribir los eltramos de la Ruta
                For i3 = 0 To elcamino.Count - 1
                    ' A route point is a Waypoint, so it carries the same seven children as a
                    ' stand-alone waypoint: nombre, latitud, longitud, altura, descripcion, datum
                    ' and enlace.
                    eltramo = CType(elcamino.Item(i3), Waypoint)
                    ' Write Puntos Ruta
                    xmlr.WriteStartElement("Waypoint", "")
                    xmlr.WriteStartElement("nombre", "")
                    xmlr.WriteString(eltramo.Nombre)
                    xmlr.WriteEndElement()
                    xmlr.WriteStartElement("latitud", "")
                    xmlr.WriteString(eltramo.Latitud)
                    xmlr.WriteEndElement()
                    xmlr.WriteStartElement("longitud", "")
                    xmlr.WriteString(eltramo.Longitud)
                    xmlr.WriteEndElement()
                    xmlr.WriteStartElement("altura", "")
                    xmlr.WriteString(eltramo.Altura)
                    xmlr.WriteEndElement()
                    xmlr.WriteStartElement("descripcion", "")
                    xmlr.WriteString(eltramo.Descripcion)
                    xmlr.WriteEndElement()
                    xmlr.WriteStartElement("datum", "")
                    ' Only the datum's name is written, so loading must find the datum again by
                    ' that name.
                    xmlr.WriteString(eltramo.Datum.nombre_datum)
                    xmlr.WriteEndElement()
                    xmlr.WriteStartElement("enlace", "")
                    ' The hyperlink is written as the enlace element. WriteString escapes
                    ' characters such as & and <, so any text can be stored here.
                    xmlr.WriteString(eltramo.HyperVinculo)
                    xmlr.WriteEndElement()

                    '= Cerramos cada eltramo de la Ruta
                    xmlr.WriteEndElement()
                Next

                'cerramos cada Ruta de la carpeta
                xmlr.WriteEndElement()
            Next
            'cerramos la carpeta
            xmlr.WriteEndElement()
        Next
        'cerramos archivo
        xmlr.WriteEndElement()
        ' This closes the route document. The same closing sequence is used for all three files.
        xmlr.WriteEndDocument()
        xmlr.Close()
        '============================================================

        ' Crear un textWriter.Para waypints
        Dim xmlWp As New Xml.XmlTextWriter(Archivowp, System.Text.Encoding.UTF8)
        ' The waypoint file has one level less than the other two. Each Carpeta holds Waypoint
        ' elements directly, with no named list between them.
        xmlWp.WriteStartDocument()
        xmlWp.WriteComment("Archivo de Waypoints para Zallalia")
        xmlWp.WriteStartElement("raiz")

        '=Recorremos todas las carpetas registradas en loswp
        For i = 0 To TodasCarpetas.Count - 1

            Dim unacarpeta As CarpetasWp
            Dim elem As Waypoint
            ' The cast fixes the type of every entry in TodasCarpetas: each must be a CarpetasWp,
            ' and each item in its loswp list must be a Waypoint.
            unacarpeta = CType(TodasCarpetas.Item(i), CarpetasWp)
            '=Escribir Cada carpeta de loswp
            xmlWp.WriteStartElement("Carpeta", "")
            xmlWp.WriteAttributeString("name", "", unacarpeta.Nombre)
            '=Recorremos los elems que contiene cada carpeta
            For i2 = 0 To unacarpeta.loswp.Count - 1
                ' Waypoints are written in list order, so their order in the file is the order in
                ' the folder.
                elem = CType(unacarpeta.loswp.Item(i2), Waypoint)
                ' Escribir en el archivo cada elemento loswp 
                xmlWp.WriteStartElement("Waypoint", "")
                xmlWp.WriteStartElement("nombre", "")
                xmlWp.WriteString(elem.Nombre)
                xmlWp.WriteEndElement()
                xmlWp.WriteStartElement("latitud", "")
                xmlWp.WriteString(elem.Latitud)
                xmlWp.WriteEndElement()
                xmlWp.WriteStartElement("longitud", "")
                xmlWp.WriteString(elem.Longitud)
                xmlWp.WriteEndElement()
                xmlWp.WriteStartElement("altura", "")
                xmlWp.WriteString(elem.Altura)
                xmlWp.WriteEndElement()
                xmlWp.WriteStartElement("descripcion", "")
                xmlWp.WriteString(elem.Descripcion)
                xmlWp.WriteEndElement()
                xmlWp.WriteStartElement("datum", "")
                xmlWp.WriteString(elem.Datum.nombre_datum)
                xmlWp.WriteEndElement()
                xmlWp.WriteStartElement("enlace", "")
                xmlWp.WriteString(elem.HyperVinculo)
                xmlWp.WriteEndElement()

                'cerramos cada elemento de la carpeta
                xmlWp.WriteEndElement()
            Next
            'cerramos la carpeta
            xmlWp.WriteEndElement()
        Next
        'cerramos archivo
        xmlWp.WriteEndElement()
        xmlWp.WriteEndDocument()
        ' The waypoint file is the last one written. If writing an earlier file throws, the later
        ' files are not written.
        xmlWp.Close()
    End Sub

#End Region

#Region "Capa de mapas"
    ''' <summary>
    ''' Passes the menu command to the waypoint viewer routine.
    ''' </summary>
    Private Sub MenuButtonItem18_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuButtonItem18.Activate
        VisorWp()
    End Sub
    ''' <summary>
    ''' Passes the menu command to the route viewer routine.
    ''' </summary>
    Private Sub MenuButtonItem19_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuButtonItem19.Activate
        VisorRt()
    End Sub
    ''' <summary>
    ''' Passes the menu command to the track viewer routine.
    ''' </summary>
    Private Sub MenuButtonItem20_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuButtonItem20.Activate
        VisorTr()
    End Sub

    ''' <summary>
    ''' Runs when the configuration raises CambiaFicheros. After it, the three collections hold only
    ''' what CargaArchivosXML loads from the files now set.
    ''' </summary>
    Private Sub Conf_CambiaFicheros() Handles Conf.CambiaFicheros
        ' En caso de cambiar los ficheros cargados 
        ' Tenemos que borrar los ficheros que tenia 
        ' estaban cargados y cargar  losnuevos
        ' Borramos lo anterior
        TodasCarpetas.Clear()
        ' All three collections are cleared before any loading, so folders from the earlier files
        ' do not remain in memory.
        TodasCarpRt.Clear()
        TodasCarpTr.Clear()
        CargaArchivosXML() ' Los cargamos
        ' Recalculating comes after loading, and the map refresh comes last, so the new data is
        ' drawn on screen.
        recalcula()
        Me.MapaGrande.Refresh()
    End Sub



#End Region

#Region "Sin uso"

    ''' <summary>
    ''' Replaces the map bitmap with a new bitmap of the same size. GDI+ creates it with every pixel
    ''' at ARGB 0, so the map is cleared, and Refresh shows the result.
    ''' </summary>
    Private Sub MenuButtonItem25_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuButtonItem25.Activate
        Me.MapaGrande.bm = New Bitmap(Me.MapaGrande.bm.Width, Me.MapaGrande.bm.Height)
        Me.MapaGrande.Refresh()
    End Sub

    ''' <summary>
    ''' Puts the map in drag mode, then searches the index folder for .GPS files. It keeps those
    ''' whose four corner points, converted to image pixels, form a box around the last clicked
    ''' point. The matching file names are listed in a dialog.
    ''' </summary>
    Private Sub MenuItem1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        '' *Pasmos en plan mover... 
        Me.BItemDrag.Checked = True
        ' Only BItemDrag stays checked, so the mode buttons show the same thing as TipoMovimiento
        ' 0 set below.
        Me.BItemCreaWp.Checked = False
        Me.BItemCreaRts.Checked = False
        Me.BItemCreaTrk.Checked = False
        Me.MapaGrande.Cursor = Cursors.Default
        Me.MapaGrande.TipoMovimiento = 0
        ' * Rutina para coger las tres bases de datos de indices 
        Dim carpe As DirectoryInfo
        Dim ArchInd() As FileInfo
        Dim archivo As FileInfo
        Dim confTotal As ConfTotalSingleton
        confTotal = ConfTotalSingleton.GetInstance()
        ' Every file in the configured ruta_map_indice folder is listed here. The extension test
        ' below then picks the index files.
        carpe = New DirectoryInfo(confTotal.ruta_map_indice)
        ArchInd = carpe.GetFiles()
        ' * declaramos variables para extraer los datos , 
        '   las coordenadas de los 4 puntos del GPS
        Dim lista As New ArrayList
        Dim ficIndice As CarpetasIndices
        Dim ExtensionIndice As String
        Dim variable As FileStream
        Dim cadena As String
        Dim veramais As Boolean
        Dim leecar As Integer
        Dim determinante As Double
        Dim losindices As PuntosCuadrado
        '1. Rellenamos La listaindice con los archivos necesarios para
        ' la pintar en pantalla
        For Each archivo In ArchInd
            ' Recorremos todas las bases de datos de indices
            ExtensionIndice = archivo.Extension
            ' The extension test is case-sensitive, so only ".GPS" and ".gps" are read. A file
            ' ending in ".Gps" is skipped.
            If ExtensionIndice = ".GPS" OrElse ExtensionIndice = ".gps" Then
                ' para cada una leemos las coordenadas de los puntos gps
                variable = archivo.OpenRead
                Try
                    ' Para quitar posibilidad de un posible final de linea
                    variable.Position = variable.Length - 10
                    ficIndice = New CarpetasIndices
                    ficIndice.Nombre = archivo.FullName
                    ' Nine values are read from the end towards the start. Passes 1 to 8 fill the
                    ' corners from 4 back to 1, longitude before latitude. The value read in pass
                    ' 0 is not stored.
                    For tra As Integer = 0 To 8
                        ' Para cada fichero tenemos 9 puntos para extraerse con el gps
                        veramais = True
                        While veramais = True
                            ' Each ReadByte moves the position forward by one, so stepping back by
                            ' two makes the next read return the byte before this one. Each
                            ' character is put in front of cadena, which rebuilds the text in its
                            ' normal order.
                            leecar = variable.ReadByte
                            cadena = Chr(leecar) + cadena
                            ' Reading stops after a carriage return (13). The CR, and an LF read
                            ' just before it, stay in cadena as whitespace around the number.
                            If leecar = 13 Then
                                veramais = False
                            End If
                            variable.Position = variable.Position - 2
                        End While
                        '' si el cadena.longitu es el primer Gps 
                        If tra = 1 Then
                            ' Double.Parse accepts leading and trailing whitespace such as CR and
                            ' LF. It reads the decimal separator of the current culture, so the
                            ' file's number format must match that culture.
                            ficIndice.Longitu4 = Double.Parse(cadena)
                        ElseIf tra = 2 Then
                            ficIndice.Latitud4 = Double.Parse(cadena)
                        ElseIf tra = 3 Then
                            ficIndice.Longitu3 = Double.Parse(cadena)
                        ElseIf tra = 4 Then
                            ficIndice.Latitud3 = Double.Parse(cadena)
                        ElseIf tra = 5 Then
                            ficIndice.Longitu2 = Double.Parse(cadena)
                        ElseIf tra = 6 Then
                            ficIndice.Latitud2 = Double.Parse(cadena)
                        ElseIf tra = 7 Then
                            ficIndice.Longitu1 = Double.Parse(cadena)
                        ElseIf tra = 8 Then
                            ficIndice.Latitud1 = Double.Parse(cadena)
                        End If
                        ' cadena is emptied after each value, so the next value is built from
                        ' scratch.
                        cadena = ""
                    Next
                Finally
                    ' The stream is closed in Finally, so a parse error still releases the file.
                    ' The exception itself is not caught here.
                    variable.Close()
                End Try
                lista.Add(ficIndice)

            End If
        Next
        ' 2. Convertimos los puntos gps a pixels
        Dim ListaGps As New ArrayList
        Dim xpant4, ypant4, xpant3, ypant3, xpant2, ypant2, xpant1, ypant1 As Double
        ' The last mouse position on the control is turned into image pixels by dividing by the
        ' zoom and adding the source offset. For example, ptoxanterior 200, Zoom 2 and srcx 50
        ' give 200/2+50 = 150.
        Dim ptox As Double = Me.MapaGrande.ptoxanterior / Me.MapaGrande.Zoom + Me.MapaGrande.srcx
        Dim ptoy As Double = Me.MapaGrande.ptoyanterior / Me.MapaGrande.Zoom + Me.MapaGrande.srcy
        For Each ficIndice In lista
            ' Hacemos las transf. para calc posicon punto GPS dada en pixels
            losindices = New PuntosCuadrado
            ' Solves the two equations lat = A*x + B*y + C and lon = D*x + E*y + F for x and y
            ' using the determinant A*E - B*D. For example, A=2, B=0, C=10, D=0, E=4, F=20 with
            ' lat 14 and lon 28 give det 8, x = (4*4)/8 = 2 and y = (2*8)/8 = 2.
            determinante = FixGPS.A * FixGPS.E - FixGPS.B * FixGPS.D
            xpant4 = (ficIndice.Latitud4 - FixGPS.C) * FixGPS.E - FixGPS.B * (ficIndice.Longitu4 - FixGPS.F)
            xpant4 = xpant4 / determinante
            ypant4 = FixGPS.A * (ficIndice.Longitu4 - FixGPS.F) - (ficIndice.Latitud4 - FixGPS.C) * FixGPS.D
            ypant4 = ypant4 / determinante
            ' Int rounds down towards minus infinity, so -2.5 becomes -3, not -2.
            losindices.Punto4 = New Point(Int(xpant4), Int(ypant4))

            xpant3 = (ficIndice.Latitud3 - FixGPS.C) * FixGPS.E - FixGPS.B * (ficIndice.Longitu3 - FixGPS.F)
            xpant3 = xpant3 / determinante
            ypant3 = FixGPS.A * (ficIndice.Longitu3 - FixGPS.F) - (ficIndice.Latitud3 - FixGPS.C) * FixGPS.D
            ypant3 = ypant3 / determinante
            losindices.Punto3 = New Point(Int(xpant3), Int(ypant3))

            xpant2 = (ficIndice.Latitud2 - FixGPS.C) * FixGPS.E - FixGPS.B * (ficIndice.Longitu2 - FixGPS.F)
            xpant2 = xpant2 / determinante
            ypant2 = FixGPS.A * (ficIndice.Longitu2 - FixGPS.F) - (ficIndice.Latitud2 - FixGPS.C) * FixGPS.D
            ypant2 = ypant2 / determinante
            losindices.Punto2 = New Point(Int(xpant2), Int(ypant2))

            xpant1 = (ficIndice.Latitud1 - FixGPS.C) * FixGPS.E - FixGPS.B * (ficIndice.Longitu1 - FixGPS.F)
            xpant1 = xpant1 / determinante
            ypant1 = FixGPS.A * (ficIndice.Longitu1 - FixGPS.F) - (ficIndice.Latitud1 - FixGPS.C) * FixGPS.D
            ypant1 = ypant1 / determinante
            losindices.Punto1 = New Point(Int(xpant1), Int(ypant1))
            'Asignamos el rectanguli canero 
            ' 1ºdamos valores a arrib izda y abajo dcha
            ' y luego ampliamos 
            losindices.ArribaIzda = losindices.Punto1
            If losindices.Punto2.X < losindices.ArribaIzda.X Then
                losindices.ArribaIzda.X = losindices.Punto2.X
            End If
            If losindices.Punto3.X < losindices.ArribaIzda.X Then
                losindices.ArribaIzda.X = losindices.Punto3.X
            End If
            If losindices.Punto4.X < losindices.ArribaIzda.X Then
                losindices.ArribaIzda.X = losindices.Punto4.X
            End If
            If losindices.Punto2.Y > losindices.ArribaIzda.Y Then
                losindices.ArribaIzda.Y = losindices.Punto2.Y
            End If
            If losindices.Punto3.Y > losindices.ArribaIzda.Y Then
                losindices.ArribaIzda.Y = losindices.Punto3.Y
            End If
            If losindices.Punto4.Y > losindices.ArribaIzda.Y Then
                losindices.ArribaIzda.Y = losindices.Punto4.Y
            End If
            losindices.AbajoDcha = losindices.Punto1
            If losindices.Punto2.X > losindices.AbajoDcha.X Then
                losindices.AbajoDcha.X = losindices.Punto2.X
            End If
            If losindices.Punto3.X > losindices.AbajoDcha.X Then
                losindices.AbajoDcha.X = losindices.Punto3.X
            End If
            If losindices.Punto4.X > losindices.AbajoDcha.X Then
                losindices.AbajoDcha.X = losindices.Punto4.X
            End If
            If losindices.Punto2.Y < losindices.AbajoDcha.Y Then
                losindices.AbajoDcha.Y = losindices.Punto2.Y
            End If
            If losindices.Punto3.Y < losindices.AbajoDcha.Y Then
                losindices.AbajoDcha.Y = losindices.Punto3.Y
            End If
            If losindices.Punto4.Y < losindices.AbajoDcha.Y Then
                losindices.AbajoDcha.Y = losindices.Punto4.Y
            End If
            ' The comparisons are strict, so a point lying exactly on the edge of an index
            ' rectangle is not matched. The clicked point is taken in image pixels, as dgeoref
            ' takes the mouse.
            If losindices.ArribaIzda.X < ptox And losindices.AbajoDcha.X > ptox And losindices.ArribaIzda.Y > ptoy And losindices.AbajoDcha.Y < ptoy Then
                ' si se encuentra el punto pasado metemos el nombre del fichero
                ListaGps.Add(ficIndice.Nombre)
            End If
        Next
        ' 3º Recorremos los elementos de la Lista de GPS para sacar 
        ' una lista de mapas a los que corresponde dicho indice 
        ' Los nombres  los metemos por confirmar en un nuevo formulario
        If ListaGps.Count > 0 Then
            ' The dialog gets the matching full file paths and this form. ShowDialog with Me as
            ' owner blocks this handler until the dialog is closed.
            Dim frIndice As New FrMapasIndice(ListaGps, Me)
            frIndice.ShowDialog(Me)
        Else
            ' Shown when no index file encloses the point, including when the folder has no .GPS
            ' files.
            MsgBox("No se encuentran mapas adecuados a la zona elegida ", MsgBoxStyle.Information, Application.ProductName)
        End If

    End Sub

#End Region

#Region "    Pasar a dibujo"

    ''' <summary>
    ''' Sets the map to TipoMovimiento 4 and unchecks all four mode buttons, so none of them appears
    ''' active in this mode. It also sets calculaArea to False.
    ''' </summary>
    Private Sub MenuItem2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Me.MapaGrande.TipoMovimiento = 4
        Me.BItemDrag.Checked = False
        Me.BItemCreaWp.Checked = False
        Me.BItemCreaRts.Checked = False
        Me.BItemCreaTrk.Checked = False
        Me.MapaGrande.Cursor = Cursors.NoMove2D
        Me.MapaGrande.calculaArea = False

    End Sub

#End Region

#Region "MANAGER FTP"

    ''' <summary>
    ''' The upload form is opened with Show, not ShowDialog. It is not modal, and this routine
    ''' returns at once.
    ''' </summary>
    Private Sub SubeArchivoFTP()
        '=============================================================
        'Rutina para subir los archvos que queramos a nuestra cuenta FTP

        'Instanciamos el formulario y lo hacemos visible.
        Dim frSube As New SubeFTP()
        frSube.Show()
    End Sub

    ''' <summary>
    ''' Asks the ServicioFTP web service for the list of files and builds three tables from it:
    ''' waypoints, routes and tracks. The tables are shown in a VArchivosFTP form. Any exception
    ''' ends in the same message asking the user to check the Internet connection.
    ''' </summary>
    Private Sub BajaArchivosFTP()
        '=============================================================
        'Rutina para bajarnos archivos publicos de nuestra web
        '
        'Variables
        '========================
        Dim loscadem As String
        Dim conjunto As DataSet
        Dim WebService As ServicioFTP.Service1
        Dim resultado As String
        Dim tablas() As String
        Dim conteo As Int32
        Dim cadena() As String
        Dim datat As DataTable
        Dim datar As DataTable
        Dim datatr As DataTable
        Dim newRow As DataRow
        Dim newRowr As DataRow
        Dim newRowtr As DataRow
        '=============================================
        Try
            WebService = New ServicioFTP.Service1()
            ' The Timeout of the web service proxy is given in milliseconds, so 30000 allows 30
            ' seconds.
            WebService.Timeout = 30000
            resultado = WebService.SacaArchivos()

            ' The reply is split into lines at LF. The loop stops at Length - 2, so the last piece
            ' is skipped. That piece is what remains after a final LF.
            tablas = resultado.Split(New Char() {vbLf})
            datat = New DataTable("Waypoints")
            'creamos estructura datatable 
            ' Construcción tabla de Waypoints
            datat.Columns.Add("Nombre", Type.GetType("System.String"))
            datat.Columns.Add("Descripción", Type.GetType("System.String"))
            datat.Columns.Add("Id", Type.GetType("System.String"))
            datat.Columns.Add("Grupo", Type.GetType("System.String"))
            datat.Columns.Add("Boton", Type.GetType("System.String"))
            ' Construcción tabla de Rutas
            datar = New DataTable("Rutas")
            datar.Columns.Add("Nombre", Type.GetType("System.String"))
            datar.Columns.Add("Descripción", Type.GetType("System.String"))
            datar.Columns.Add("Id", Type.GetType("System.String"))
            datar.Columns.Add("Grupo", Type.GetType("System.String"))
            datar.Columns.Add("Boton", Type.GetType("System.String"))
            ' Construcción tabla de Tracks
            datatr = New DataTable("Tracks")
            datatr.Columns.Add("Nombre", Type.GetType("System.String"))
            datatr.Columns.Add("Descripción", Type.GetType("System.String"))
            datatr.Columns.Add("Id", Type.GetType("System.String"))
            datatr.Columns.Add("Grupo", Type.GetType("System.String"))
            datatr.Columns.Add("Boton", Type.GetType("System.String"))
            ' Each line has fields split by '*': name, type code, description, group, id. For
            ' example, "Costa*2*Paseo*Norte*17" becomes a row in Rutas with Nombre Costa,
            ' Descripción Paseo, Id 17 and Grupo Norte.
            For conteo = 0 To tablas.Length - 2
                loscadem = tablas(conteo)
                cadena = loscadem.Split(New Char() {"*"c})
                ' Type code 1 goes to Waypoints, 2 to Rutas and 3 to Tracks. A line with any other
                ' code adds no row.
                If cadena(1).Equals("1") Then
                    ' Tratamos Waypoints
                    newRow = datat.NewRow()
                    newRow(0) = cadena(0)
                    newRow(1) = cadena(2)
                    ' The id is taken from field 4 and the group from field 3. The table columns
                    ' are in the order Nombre, Descripción, Id, Grupo, which is not the order of
                    ' the fields in the line.
                    newRow(2) = cadena(4)
                    newRow(3) = cadena(3)
                    ' Every row gets the fixed text "Descarga" in the Boton column.
                    newRow(4) = "Descarga"
                    datat.Rows.Add(newRow)
                ElseIf cadena(1).Equals("2") Then
                    ' Tratamos Rutas
                    newRowr = datar.NewRow()
                    newRowr(0) = cadena(0)
                    newRowr(1) = cadena(2)
                    newRowr(2) = cadena(4)
                    newRowr(3) = cadena(3)
                    newRowr(4) = "Descarga"
                    datar.Rows.Add(newRowr)
                ElseIf cadena(1).Equals("3") Then
                    ' Tratamos Tracks
                    newRowtr = datatr.NewRow()
                    newRowtr(0) = cadena(0)
                    newRowtr(1) = cadena(2)
                    newRowtr(2) = cadena(4)
                    newRowtr(3) = cadena(3)
                    newRowtr(4) = "Descarga"
                    datatr.Rows.Add(newRowtr)
                End If
            Next

            ' The three tables are also collected in a DataSet, but the form below is given the
            ' tables themselves.
            conjunto = New DataSet()
            conjunto.Tables.Add(datat)
            conjunto.Tables.Add(datar)
            conjunto.Tables.Add(datatr)
            ' The cursor is reset before the list form opens.
            Me.Cursor = Cursors.Default
            ftpc.close()
            ' The list form is not modal and gets this form along with the three tables.
            Dim frArchivosFtp As New VArchivosFTP(Me, datat, datar, datatr)
            frArchivosFtp.Show()
        Catch e As Exception
            MsgBox("No se ha podido conectar correctamente, por favor compruebe su conexión a Internet", MsgBoxStyle.Information, Application.ProductName)
        End Try
    End Sub

#End Region

#Region "MENU OPCIONES"

    '-------------------------------------------------------
    'entra de la clase CONF
    '-------------------------------------------------------
    Private Sub Conf_CambiaIconos(ByVal icowp As String, ByVal icotr As String) Handles Conf.CambiaIconos
        ' The waypoint and track icon names from the configuration go to the map control. The
        ' refresh then redraws the map with them.
        Me.MapaGrande.cambiaicoswp(icowp)
        Me.MapaGrande.cambiaicostr(icotr)
        Me.MapaGrande.Refresh()
    End Sub

#End Region

#Region "  MENU DESCARGAS"

    Private Sub MenuButtonItem26_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuButtonItem26.Activate
        ' Passes the menu command to the georeferencing routine.
        Georreferencia()
    End Sub

#End Region

#Region "    Menu ayuda"

    Private Sub MenuButtonItem21_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuButtonItem21.Activate
        Dim proceso As New Diagnostics.Process
        ' Opens the help file in the application's startup folder with xdg-open.
        proceso.Start("xdg-open", Application.StartupPath + "/zallalia2.0.hlp")
    End Sub


    Private Sub MenuButtonItem22_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuButtonItem22.Activate
        ''Esta rutina debe ser modificada para cada programa en lo que se refiere las variables
        ''de verificación y descarga
        Try
            ' The update window is created before the check. Program code 11 and the current
            ' version SplashScreen.v are passed to comprobar_actualizacion.
            Dim vent_act As New actualizacion.ventana_act ' 11 es el código del programa
            If vent_act.comprobar_actualizacion(11, SplashScreen.v) Then
                ' The Closed handler is attached before ShowDialog, so closing the update window
                ' always calls actcierra.
                AddHandler vent_act.Closed, AddressOf actcierra
                vent_act.ShowDialog()
                Application.DoEvents()
            Else
                MsgBox("Dispone de la última versión, no necesita actualizar su software.", MsgBoxStyle.Information, Application.ProductName)
            End If
        Catch ex As System.Net.WebException
            MsgBox("No se ha podido verificar si está trabajando con la última versión, por favor compruebe su conexión a Internet", MsgBoxStyle.Information, Application.ProductName)
        End Try
    End Sub

    'Rutina de detección de cierre del programa de actualización que desencadena el cerrado de las ventanas
    Public Sub actcierra(ByVal sender As Object, ByVal e As EventArgs)
        ' Passes the update window's close event, unchanged, to SplashScreen.actcierra.
        SplashScreen.actcierra(sender, e)
    End Sub

    Private Sub MenuButtonItem23_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuButtonItem23.Activate
        ' Opens the support page in the default browser through xdg-open.
        System.Diagnostics.Process.Start("xdg-open", "http://www.mapsoft.example/asesoria.asp")
    End Sub

    Private Sub MenuButtonItem24_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuButtonItem24.Activate
        Dim frAcerca As New AcercaDe
        ' The About dialog is modal, with this form as its owner.
        frAcerca.ShowDialog(Me)
    End Sub

#End Region

#Region "   Evento Cambiar Color desde otros Formularios "

    Private Sub Conf_CambiaColor1() Handles Conf.CambiaColor
        ' The color change event only triggers a redraw of the map.
        Me.MapaGrande.Refresh()

    End Sub

#End Region

#Region "DESCARGAS"


    Private Sub MenuButtonItem11_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuButtonItem11.Activate
        ' Passes the menu command to the waypoint download routine.
        Desc_Wp()
    End Sub

    Private Sub MenuButtonItem12_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuButtonItem12.Activate
        ' Passes the menu command to the route download routine.
        DescRt()
    End Sub

    Private Sub MenuButtonItem13_Activate_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuButtonItem13.Activate
        ' Passes the menu command to the track download routine.
        DescTr()

    End Sub

#End Region

#Region "Fin de Programa y Asignaciones de Variables "

    Private Sub MenuButtonItem14_Activate_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuButtonItem14.Activate
        ' Passes the menu command to the waypoint sending routine.
        EnviaWp()
    End Sub


#End Region
End Class
