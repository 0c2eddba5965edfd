' Requests a terrain map image for a latitude/longitude box from the MapPoint render web service
' and calibrates the main form to it. The constructor sets credentials and kilometre units on the
' service proxy. MapaGeorre builds one bounding view, asks the service which coordinates lie at
' the image's top-left and bottom-right pixels, and fetches the image. It then writes a linear
' pixel-to-coordinate model into the form's FixGPS and hands the bitmap to MapaGrande. Image size
' comes from the ConfTotalSingleton configuration.
Option Strict On
Imports System.IO, System.Web.Services, System.Net, System.Drawing

Public Class PideMapas
    Public renderService As New MPNet.RenderServiceSoap
    ''' <summary>
    ''' Shared, so they hold the corners of the last fetched map for all instances; 1 is top-left
    ''' and 2 is bottom-right.
    ''' </summary>
    Public Shared latitud1, latitud2, longitud1, longitud2 As Double
    Private fr As Form1

    Public Sub New(ByVal ff As Form1)
        fr = ff

        ' Headers set here apply to every later request made through this proxy.
        renderService.Credentials = New NetworkCredential("MAPPOINT_USER_ID", "MAPPOINT_PASSWORD")
        renderService.UserInfoRenderHeaderValue = New MPNet.UserInfoRenderHeader
        renderService.UserInfoRenderHeaderValue.DefaultDistanceUnit = MPNet.DistanceUnit.Kilometer
    End Sub

    ''' <summary>
    ''' The arguments only bound the view; the calibration below uses the coordinates the service
    ''' reports for the image corners, not these values.
    ''' </summary>
    Public Sub MapaGeorre(ByVal lat1 As Double, ByVal lon1 As Double, ByVal lat2 As Double, ByVal lon2 As Double)
        Dim cordenadas(1) As MPNet.Location 'coordenadas del mapa
        cordenadas(0) = New MPNet.Location
        cordenadas(1) = New MPNet.Location
        cordenadas(0).LatLong = New MPNet.LatLong
        cordenadas(1).LatLong = New MPNet.LatLong

        cordenadas(0).LatLong.Latitude = lat1
        cordenadas(0).LatLong.Longitude = lon1
        cordenadas(1).LatLong.Latitude = lat2
        cordenadas(1).LatLong.Longitude = lon2

        Dim especificador As MPNet.MapSpecification
        ' One view object is passed to both ConvertToLatLong and GetMap, so both work on the same
        ' extent and image size.
        Dim ViewsBound(0) As MPNet.ViewByBoundingLocations
        ViewsBound(0) = New MPNet.ViewByBoundingLocations
        ViewsBound(0).Locations = cordenadas

        especificador = New MPNet.MapSpecification
        especificador.DataSourceName = "MapPoint.EU"
        especificador.Options = New MPNet.MapOptions
        especificador.Options.Format = New MPNet.ImageFormat
        Dim conf As ConfTotalSingleton = ConfTotalSingleton.GetInstance()
        especificador.Options.Format.Height = conf.Tam_mapy
        especificador.Options.Format.Width = conf.Tam_mapx
        especificador.Options.Style = MPNet.MapStyle.Terrain
        especificador.Options.FontSize = MPNet.MapFontSize.Smallest
        especificador.Options.ReturnType = MPNet.MapReturnType.ReturnImage
        especificador.Views = ViewsBound

        Dim testPixels(1) As MPNet.PixelCoord
        testPixels(0) = New MPNet.PixelCoord
        testPixels(1) = New MPNet.PixelCoord
        testPixels(0).X = 0
        testPixels(0).Y = 0
        testPixels(1).X = conf.Tam_mapx
        testPixels(1).Y = conf.Tam_mapy

        Dim latLongs() As MPNet.LatLong = renderService.ConvertToLatLong(testPixels, ViewsBound(0), conf.Tam_mapx, conf.Tam_mapy)

        Dim imagenes() As MPNet.MapImage = renderService.GetMap(especificador)

        ' Shared Form1 field, reset to 1 for each new map.
        Form1.factorZoom = 1.0
        ' The model is lat = A*x + B*y + C and lon = D*x + E*y + F; with A and E zero, latitude
        ' follows Y only and longitude follows X only. E.g. Tam_mapy 500 with corner latitudes
        ' 41.0 and 40.5 gives B = -0.001 per pixel.
        fr.FixGPS.B = (latLongs(0).Latitude - latLongs(1).Latitude) / (0 - conf.Tam_mapy)
        fr.FixGPS.C = latLongs(0).Latitude
        fr.FixGPS.A = 0
        ' D is the longitude step per pixel along X; e.g. Tam_mapx 400 with corner longitudes -3.0
        ' and -2.0 gives D = 0.0025.
        fr.FixGPS.D = (latLongs(0).Longitude - latLongs(1).Longitude) / (0 - conf.Tam_mapx)
        fr.FixGPS.F = latLongs(0).Longitude
        fr.FixGPS.E = 0

        ' Only the first returned image is decoded; Refresh then redraws MapaGrande with it.
        fr.MapaGrande.bm = New Bitmap(New MemoryStream(imagenes(0).MimeData.Bits))
        fr.FixGPS.proyc = "Lat/Lon"
        fr.FixGPS.datum = "WGS 1984(Global Definition)"
        fr.MapaGrande.Refresh()

        latitud1 = latLongs(0).Latitude
        longitud1 = latLongs(0).Longitude
        latitud2 = latLongs(1).Latitude
        longitud2 = latLongs(1).Longitude


        ' Four corners, clockwise from top-left, numbered 1 to 4 in the *_ozi fields below.
        Dim testPixels2(3) As MPNet.PixelCoord
        testPixels2(0) = New MPNet.PixelCoord
        testPixels2(1) = New MPNet.PixelCoord
        testPixels2(2) = New MPNet.PixelCoord
        testPixels2(3) = New MPNet.PixelCoord
        testPixels2(0).X = 0
        testPixels2(0).Y = 0
        testPixels2(1).X = conf.Tam_mapx
        testPixels2(1).Y = 0
        testPixels2(2).X = conf.Tam_mapx
        testPixels2(2).Y = conf.Tam_mapy
        testPixels2(3).X = 0
        testPixels2(3).Y = conf.Tam_mapy

        ' Each corner goes through the model just set; since A and E are zero, corners 1 and 2
        ' share latitude C. With the 500-pixel example, corners 3 and 4 get 41.0 + 500 × -0.001 =
        ' 40.5.
        fr.FixGPS.lat1_ozi = testPixels2(0).X * fr.FixGPS.A + fr.FixGPS.B * testPixels2(0).Y + fr.FixGPS.C
        fr.FixGPS.lon1_ozi = testPixels2(0).X * fr.FixGPS.D + testPixels2(0).Y * fr.FixGPS.E + fr.FixGPS.F
        fr.FixGPS.lat2_ozi = testPixels2(1).X * fr.FixGPS.A + fr.FixGPS.B * testPixels2(1).Y + fr.FixGPS.C
        fr.FixGPS.lon2_ozi = testPixels2(1).X * fr.FixGPS.D + testPixels2(1).Y * fr.FixGPS.E + fr.FixGPS.F
        fr.FixGPS.lat3_ozi = testPixels2(2).X * fr.FixGPS.A + fr.FixGPS.B * testPixels2(2).Y + fr.FixGPS.C
        fr.FixGPS.lon3_ozi = testPixels2(2).X * fr.FixGPS.D + testPixels2(2).Y * fr.FixGPS.E + fr.FixGPS.F
        fr.FixGPS.lat4_ozi = testPixels2(3).X * fr.FixGPS.A + fr.FixGPS.B * testPixels2(3).Y + fr.FixGPS.C
        fr.FixGPS.lon4_ozi = testPixels2(3).X * fr.FixGPS.D + testPixels2(3).Y * fr.FixGPS.E + fr.FixGPS.F

    End Sub

End Class
