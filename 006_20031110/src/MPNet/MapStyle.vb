Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace MPNet
'''<remarks/>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")> _
Public Enum MapStyle

    ''' <remarks/>
    DefaultStyle

    ''' <remarks/>
    Locator

    ''' <remarks/>
    Terrain

    ''' <remarks/>
    Road

    ''' <remarks/>
    Political

    ''' <remarks/>
    Small

    ''' <remarks/>
    LocatorBW

    ''' <remarks/>
    TerrainBW

    ''' <remarks/>
    RoadBW

    ''' <remarks/>
    PoliticalBW

    ''' <remarks/>
    SmallBW

    ''' <remarks/>
    Comprehensive

    ''' <remarks/>
    PhysicalFeatures

    ''' <remarks/>
    Tectonic

    ''' <remarks/>
    EarthByDay

    ''' <remarks/>
    EarthByNight

    ''' <remarks/>
    Ecoregions

    ''' <remarks/>
    Climate

    ''' <remarks/>
    TemperatureJanuary

    ''' <remarks/>
    TemperatureJuly

    ''' <remarks/>
    PrecipitationJanuary

    ''' <remarks/>
    PrecipitationJuly

    ''' <remarks/>
    PrecipitationAnnual

    ''' <remarks/>
    Languages

    ''' <remarks/>
    Religions

    ''' <remarks/>
    PopulationDensity

    ''' <remarks/>
    Parks

    ''' <remarks/>
    TimeZones

    ''' <remarks/>
    Outline

End Enum

End Namespace
