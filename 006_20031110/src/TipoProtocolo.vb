''' <summary>
''' Protocolo del receptor GPS, con los valores que ConfTotalSingleton guarda en
''' /raiz/configuracion/Protocolo (0 NMEA, 1 GARMIN, 2 MAGELLAN).
''' </summary>
Public Enum TipoProtocolo
    NMEA = 0
    GARMIN = 1
    MAGELLAN = 2
End Enum
