' Loads the program's startup state from Propiedades.xml in the startup folder and applies it to
' the configuration object from ConfTotalSingleton.GetInstance and to the form's menu items,
' buttons and MapaGrande. CargaArchivosXML reads each setting by absolute XPath. For the waypoint,
' route and track data files it runs a retry loop: load the file, and on any exception roll the
' matching folder list back to its earlier count, ask the user for another file, and try again.
' Waypoints are read by the recursive GetXMLDocFragmentWP into TodasCarpetas, and routes by
' Cargart_paraPocket into TodasCarpRt. A startup argument in SplashScreen.Argumento can replace
' one data file path, chosen by its extension.
#Region " Imports "

Imports System.Xml
Imports vitacora

#End Region

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


#Region " Métodos "

    ''' <summary>
    ''' Needs the form's controls and MapaGrande to exist, because it sets check marks, button
    ''' visibility, colours and icons directly. Waypoints and routes are loaded as soon as their
    ''' paths are read. The tracks path is read early, but the tracks file is loaded last, after
    ''' every button setting has been applied.
    ''' </summary>
    Public Sub CargaArchivosXML()

        'Creamos nuestro XMLTextReader
        Dim objXReader As New XmlTextReader(Application.StartupPath() & "\Propiedades.xml")
        Dim obfch As ConfTotalSingleton
        ' Every setting read below is stored in this configuration object, and several are also
        ' copied to controls or MapaGrande.
        obfch = ConfTotalSingleton.GetInstance()

        Dim objXPathDoc As XPath.XPathDocument
        Dim objXPathNav As XPath.XPathNavigator
        Dim objXPNI As XPath.XPathNodeIterator
        ' XPathDocument reads the whole settings file here, and the later Select calls work on
        ' that copy, so the reader is closed once it is read, whether or not that succeeds.
        Try
            objXPathDoc = New XPath.XPathDocument(objXReader, XmlSpace.Default)
        Finally
            objXReader.Close()
        End Try
        objXPathNav = objXPathDoc.CreateNavigator()
        objXPathNav.MoveToRoot()
        ' An absolute path is matched from the document root wherever the navigator stands, and
        ' MoveNext must be called before Current refers to the first match.
        objXPNI = objXPathNav.Select("/raiz/archivo_wayp")
        objXPNI.MoveNext()
        ' Created once outside the retry loop; each Load in the loop replaces whatever a failed
        ' attempt left in it.
        Dim documento As New XmlDocument()
        obfch.ArchivoWpts = objXPNI.Current.Value.Trim()
        ' The value is trimmed first, so a blank or whitespace-only setting falls back to
        ' Waypoints.wyp in the startup folder.
        If obfch.ArchivoWpts.Equals("") Then
            obfch.ArchivoWpts = Application.StartupPath & "\Waypoints.wyp"
        End If

        'si nos han pasado un archivo para abrir al arrancar
        If Not (SplashScreen.Argumento.Equals("")) Then
            ' EndsWith is case-sensitive here, so "datos.WYP" is not taken. Argumento is a single
            ' string, so it can replace at most one of the waypoint, route and track paths.
            If SplashScreen.Argumento.EndsWith(".wyp") Then
                obfch.ArchivoWpts = SplashScreen.Argumento
            End If
        End If
        Dim salir As Boolean = False
        ' The loop ends only when a load succeeds. Cancelling the dialog just resets the path to
        ' the default and tries again, so the user is asked repeatedly until some file loads.
        While salir = False
            ' Count before this attempt, used to undo the folders a failed attempt added.
            Dim numCarpetas As Integer = TodasCarpetas.Count
            Try
                ' Any exception here leads to the not-found prompt, including a parse error raised
                ' inside GetXMLDocFragmentWP. Folders and waypoints added before the failure are
                ' removed from TodasCarpetas before the load is retried.
                documento.Load(obfch.ArchivoWpts)
                Dim objXPathNav_w As XPath.XPathNavigator
                objXPathNav_w = documento.CreateNavigator()
                ' Starting at the document node, above the root element, lets the walk visit the
                ' root element's name attribute and every descendant.
                objXPathNav_w.MoveToRoot()
                'como sólo vamos a llamar al GetXMLDocFragmentWP desde aquí ponemos el nivel a 0 para indicar la raíz
                GetXMLDocFragmentWP(objXPathNav_w, 0)
                salir = True
            Catch ex As Exception
                ' Drops only the entries added by this attempt. Example: 3 folders before, 2 added
                ' before the error, so RemoveRange(3, 2) leaves the original 3.
                TodasCarpetas.RemoveRange(numCarpetas, TodasCarpetas.Count - numCarpetas)
                ' 64 is MsgBoxStyle.Information.
                MsgBox("No se ha encontrado el archivo por defecto de waypoints, por favor especifique su nueva localización.", 64, Application.ProductName)
                Dim fd As New OpenFileDialog
                With fd
                    .InitialDirectory = Application.StartupPath
                    .Filter = "Archivos Waypoints (*.wyp)|*.wyp"
                    .FilterIndex = 1
                End With
                If fd.ShowDialog = Windows.Forms.DialogResult.OK Then
                    obfch.ArchivoWpts = fd.FileName
                Else
                    ' With the default path set, the loop tries again; if the default also fails,
                    ' the same prompt appears again.
                    obfch.ArchivoWpts = Application.StartupPath & "\Waypoints.wyp"
                    MsgBox("Se cargará archivo por defecto ", 64, Application.ProductName)
                End If
            End Try
        End While

        objXPNI = objXPathNav.Select("/raiz/archivo_rts")
        objXPNI.MoveNext()
        obfch.ArchivoRts = objXPNI.Current.Value.Trim()
        salir = False
        If obfch.ArchivoRts.Equals("") Then
            obfch.ArchivoRts = Application.StartupPath & "\Rutas.rut"
        End If

        'si nos han pasado un archivo para abrir al arrancar
        If Not (SplashScreen.Argumento.Equals("")) Then
            If SplashScreen.Argumento.EndsWith(".rut") Then
                obfch.ArchivoRts = SplashScreen.Argumento
            End If
        End If
        ' Same retry pattern as the waypoints, with the rollback applied to TodasCarpRt.
        While salir = False
            ' A routes file that is missing or does not parse leads to the not-found prompt.
            If IO.File.Exists(obfch.ArchivoRts) Then
                Dim numCarpRt As Integer = TodasCarpRt.Count
                Try
                    Cargart_paraPocket(obfch.ArchivoRts)
                    salir = True
                Catch ex As Exception
                    ' Removes the route folders this attempt added before it failed, so a retry
                    ' does not duplicate them.
                    TodasCarpRt.RemoveRange(numCarpRt, TodasCarpRt.Count - numCarpRt)
                End Try
            End If
            ' Reached with salir False either because the file did not exist or because
            ' Cargart_paraPocket threw.
            If Not salir Then
                MsgBox("No se ha encontrado el archivo por defecto de rutas, por favor especifique su nueva localización.", 64, Application.ProductName)
                Dim fd As New OpenFileDialog
                With fd
                    .InitialDirectory = Application.StartupPath
                    .Filter = "Archivos Rutas (*.rut)|*.rut"
                    .FilterIndex = 1
                End With
                If fd.ShowDialog = Windows.Forms.DialogResult.OK Then
                    obfch.ArchivoRts = fd.FileName
                Else
                    obfch.ArchivoRts = Application.StartupPath & "\Rutas.rut"
                    MsgBox("Se cargará archivo por defecto ", 64, Application.ProductName)
                End If
            End If
        End While

        'obtenemos cuantos nmea tiene guardados
        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/numnmea")
        objXPNI.MoveNext()
        ' Current.Value is text, and assigning it to these numeric targets relies on Visual
        ' Basic's implicit conversion; a non-numeric or empty value throws here, and this method
        ' does not catch it.
        obfch.NumNMEA = objXPNI.Current.Value
        NumNMEA = objXPNI.Current.Value
        TodosNMEA.Capacity = NumNMEA

        objXPNI = objXPathNav.Select("/raiz/archivo_trks")
        objXPNI.MoveNext()
        ' Only the path is read now; the tracks file itself is loaded at the end of this method.
        obfch.ArchivoTrks = objXPNI.Current.Value.Trim()

        'cargamos la ruta del fichero del último mapa abierto
        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/ultimo_mapa")
        objXPNI.MoveNext()
        obfch.ultimo_mapa = objXPNI.Current.Value
        ' A path that no longer exists falls back to Indice.gps in the startup folder, the same
        ' default used for map_indice below.
        If Not IO.File.Exists(obfch.ultimo_mapa) Then
            obfch.ultimo_mapa = Application.StartupPath & "\Indice.gps"
        End If

        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/InicioDirectorio")
        objXPNI.MoveNext()
        ' Not trimmed, so a value of spaces is kept as the start directory instead of falling back
        ' to "c:".
        If objXPNI.Current.Value.Equals("") Then
            obfch.InicioDirecAbremaps = "c:"
        Else
            obfch.InicioDirecAbremaps = objXPNI.Current.Value
        End If

        'cargamos la configuración
        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/configuracion/Protocolo")
        objXPNI.MoveNext()
        ' Maps NMEA to 0, GARMIN to 1 and MAGELLAN to 2. The match is case-sensitive after
        ' trimming, and any other text leaves TipoProtocolo as it was.
        If objXPNI.Current.Value.Trim.Equals("NMEA") Then
            obfch.TipoProtocolo = 0
        ElseIf objXPNI.Current.Value.Trim.Equals("GARMIN") Then
            obfch.TipoProtocolo = 1
        ElseIf objXPNI.Current.Value.Trim.Equals("MAGELLAN") Then
            obfch.TipoProtocolo = 2
        End If

        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/configuracion/ColorTracks")
        objXPNI.MoveNext()
        ' The setting holds a packed ARGB integer as text. For example, -16776961 is FF0000FF in
        ' hex: alpha 255, red 0, green 0, blue 255, which is opaque blue.
        MapaGrande.ColorTracks = Drawing.Color.FromArgb(objXPNI.Current.Value)
        ' The colour is set on MapaGrande first and then copied to the configuration, so both hold
        ' the same value; the route colour below follows the same order.
        obfch.ColorTrks = MapaGrande.ColorTracks

        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/configuracion/ColorRutas")
        objXPNI.MoveNext()
        MapaGrande.ColorRutas = Drawing.Color.FromArgb(objXPNI.Current.Value)
        obfch.ColorRts = MapaGrande.ColorRutas

        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/configuracion/Velocidad")
        objXPNI.MoveNext()
        ' Speed and port are stored as read, with no range check.
        obfch.Velocidad = objXPNI.Current.Value

        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/configuracion/Puerto")
        objXPNI.MoveNext()
        obfch.puerto = objXPNI.Current.Value

        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/configuracion/Tam_map_x")
        objXPNI.MoveNext()
        ' The map width and height are taken as stored.
        obfch.Tam_mapx = objXPNI.Current.Value

        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/configuracion/Tam_map_y")
        objXPNI.MoveNext()
        obfch.Tam_mapy = objXPNI.Current.Value

        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/checked/VRutas")
        objXPNI.MoveNext()
        obfch.AreaRts = objXPNI.Current.Value
        ' The text is converted implicitly to Boolean, and the menu check mark follows the result;
        ' text that cannot convert throws.
        If obfch.AreaRts = True Then MBIAreaRts.Checked = True Else MBIAreaRts.Checked = False

        objXPathNav.MoveToRoot()
        ' The element name is spelled VWaypoitns, and the settings file must use that exact
        ' spelling.
        objXPNI = objXPathNav.Select("/raiz/checked/VWaypoitns")
        objXPNI.MoveNext()
        obfch.AreaWpt = objXPNI.Current.Value
        If obfch.AreaWpt = True Then MBIAreaWpt.Checked = True Else MBIAreaWpt.Checked = False

        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/checked/VTracks")
        objXPNI.MoveNext()
        obfch.AreaTrks = objXPNI.Current.Value
        If obfch.AreaTrks = True Then MBIAreaTrks.Checked = True Else MBIAreaTrks.Checked = False

        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/checked/area")
        objXPNI.MoveNext()
        obfch.AreaVisual = objXPNI.Current.Value
        If obfch.AreaVisual = True Then MBIAreaVisual.Checked = True Else MBIAreaVisual.Checked = False

        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/ruta_map_indice")
        objXPNI.MoveNext()
        obfch.ruta_map_indice = objXPNI.Current.Value
        ' Falls back to the startup folder when the saved directory no longer exists.
        If Not IO.Directory.Exists(obfch.ruta_map_indice) Then
            obfch.ruta_map_indice = Application.StartupPath
        End If

        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/nmea/ColorLinea")
        objXPNI.MoveNext()
        ' Unlike the track and route colours, this value goes into the configuration first and is
        ' then pushed to MapaGrande.
        obfch.ColorNMEA = Color.FromArgb(objXPNI.Current.Value)
        MapaGrande.ColorNMEA = obfch.ColorNMEA

        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/nmea/Grosor")
        objXPNI.MoveNext()
        ' The line thickness is copied to MapaGrande the same way.
        obfch.GrosorNMEA = objXPNI.Current.Value
        MapaGrande.GrosorNMEA = obfch.GrosorNMEA

        'OBTENEMOS LA RUTA DEL FICHERO DEL INDICE DE LOS MAPAS
        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/map_indice")
        objXPNI.MoveNext()
        obfch.map_indice = objXPNI.Current.Value
        ' A missing map index file falls back to Indice.gps in the startup folder.
        If Not IO.File.Exists(obfch.map_indice) Then
            obfch.map_indice = Application.StartupPath & "\Indice.gps"
        End If

        'OBTENEMOS LA RUTA DEL ICONO DE LOS WAYPOINTS EN EL MAPA
        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/icowp")
        objXPNI.MoveNext()
        obfch.stricowp = objXPNI.Current.Value
        ' Both map icons fall back to the same calibre1.gif when their saved file is missing.
        If Not IO.File.Exists(obfch.stricowp) Then
            obfch.stricowp = Application.StartupPath & "\calibre1.gif"
        End If

        'OBTENEMOS LA RUTA DEL ICONO DE LOS TRACKS EN EL MAPA
        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/icotr")
        objXPNI.MoveNext()
        obfch.stricotr = objXPNI.Current.Value
        If Not IO.File.Exists(obfch.stricotr) Then
            obfch.stricotr = Application.StartupPath & "\calibre1.gif"
        End If
        ' Called only after both icon paths are checked, so MapaGrande always receives an existing
        ' or default file path.
        MapaGrande.cambiaicostr(obfch.stricotr)
        MapaGrande.cambiaicoswp(obfch.stricowp)

        'OBTENEMOS EL VALOR DE LA PROPIEDAD VISIBLE DE LOS ITEMS (BOTONES)
        '---------------------------------/raiz/visible/BItemAbreM
        objXPathNav.MoveToRoot()
        ' Each element under /raiz/visible has the same name as a toolbar button and as a
        ' configuration field. Adding a button means adding the element to the settings file and
        ' one block like this one.
        objXPNI = objXPathNav.Select("/raiz/visible/BItemAbreM")
        objXPNI.MoveNext()
        obfch.BItemAbreM = objXPNI.Current.Value
        If obfch.BItemAbreM = True Then BItemAbreM.Visible = True Else BItemAbreM.Visible = False
        '---------------------------------/raiz/visible/BItemGuardaMapa
        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/visible/BItemGuardaMapa")
        objXPNI.MoveNext()
        obfch.BItemGuardaMapa = objXPNI.Current.Value
        If obfch.BItemGuardaMapa = True Then BItemGuardaMapa.Visible = True Else BItemGuardaMapa.Visible = False
        '---------------------------------/raiz/visible/BItemZoomMas
        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/visible/BItemZoomMas")
        objXPNI.MoveNext()
        obfch.BItemZoomMas = objXPNI.Current.Value
        If obfch.BItemZoomMas = True Then BItemZoomMas.Visible = True Else BItemZoomMas.Visible = False
        '---------------------------------/raiz/visible/BItemZoomMen
        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/visible/BItemZoomMen")
        objXPNI.MoveNext()
        obfch.BItemZoomMen = objXPNI.Current.Value
        If obfch.BItemZoomMen = True Then BItemZoomMen.Visible = True Else BItemZoomMen.Visible = False
        '---------------------------------/raiz/visible/BItemGeorr
        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/visible/BItemGeorr")
        objXPNI.MoveNext()
        obfch.BItemGeorr = objXPNI.Current.Value
        If obfch.BItemGeorr = True Then BItemGeorr.Visible = True Else BItemGeorr.Visible = False
        '---------------------------------/raiz/visible/BItemLupa
        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/visible/BItemLupa")
        objXPNI.MoveNext()
        obfch.BItemLupa = objXPNI.Current.Value
        If obfch.BItemLupa = True Then BItemLupa.Visible = True Else BItemLupa.Visible = False
        '---------------------------------/raiz/visible/BItemDrag
        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/visible/BItemDrag")
        objXPNI.MoveNext()
        obfch.BItemDrag = objXPNI.Current.Value
        If obfch.BItemDrag = True Then BItemDrag.Visible = True Else BItemDrag.Visible = False
        '---------------------------------/raiz/visible/BItemCentra
        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/visible/BItemCentra")
        objXPNI.MoveNext()
        obfch.BItemCentra = objXPNI.Current.Value
        If obfch.BItemCentra = True Then BItemCentra.Visible = True Else BItemCentra.Visible = False
        '---------------------------------/raiz/visible/BItemDWp
        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/visible/BItemDWp")
        objXPNI.MoveNext()
        obfch.BItemDWp = objXPNI.Current.Value
        If obfch.BItemDWp = True Then BItemDWp.Visible = True Else BItemDWp.Visible = False
        '---------------------------------/raiz/visible/BItemDRt
        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/visible/BItemDRt")
        objXPNI.MoveNext()
        obfch.BItemDRt = objXPNI.Current.Value
        If obfch.BItemDRt = True Then BItemDRt.Visible = True Else BItemDRt.Visible = False
        '---------------------------------/raiz/visible/BItemDTR
        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/visible/BItemDTR")
        objXPNI.MoveNext()
        obfch.BItemDTR = objXPNI.Current.Value
        If obfch.BItemDTR = True Then BItemDTR.Visible = True Else BItemDTR.Visible = False
        '---------------------------------/raiz/visible/BItemUWp
        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/visible/BItemUWp")
        objXPNI.MoveNext()
        obfch.BItemUWp = objXPNI.Current.Value
        If obfch.BItemUWp = True Then BItemUWp.Visible = True Else BItemUWp.Visible = False
        '---------------------------------/raiz/visible/BItemURt
        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/visible/BItemURt")
        objXPNI.MoveNext()
        obfch.BItemURt = objXPNI.Current.Value
        If obfch.BItemURt = True Then BItemURt.Visible = True Else BItemURt.Visible = False
        '---------------------------------/raiz/visible/BItemUTr
        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/visible/BItemUTr")
        objXPNI.MoveNext()
        obfch.BItemUTr = objXPNI.Current.Value
        If obfch.BItemUTr = True Then BItemUTr.Visible = True Else BItemUTr.Visible = False
        '---------------------------------/raiz/visible/BItemPideMap
        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/visible/BItemPideMap")
        objXPNI.MoveNext()
        obfch.BItemPideMap = objXPNI.Current.Value
        If obfch.BItemPideMap = True Then BItemPideMap.Visible = True Else BItemPideMap.Visible = False
        '---------------------------------/raiz/visible/BItemMapBlnco
        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/visible/BItemMapBlnco")
        objXPNI.MoveNext()
        obfch.BItemMapBlnco = objXPNI.Current.Value
        If obfch.BItemMapBlnco = True Then BItemMapBlnco.Visible = True Else BItemMapBlnco.Visible = False
        '---------------------------------/raiz/visible/BItemVWp
        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/visible/BItemVWp")
        objXPNI.MoveNext()
        obfch.BItemVWp = objXPNI.Current.Value
        If obfch.BItemVWp = True Then BItemVWp.Visible = True Else BItemVWp.Visible = False
        '---------------------------------/raiz/visible/BItemVRt
        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/visible/BItemVRt")
        objXPNI.MoveNext()
        obfch.BItemVRt = objXPNI.Current.Value
        If obfch.BItemVRt = True Then BItemVRt.Visible = True Else BItemVRt.Visible = False
        '---------------------------------/raiz/visible/BItemVTr
        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/visible/BItemVTr")
        objXPNI.MoveNext()
        obfch.BItemVTr = objXPNI.Current.Value
        If obfch.BItemVTr = True Then BItemVTr.Visible = True Else BItemVTr.Visible = False
        '---------------------------------/raiz/visible/BItemIndice
        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/visible/BItemIndice")
        objXPNI.MoveNext()
        obfch.BItemIndice = objXPNI.Current.Value
        If obfch.BItemIndice = True Then BItemIndice.Visible = True Else BItemIndice.Visible = False
        '---------------------------------/raiz/visible/BItemCreaWp
        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/visible/BItemCreaWp")
        objXPNI.MoveNext()
        obfch.BItemCreaWp = objXPNI.Current.Value
        If obfch.BItemCreaWp = True Then BItemCreaWp.Visible = True Else BItemCreaWp.Visible = False
        '---------------------------------/raiz/visible/BItemCreaRts
        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/visible/BItemCreaRts")
        objXPNI.MoveNext()
        obfch.BItemCreaRts = objXPNI.Current.Value
        If obfch.BItemCreaRts = True Then BItemCreaRts.Visible = True Else BItemCreaRts.Visible = False
        '---------------------------------/raiz/visible/BItemCreaTrk
        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/visible/BItemCreaTrk")
        objXPNI.MoveNext()
        obfch.BItemCreaTrk = objXPNI.Current.Value
        If obfch.BItemCreaTrk = True Then BItemCreaTrk.Visible = True Else BItemCreaTrk.Visible = False
        '---------------------------------/raiz/visible/BItemFTP
        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/visible/BItemFTP")
        objXPNI.MoveNext()
        obfch.BItemFTP = objXPNI.Current.Value
        If obfch.BItemFTP = True Then BItemFTP.Visible = True Else BItemFTP.Visible = False
        '---------------------------------/raiz/visible/BItemFTP2
        objXPathNav.MoveToRoot()
        objXPNI = objXPathNav.Select("/raiz/visible/BItemFTP2")
        objXPNI.MoveNext()
        obfch.BItemFTP2 = objXPNI.Current.Value
        If obfch.BItemFTP2 = True Then BItemFTP2.Visible = True Else BItemFTP2.Visible = False

        'vamos a leer el fichero de Tracks
        If obfch.ArchivoTrks.Equals("") Then
            obfch.ArchivoTrks = Application.StartupPath & "\Tracks.trk"
        End If

        'si nos han pasado un archivo para abrir al arrancar
        If Not (SplashScreen.Argumento.Equals("")) Then
            If SplashScreen.Argumento.EndsWith(".trk") Then
                obfch.ArchivoTrks = SplashScreen.Argumento
            End If
        End If
        salir = False
        ' There is no existence check here: any exception from Cargatr_paraPocket, including a
        ' missing file, leads to the prompt after the new track folders are rolled back.
        While salir = False
            Dim numCarpTr As Integer = TodasCarpTr.Count
            Try
                Cargatr_paraPocket(obfch.ArchivoTrks)
                salir = True
            Catch ex As Exception
                TodasCarpTr.RemoveRange(numCarpTr, TodasCarpTr.Count - numCarpTr)
                MsgBox("No se ha encontrado el archivo por defecto de tracks, por favor especifique su nueva localización.", 64, Application.ProductName)
                Dim fd As New OpenFileDialog
                With fd
                    .InitialDirectory = Application.StartupPath
                    .Filter = "Archivos Tracks (*.trk)|*.trk"
                    .FilterIndex = 1
                End With
                If fd.ShowDialog = Windows.Forms.DialogResult.OK Then
                    obfch.ArchivoTrks = fd.FileName
                Else
                    MsgBox("Se cargará archivo por defecto ", 64, Application.ProductName)
                    obfch.ArchivoTrks = Application.StartupPath & "\Tracks.trk"
                End If
            End Try
        End While
    End Sub 'CargaArchivosXML

    ''' <summary>
    ''' Loads a routes XML file and appends one CarpetasRt to TodasCarpRt for each Carpeta element.
    ''' Each child of a folder becomes a LasRutas, and each child of a route becomes a Waypoint. Any
    ''' exception is left for the caller, whose retry loop removes the folders already added.
    ''' </summary>
    Public Sub Cargart_paraPocket(ByVal rutawp As String)
        Dim listadatums As New vitacora.Lista_datum

        Dim docXML As New XmlDocument
        ' Throws if the file is missing or is not well-formed XML; the caller turns this into its
        ' prompt.
        docXML.Load(rutawp)
        Dim listado_carpetas As XmlNodeList
        ' GetElementsByTagName searches the whole document, so a Carpeta element at any depth is
        ' read as a folder.
        listado_carpetas = docXML.GetElementsByTagName("Carpeta")
        Dim foldernode As XmlNode
        For Each foldernode In listado_carpetas
            ' A folder without a name attribute gives Nothing here, and the NullReferenceException
            ' aborts the whole load.
            Dim laca As New CarpetasRt(foldernode.Attributes("name").InnerText)
            Dim childnodos_rutas As XmlNodeList
            childnodos_rutas = foldernode.ChildNodes
            Dim rutanode As XmlNode
            ' Every child node of the folder, of any kind, is read as a route and must carry a
            ' nombre attribute.
            For Each rutanode In childnodos_rutas
                Dim elnombre = rutanode.Attributes("nombre").InnerText
                Dim lasrutas As New LasRutas(elnombre)
                'aquí cargamos el color de la ruta
                Try
                    ' The color attribute is optional; a missing attribute or unconvertible value
                    ' is swallowed and ColorRt keeps its default.
                    Dim elcolor = rutanode.Attributes("color").InnerText
                    lasrutas.ColorRt = Color.FromArgb(elcolor)
                Catch ex As Exception
                End Try
                Dim childnodos_enruta As XmlNodeList
                childnodos_enruta = rutanode.ChildNodes
                Dim waypointnode As XmlNode
                For Each waypointnode In childnodos_enruta
                    Dim props_enWp As XmlNodeList
                    props_enWp = waypointnode.ChildNodes
                    ' The waypoint's fields are read by position, not by element name: 0 nombre, 1
                    ' latitud, 2 longitud, 3 altura, 4 descripcion, 5 datum, 6 hipervinculo.
                    ' Reordering the elements in the file shifts the values into the wrong fields,
                    ' and fewer than seven children throws.
                    Dim elWp As New Waypoint
                    'nombre
                    elWp.Nombre = props_enWp.Item(0).InnerText
                    'latitud
                    elWp.Latitud = props_enWp.Item(1).InnerText
                    'longitud
                    elWp.Longitud = props_enWp.Item(2).InnerText
                    'altura
                    elWp.Altura = props_enWp.Item(3).InnerText
                    'descripcion
                    elWp.Descripcion = props_enWp.Item(4).InnerText
                    'datum
                    Dim inter2 As Integer = 0
                    Dim inter As Integer = 0
                    ' A linear search of the known datums for one whose nombre_datum equals the
                    ' stored text exactly.
                    For inter = 0 To listadatums.Lista.Length - 1
                        If listadatums.Lista(inter).nombre_datum.Equals(props_enWp.Item(5).InnerText) Then
                            inter2 = inter
                            Exit For
                        End If
                    Next
                    ' If no name matches, inter2 is still 0, so an unknown datum such as "XYZ"
                    ' silently becomes Lista(0).
                    elWp.Datum = listadatums.Lista(inter2)
                    'hipervinculo
                    elWp.HyperVinculo = props_enWp.Item(6).InnerText
                    lasrutas.ListaRutas.Add(elWp)
                Next
                ' The route is added only after all its waypoints are read, and the folder only
                ' after all its routes are read.
                laca.lasRt.Add(lasrutas)
            Next
            TodasCarpRt.Add(laca)
        Next
    End Sub 'Cargart_paraPocket

    ''' <summary>
    ''' Walks the waypoint document recursively using one shared navigator. A name attribute on any
    ''' element starts a new CarpetasWp in TodasCarpetas, and each Waypoint element is added to the
    ''' folder added most recently. Because a folder element's attributes are handled before its
    ''' children are visited, the waypoints inside it land in that folder.
    ''' </summary>
    Public Sub GetXMLDocFragmentWP(ByVal objXPNav As XPath.XPathNavigator, ByVal intLevel As Integer)
        Dim listadatums As New vitacora.Lista_datum
        'Selecionamos el nodo del árbol que sea Waypoint creamos sus propiedades y lo añadimos a la carpeta correspondiente
        If objXPNav.Name.Equals("Waypoint") Then
            Dim objXpFq As XPath.XPathNavigator
            Dim objXpNI As XPath.XPathNodeIterator
            ' The clone lets the descendant scan move freely without disturbing objXPNav, which
            ' the walk below still needs.
            objXpFq = objXPNav.Clone()
            Dim nelwp As New Waypoint
            'recorremos los nodos hijos
            objXpNI = objXpFq.SelectDescendants(XPath.XPathNodeType.All, False)
            While objXpNI.MoveNext()
                If objXpNI.Current.Name.Equals("nombre") Then
                    nelwp.Nombre = objXpNI.Current.Value
                ElseIf objXpNI.Current.Name.Equals("latitud") Then
                    ' Double.Parse uses the current culture, so the decimal separator in the file
                    ' must match it (for example "40,5" under a comma-decimal culture); otherwise
                    ' it throws and the caller rolls back and prompts.
                    nelwp.Latitud = Double.Parse(objXpNI.Current.Value)
                ElseIf objXpNI.Current.Name.Equals("longitud") Then
                    nelwp.Longitud = Double.Parse(objXpNI.Current.Value)
                ElseIf objXpNI.Current.Name.Equals("altura") Then
                    nelwp.Altura = Double.Parse(objXpNI.Current.Value)
                ElseIf objXpNI.Current.Name.Equals("enlace") Then
                    nelwp.HyperVinculo = objXpNI.Current.Value
                ElseIf objXpNI.Current.Name.Equals("datum") Then
                    Dim inter2 As Integer = 0
                    Dim inter As Integer = 0
                    For inter = 0 To listadatums.Lista.Length - 1
                        If listadatums.Lista(inter).nombre_datum.Equals(objXpNI.Current.Value) Then
                            inter2 = inter
                            Exit For
                        End If
                    Next
                    ' Same fallback as for routes: an unmatched datum name gives the first entry,
                    ' Lista(0).
                    nelwp.Datum = listadatums.Lista(inter2)
                ElseIf objXpNI.Current.Name.Equals("descripcion") Then
                    nelwp.Descripcion = objXpNI.Current.Value
                End If
            End While
            ' Goes to the last folder in TodasCarpetas; if the list is empty, Item(-1) throws and
            ' the caller's retry loop handles it.
            CType(TodasCarpetas.Item(TodasCarpetas.Count - 1), CarpetasWp).loswp.Add(nelwp)
        End If
        'Si contiene algún argumento que se llame name creamos una nueva carpeta.
        If objXPNav.HasAttributes Then
            'si es que se llamara name
            objXPNav.MoveToFirstAttribute()
            ' Scans every attribute of the current element.
            Do
                'creamos una carpeta por cada name que nos encontremos
                If (objXPNav.Name.Equals("name")) Then
                    ' Any element with a name attribute creates a folder, not just one particular
                    ' element type.
                    TodasCarpetas.Add(New CarpetasWp(objXPNav.Value))
                End If
            Loop While objXPNav.MoveToNextAttribute()
            ' Returns from the attribute to its element, so the child and sibling moves below
            ' start from the element.
            objXPNav.MoveToParent()
        End If
        If objXPNav.HasChildren Then
            ' The recursive call on the first child also walks that child's following siblings
            ' through the loop at the end of this method. It returns with the navigator on the
            ' last sibling, so MoveToNext here then fails and each child is visited once.
            objXPNav.MoveToFirstChild()
            Do
                GetXMLDocFragmentWP(objXPNav, intLevel + 1)
            Loop While objXPNav.MoveToNext()
            ' Puts the navigator back on this element before the sibling loop below.
            objXPNav.MoveToParent()
        End If
        ' Each sibling is handled by a nested call from the previous sibling, so the recursion
        ' gets one level deeper for every sibling. For example, a folder with 500 Waypoint
        ' elements nests about 500 calls.
        Do While objXPNav.MoveToNext()
            GetXMLDocFragmentWP(objXPNav, intLevel)
        Loop
    End Sub 'GetXMLDocFragmentWP

#End Region

End Class
