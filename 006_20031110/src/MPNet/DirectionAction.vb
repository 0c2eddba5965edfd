Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace MPNet
'''<remarks/>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")> _
Public Enum DirectionAction

    ''' <remarks/>
    Other

    ''' <remarks/>
    Depart

    ''' <remarks/>
    Arrive

    ''' <remarks/>
    TurnLeft

    ''' <remarks/>
    TurnRight

    ''' <remarks/>
    BearLeft

    ''' <remarks/>
    BearRight

    ''' <remarks/>
    Merge

    ''' <remarks/>
    [Continue]

    ''' <remarks/>
    TurnBack

    ''' <remarks/>
    TakeRoundabout

    ''' <remarks/>
    ConstructionDelay

    ''' <remarks/>
    ConstructionStop

    ''' <remarks/>
    NameChange

    ''' <remarks/>
    LeftLeft

    ''' <remarks/>
    LeftRight

    ''' <remarks/>
    RightLeft

    ''' <remarks/>
    RightRight

    ''' <remarks/>
    TakeRamp

    ''' <remarks/>
    TakeRampLeft

    ''' <remarks/>
    TakeRampRight

    ''' <remarks/>
    KeepStraight

    ''' <remarks/>
    KeepLeft

    ''' <remarks/>
    KeepRight

End Enum

End Namespace
