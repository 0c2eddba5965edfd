''' <summary>
''' Holds the program's settings in one shared, lazily created object, and writes them back to
''' Propiedades.xml in the application's startup folder. Callers get the object from GetInstance,
''' change its public fields directly, then call GuardaProtocolo to persist them. Saving loads the
''' existing file, overwrites the text of nodes that must already exist, and saves it in place, so
''' the file's structure is never created here. Every caller shares the same field values, and
''' nothing in this class locks them once the instance has been handed out.
''' </summary>
Public Class ConfTotalSingleton

    ''' <summary>
    ''' The single shared instance, created on the first call to GetInstance and then reused for the
    ''' life of the process.
    ''' </summary>
    Private Shared mInstance As ConfTotalSingleton
    ''' <summary>
    ''' An unnamed mutex, so it only serializes threads inside this process; it guards the
    ''' check-and-create step in GetInstance.
    ''' </summary>
    Private Shared mMutex As New System.Threading.Mutex

    ''' <summary>
    ''' Saved as a name: 0 becomes NMEA, 1 GARMIN, 2 MAGELLAN; any other value leaves the stored
    ''' node untouched.
    ''' </summary>
    Public TipoProtocolo As Integer
    Public Velocidad As Integer
    Public ArchivoWpts As String
    Public ArchivoRts As String
    Public ArchivoTrks As String
    ''' <summary>
    ''' Colors are stored as the signed integer from ToArgb, not as a name.
    ''' </summary>
    Public ColorTrks As Color
    Public ColorRts As Color
    Public puerto As Integer

    Public Tam_mapx As Integer
    Public Tam_mapy As Integer
    Public AreaWpt As Boolean
    Public AreaRts As Boolean
    Public AreaTrks As Boolean
    Public AreaVisual As Boolean

    Public ruta_map_indice As String
    Public map_indice As String
    Public ultimo_mapa As String

    Public stricowp As String
    Public stricotr As String
    Public InicioDirecAbremaps As String

    Public Actualiza As Boolean

    ''' <summary>
    ''' The BItem flags are each saved as "True" or "False" under /raiz/visible, one node per flag
    ''' with the same name.
    ''' </summary>
    Public BItemAbreM As Boolean
    Public BItemGuardaMapa As Boolean
    Public BItemZoomMas As Boolean
    Public BItemZoomMen As Boolean
    Public BItemGeorr As Boolean
    Public BItemLupa As Boolean
    Public BItemDrag As Boolean
    Public BItemCentra As Boolean

    Public BItemDWp As Boolean
    Public BItemDRt As Boolean
    Public BItemDTR As Boolean

    Public BItemUWp As Boolean
    Public BItemURt As Boolean
    Public BItemUTr As Boolean
    Public BItemPideMap As Boolean
    Public BItemMapBlnco As Boolean

    Public BItemVWp As Boolean
    Public BItemVRt As Boolean
    Public BItemVTr As Boolean
    Public BItemIndice As Boolean

    Public BItemCreaWp As Boolean
    Public BItemCreaRts As Boolean
    Public BItemCreaTrk As Boolean
    Public BItemFTP As Boolean
    Public BItemFTP2 As Boolean

    ''' <summary>
    ''' The NMEA count, line color and thickness are saved as /raiz/numnmea and the /raiz/nmea
    ''' nodes.
    ''' </summary>
    Public NumNMEA As Integer
    Public ColorNMEA As Color
    Public GrosorNMEA As Integer

    ''' <summary>
    ''' Being private, this blocks New from outside the class, so GetInstance is the only way to get
    ''' an object.
    ''' </summary>
    Private Sub New()
        'no se usa pues es un singleton
    End Sub

    ''' <summary>
    ''' Creation is lazy and happens inside the mutex, so two threads calling at once still end up
    ''' with the same object.
    ''' </summary>
    Public Shared Function GetInstance() As ConfTotalSingleton
        mMutex.WaitOne()
        If (mInstance Is Nothing) Then
            mInstance = New ConfTotalSingleton
        End If
        ' The lock is released before returning because only creation needs guarding; reading the
        ' shared reference afterwards does not.
        mMutex.ReleaseMutex()

        Return mInstance
    End Function

    ''' <summary>
    ''' Writes every field into the existing XML file. Each SelectSingleNode path must already match
    ''' a node, because a missing one returns Nothing and setting InnerText on it throws before
    ''' anything is saved. Fields are written in a fixed order, but only the final Save touches
    ''' disk, so a failure partway leaves the file as it was.
    ''' </summary>
    Public Sub GuardaProtocolo()
        Dim elem As Xml.XmlNode
        Dim documento As Xml.XmlDocument
        documento = New Xml.XmlDocument
        ' Loading first keeps any nodes this method does not write, since it only replaces text
        ' inside the existing tree.
        documento.Load(Application.StartupPath & "\Propiedades.xml") 'leemos el archivo xml

        elem = documento.SelectSingleNode("/raiz/configuracion/Protocolo")
        ' A value outside 0 to 2 keeps the previous protocol name in the file instead of clearing
        ' it.
        If TipoProtocolo = 0 Then
            elem.InnerText = "NMEA"
        ElseIf TipoProtocolo = 1 Then
            elem.InnerText = "GARMIN"
        ElseIf TipoProtocolo = 2 Then
            elem.InnerText = "MAGELLAN"
        End If

        elem = documento.SelectSingleNode("/raiz/archivo_wayp")
        elem.InnerText = ArchivoWpts
        elem = documento.SelectSingleNode("/raiz/archivo_rts")
        elem.InnerText = ArchivoRts
        elem = documento.SelectSingleNode("/raiz/archivo_trks")
        elem.InnerText = ArchivoTrks

        elem = documento.SelectSingleNode("/raiz/configuracion/ColorTracks")
        ' ToArgb packs alpha, red, green and blue into one Integer, for example opaque red
        ' (255,255,0,0) gives -65536, saved as the text "-65536".
        elem.InnerText = CStr(ColorTrks.ToArgb)
        elem = documento.SelectSingleNode("/raiz/configuracion/ColorRutas")
        elem.InnerText = CStr(ColorRts.ToArgb)

        elem = documento.SelectSingleNode("/raiz/configuracion/Puerto")
        elem.InnerText = CStr(puerto)
        elem = documento.SelectSingleNode("/raiz/configuracion/Velocidad")
        elem.InnerText = CStr(Velocidad)

        elem = documento.SelectSingleNode("/raiz/configuracion/Tam_map_x")
        elem.InnerText = CStr(Tam_mapx)
        elem = documento.SelectSingleNode("/raiz/configuracion/Tam_map_y")
        elem.InnerText = CStr(Tam_mapy)
        elem = documento.SelectSingleNode("/raiz/checked/VRutas")
        ' Boolean.ToString yields "True" or "False", so any reader of these nodes must accept
        ' those exact words.
        elem.InnerText = AreaRts.ToString
        elem = documento.SelectSingleNode("/raiz/checked/VWaypoitns")
        elem.InnerText = AreaWpt.ToString
        elem = documento.SelectSingleNode("/raiz/checked/VTracks")
        elem.InnerText = AreaTrks.ToString
        elem = documento.SelectSingleNode("/raiz/checked/area")
        elem.InnerText = AreaVisual.ToString
        elem = documento.SelectSingleNode("/raiz/ruta_map_indice")
        elem.InnerText = ruta_map_indice
        elem = documento.SelectSingleNode("/raiz/map_indice")
        elem.InnerText = map_indice
        elem = documento.SelectSingleNode("/raiz/ultimo_mapa")
        elem.InnerText = ultimo_mapa
        elem = documento.SelectSingleNode("/raiz/icowp")
        elem.InnerText = stricowp
        elem = documento.SelectSingleNode("/raiz/icotr")
        elem.InnerText = stricotr
        elem = documento.SelectSingleNode("/raiz/InicioDirectorio")
        elem.InnerText = InicioDirecAbremaps
        elem = documento.SelectSingleNode("/raiz/checked/BuscaAct")
        elem.InnerText = Actualiza.ToString

        elem = documento.SelectSingleNode("/raiz/visible/BItemAbreM")
        elem.InnerText = BItemAbreM.ToString
        elem = documento.SelectSingleNode("/raiz/visible/BItemGuardaMapa")
        elem.InnerText = BItemGuardaMapa.ToString
        elem = documento.SelectSingleNode("/raiz/visible/BItemZoomMas")
        elem.InnerText = BItemZoomMas.ToString
        elem = documento.SelectSingleNode("/raiz/visible/BItemZoomMen")
        elem.InnerText = BItemZoomMen.ToString
        elem = documento.SelectSingleNode("/raiz/visible/BItemGeorr")
        elem.InnerText = BItemGeorr.ToString
        elem = documento.SelectSingleNode("/raiz/visible/BItemLupa")
        elem.InnerText = BItemLupa.ToString
        elem = documento.SelectSingleNode("/raiz/visible/BItemDrag")
        elem.InnerText = BItemDrag.ToString
        elem = documento.SelectSingleNode("/raiz/visible/BItemCentra")
        elem.InnerText = BItemCentra.ToString

        elem = documento.SelectSingleNode("/raiz/visible/BItemDWp")
        elem.InnerText = BItemDWp.ToString
        elem = documento.SelectSingleNode("/raiz/visible/BItemDRt")
        elem.InnerText = BItemDRt.ToString
        elem = documento.SelectSingleNode("/raiz/visible/BItemDTR")
        elem.InnerText = BItemDTR.ToString


        elem = documento.SelectSingleNode("/raiz/visible/BItemUWp")
        elem.InnerText = BItemUWp.ToString
        elem = documento.SelectSingleNode("/raiz/visible/BItemURt")
        elem.InnerText = BItemURt.ToString
        elem = documento.SelectSingleNode("/raiz/visible/BItemUTr")
        elem.InnerText = BItemUTr.ToString
        elem = documento.SelectSingleNode("/raiz/visible/BItemPideMap")
        elem.InnerText = BItemPideMap.ToString
        elem = documento.SelectSingleNode("/raiz/visible/BItemMapBlnco")
        elem.InnerText = BItemMapBlnco.ToString

        elem = documento.SelectSingleNode("/raiz/visible/BItemVWp")
        elem.InnerText = BItemVWp.ToString
        elem = documento.SelectSingleNode("/raiz/visible/BItemVRt")
        elem.InnerText = BItemVRt.ToString
        elem = documento.SelectSingleNode("/raiz/visible/BItemVTr")
        elem.InnerText = BItemVTr.ToString
        elem = documento.SelectSingleNode("/raiz/visible/BItemIndice")
        elem.InnerText = BItemIndice.ToString

        elem = documento.SelectSingleNode("/raiz/visible/BItemCreaWp")
        elem.InnerText = BItemCreaWp.ToString
        elem = documento.SelectSingleNode("/raiz/visible/BItemCreaRts")
        elem.InnerText = BItemCreaRts.ToString
        elem = documento.SelectSingleNode("/raiz/visible/BItemCreaTrk")
        elem.InnerText = BItemCreaTrk.ToString
        elem = documento.SelectSingleNode("/raiz/visible/BItemFTP")
        elem.InnerText = BItemFTP.ToString
        elem = documento.SelectSingleNode("/raiz/visible/BItemFTP2")
        elem.InnerText = BItemFTP2.ToString

        ' This repeats the same BItemFTP2 node and value, so the file ends up with the same text
        ' as after the previous write.
        elem = documento.SelectSingleNode("/raiz/visible/BItemFTP2")
        elem.InnerText = BItemFTP2.ToString

        elem = documento.SelectSingleNode("/raiz/numnmea")
        elem.InnerText = NumNMEA.ToString
        elem = documento.SelectSingleNode("/raiz/nmea/ColorLinea")
        elem.InnerText = CStr(ColorNMEA.ToArgb)
        elem = documento.SelectSingleNode("/raiz/nmea/Grosor")
        elem.InnerText = GrosorNMEA.ToString
        ' Saving to the same path overwrites the file loaded at the start; until this point no
        ' change has reached disk.
        documento.Save(Application.StartupPath & "\Propiedades.xml")
    End Sub

End Class
