Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports _20031110

' J09, J10, J11, J15, J38, J39: maps opened, saved and calibrated, the map index, the area and the
' coordinate converter, through the program's own classes in the es-ES culture.
Public Class MapasTests

    Const BF As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static

    ' A control or field of a form, Friend or Private.
    Friend Shared Function Ctl(ByVal o As Object, ByVal nombre As String) As Object
        Dim t As Type = o.GetType
        While t IsNot Nothing
            Dim p As PropertyInfo = t.GetProperty(nombre, BF Or BindingFlags.DeclaredOnly)
            If p IsNot Nothing Then Return p.GetValue(o, Nothing)
            Dim f As FieldInfo = t.GetField(nombre, BF Or BindingFlags.DeclaredOnly)
            If f IsNot Nothing Then Return f.GetValue(o)
            t = t.BaseType
        End While
        Throw New MissingMemberException(nombre)
    End Function

    Friend Shared Function Llama(ByVal o As Object, ByVal metodo As String, ByVal ParamArray args() As Object) As Object
        For Each m As MethodInfo In o.GetType.GetMethods(BF)
            If m.Name = metodo AndAlso m.GetParameters.Length = args.Length Then Return m.Invoke(o, args)
        Next
        Throw New MissingMethodException(metodo)
    End Function

    ' Answers the modal windows a call opens: file dialogs take the next path, message boxes are
    ' kept and closed, any other window goes to Otra (run outside the timer's tick).
    Friend Class Contestador
        Implements IDisposable
        Private WithEvents t As New Timer With {.Interval = 150}
        Private ficheros As New Queue(Of String)
        Private vistas As New List(Of Form)
        Public Mensajes As New List(Of String)
        Public Otra As Action(Of Form)

        Sub New(ByVal ParamArray rutas() As String)
            For Each r As String In rutas
                ficheros.Enqueue(r)
            Next
            t.Start()
        End Sub

        Private Shared Function Boton(ByVal c As Control) As Button
            For Each h As Control In c.Controls
                If TypeOf h Is Button AndAlso "SaveOpen".Contains(h.Text.Replace("&", "")) AndAlso h.Text <> "" Then Return h
                Dim b As Button = Boton(h)
                If b IsNot Nothing Then Return b
            Next
            Return Nothing
        End Function

        Private Shared Function Nombre(ByVal c As Control) As ComboBox
            For Each h As Control In c.Controls
                If TypeOf h Is ComboBox AndAlso CType(h, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then Return h
                Dim b As ComboBox = Nombre(h)
                If b IsNot Nothing Then Return b
            Next
            Return Nothing
        End Function

        Private Sub t_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles t.Tick
            For Each f As Form In New ArrayList(Application.OpenForms)
                If vistas.Contains(f) OrElse Not f.Visible Then Continue For
                Dim tipo As String = f.GetType.FullName
                If tipo.Contains("MessageBox") Then
                    vistas.Add(f)
                    Dim fi As FieldInfo = f.GetType.GetField("msgbox_text", BF)
                    Mensajes.Add(If(fi Is Nothing, f.Text, CStr(fi.GetValue(f))))
                    f.DialogResult = DialogResult.OK
                ElseIf Boton(f) IsNot Nothing AndAlso Nombre(f) IsNot Nothing AndAlso ficheros.Count > 0 Then
                    vistas.Add(f)
                    Nombre(f).Text = ficheros.Dequeue()
                    Boton(f).PerformClick()
                ElseIf Otra IsNot Nothing AndAlso f.Modal Then
                    vistas.Add(f)
                    Dim ventana As Form = f
                    f.BeginInvoke(New MethodInvoker(Sub() Otra(ventana)))
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            t.Stop()
            t.Dispose()
        End Sub
    End Class

    ' Behind the splash, with the trial's 30 minutes counted from now as the splash does.
    Friend Shared Sub Detras()
        ArranqueTests.DetrasDelSplash()
        SplashScreen.tiempo = Environment.TickCount
    End Sub

    Friend Shared Function Carpeta(ByVal nombre As String) As String
        Dim c As String = Path.Combine(Path.GetTempPath, "mapastests_" & nombre)
        If Directory.Exists(c) Then Directory.Delete(c, True)
        Directory.CreateDirectory(c)
        Return c
    End Function

    ' The scanned map: 400 x 300 pixels, latitude 41 at the top to 40 at the bottom, longitude
    ' 0,5 W at the left to 0,5 E at the right (across Greenwich).
    Friend Shared Function Latitud(ByVal py As Integer) As Double
        Return 41 - py / 300
    End Function
    Friend Shared Function Longitud(ByVal px As Integer) As Double
        Return -0.5 + px / 400
    End Function

    ' Calibrates the image in FrameGeorr with n points typed in degrees and minutes, as a Lat/Lon
    ' or a UTM map, and saves it as a .gps in the folder.
    Friend Shared Function Calibra(ByVal dir As String, ByVal nombre As String, ByVal n As Integer, ByVal utm As Boolean, ByVal datum As Integer, Optional ByVal decimales As Boolean = False) As String
        Dim img As String = Path.Combine(dir, nombre & ".png")
        Using b As New Bitmap(400, 300)
            b.Save(img, Imaging.ImageFormat.Png)
        End Using
        Dim fg As New FrameGeorr(img)
        fg.Show()
        Application.DoEvents()
        Ctl(fg, If(decimales, "RadioButton1", "RadioButton2")).Checked = True
        Ctl(fg, If(utm, "RBUTM", "RBLatLon")).Checked = True
        Ctl(fg, "RBMeteLatLon").Checked = True
        Ctl(fg, "Combo_Datum").SelectedIndex = datum
        Dim px() As Integer = {0, 400, 400, 0, 200, 100}
        Dim py() As Integer = {0, 300, 0, 300, 150, 75}
        For i As Integer = 1 To n
            Dim la As Double = Latitud(py(i - 1)), lo As Double = Longitud(px(i - 1))
            Ctl(fg, "TBX" & i).Text = px(i - 1)
            Ctl(fg, "TBY" & i).Text = py(i - 1)
            Ctl(fg, "TBLatGr" & i).Text = Int(la)
            Ctl(fg, "TBLatMin" & i).Text = (la - Int(la)) * 60
            Ctl(fg, "CBLat" & i).SelectedIndex = 0
            Ctl(fg, "TBLonGr" & i).Text = Int(Math.Abs(lo))
            Ctl(fg, "TBLonMin" & i).Text = (Math.Abs(lo) - Int(Math.Abs(lo))) * 60
            Ctl(fg, "CBLon" & i).SelectedIndex = If(lo < 0, 1, 0)
        Next
        If decimales Then
            ' The "Gr" entry boxes of points 1 to 3 (latitude, N/S, longitude, E/W).
            Dim cajas(,) As String = {{"TextBox8", "ComboBox10", "TextBox7", "ComboBox9"}, {"TextBox10", "ComboBox12", "TextBox9", "ComboBox11"}, {"TextBox12", "ComboBox14", "TextBox11", "ComboBox13"}}
            For i As Integer = 0 To n - 1
                Dim lo As Double = Longitud(px(i))
                Ctl(fg, cajas(i, 0)).Text = Latitud(py(i)).ToString
                Ctl(fg, cajas(i, 1)).SelectedIndex = 0
                Ctl(fg, cajas(i, 2)).Text = Math.Abs(lo).ToString.Replace(",", If(i = 0, ".", ","))
                Ctl(fg, cajas(i, 3)).SelectedIndex = If(lo < 0, 1, 0)
            Next
        End If
        Dim salida As String = Path.Combine(dir, nombre & ".gps")
        Using c As New Contestador(salida)
            Llama(fg, "BtGuardar_Click", Nothing, EventArgs.Empty)
            Assert.Empty(c.Mensajes)
        End Using
        fg.Dispose()
        Return salida
    End Function

    ' Behind the splash, the main window with a 4-point Lat/Lon map of a folder of its own, opened
    ' as Archivo > "Cargar Archivo de mapa" opens it.
    Private Shared Function ConMapa(ByVal nombre As String) As Form1
        Detras()
        Form1.vienedelozi = False
        Dim f As New Form1
        f.Show()
        Application.DoEvents()
        Llama(f, "abre_map_Zallalia", Calibra(Carpeta(nombre), nombre, 4, False, 0))
        Return f
    End Function

    Friend Shared Function Lee(ByVal fichero As String) As FicheroGPS
        Dim f As New FicheroGPS
        f.dameposrev(fichero)
        Return f
    End Function

    ' Pixel to latitude/longitude with the map's coefficients, as Form1.dgeoref does.
    Friend Shared Sub EnPixel(ByVal g As FicheroGPS, ByVal x As Integer, ByVal y As Integer, ByVal lat As Double, ByVal lon As Double)
        Assert.Equal(lat, x * g.A + g.B * y + g.C, 6)
        Assert.Equal(lon, x * g.D + y * g.E + g.F, 6)
    End Sub

    <Fact>
    Public Sub J09_ImportaOziConDatumDesconocido()
        Detras()
        Dim dir As String = Carpeta("ozi")
        Dim img As String = Path.Combine(dir, "escaneado.png")
        Using b As New Bitmap(400, 300)
            b.Save(img, Imaging.ImageFormat.Png)
        End Using
        Dim map As String = Path.Combine(dir, "escaneado.map")
        Dim esquinas(,) As Integer = {{0, 0}, {400, 0}, {400, 300}, {0, 300}}
        Dim t As New System.Text.StringBuilder
        t.AppendLine("OziExplorer Map Data File Version 2.2").AppendLine("escaneado").AppendLine(img)
        t.AppendLine("1 ,Map Code,").AppendLine("Datum Inventado 1999,WGS 84,   0.0000,   0.0000,WGS 84")
        t.AppendLine("Map Projection,Latitude/Longitude,PolyCal,No,AutoCalOnly,No,BSBUseWPX,No")
        For i As Integer = 0 To 3
            t.AppendLine("MMPXY," & (i + 1) & "," & esquinas(i, 0) & "," & esquinas(i, 1))
        Next
        For i As Integer = 0 To 3
            t.AppendLine("MMPLL," & (i + 1) & ", " & Longitud(esquinas(i, 0)).ToString("0.000000", Globalization.CultureInfo.InvariantCulture) & ", " & Latitud(esquinas(i, 1)).ToString("0.000000", Globalization.CultureInfo.InvariantCulture))
        Next
        File.WriteAllText(map, t.ToString)

        Dim g As New FicheroGPS
        Dim ruta As String
        Using c As New Contestador()
            c.Otra = Sub(v As Form)
                         Ctl(v, "ComboDatum").SelectedIndex = 75
                         Ctl(v, "BtAceptar").PerformClick()
                     End Sub
            ruta = g.abreOzi(map)
        End Using
        Assert.Equal(img, ruta)
        Assert.Equal("European 1950(Portugal, Spain)", g.datum)
        ' Calibration points on one row of the image give no calibration: the message, and the
        ' import stops.
        File.WriteAllText(map.Replace(".map", "fila.map"), t.ToString().Replace(",400,300", ",400,0").Replace(",0,300", ",0,0"))
        Using c As New Contestador()
            c.Otra = Sub(v As Form)
                         Ctl(v, "ComboDatum").SelectedIndex = 75
                         Ctl(v, "BtAceptar").PerformClick()
                     End Sub
            Assert.Null(New FicheroGPS().abreOzi(map.Replace(".map", "fila.map")))
            Assert.Equal({"Existen puntos en el mismo eje. Escoja nuevos puntos de calibración "}, c.Mensajes)
        End Using
        ' Points 3 and 4 lie east and west of Greenwich: each keeps its own hemisphere.
        EnPixel(g, 400, 300, 40, 0.5)
        EnPixel(g, 0, 300, 40, -0.5)
        EnPixel(g, 200, 150, 40.5, 0)
        ' "Abrir último mapa cargado" after the import: the .map is imported again.
        Dim f As New Form1
        f.Show()
        Application.DoEvents()
        ConfTotalSingleton.GetInstance.ultimo_mapa = map
        Using c As New Contestador()
            c.Otra = Sub(v As Form) Ctl(v, "BtAceptar").PerformClick()
            Llama(f, "MenuButtonItem2_Activate", Nothing, EventArgs.Empty)
            Assert.Empty(c.Mensajes)
        End Using
        Assert.Equal(img, f.PathMapaActual)
        f.Hide()
        f.Dispose()
    End Sub

    <Fact>
    Public Sub J09_ElUltimoGpsSeReabreTrasGuardarYLeerLaConfiguracion()
        ' Archivo > "Cargar Archivo de mapa" with the file chosen: it saves the settings.
        Dim f As Form1 = ConMapa("ultimo")
        Dim gps As String = f.PathMapaActual
        f.Hide()
        f.Dispose()
        ' The next start reads them again from Propiedades.xml.
        ConfTotalSingleton.GetInstance.ultimo_mapa = Nothing
        Dim otra As New Form1
        otra.Show()
        Application.DoEvents()
        Llama(otra, "MenuButtonItem2_Activate", Nothing, EventArgs.Empty)
        Assert.Equal(gps, otra.PathMapaActual)
        otra.Hide()
        otra.Dispose()
    End Sub

    <Fact>
    Public Sub J10_GuardaElMapaYLoReabreConLaMismaCalibracion()
        Detras()
        Dim dir As String = Carpeta("guarda")
        Dim gps As String = Calibra(dir, "ed50", 3, False, 75)
        ' Shared, and left True by an earlier .map import in this process.
        Form1.vienedelozi = False
        Dim f As New Form1
        f.Show()
        Application.DoEvents()
        f.Abre_mapa(gps)
        Dim copia As String = Path.Combine(dir, "copia.gps")
        Using c As New Contestador(copia)
            f.GuardaMapa()
        End Using
        f.Hide()
        f.Dispose()
        Dim a As FicheroGPS = Lee(gps), b As FicheroGPS = Lee(copia)
        Assert.Equal(a.datum, b.datum)
        Assert.Equal(a.proyc, b.proyc)
        EnPixel(b, 0, 0, 41, -0.5)
        EnPixel(b, 400, 300, 40, 0.5)
    End Sub

    <Fact>
    Public Sub J10_GuardarMapaCanceladoDejaUnMapaTempQueSeAbre()
        Dim f As Form1 = ConMapa("temp")
        Dim temp As String = Path.Combine(Application.StartupPath, "mapa_temp.gps")
        File.Delete(temp)
        ' Cancel in the file dialog: GuardaMapa saves to mapa_temp.gps and opens it.
        Using c As New Contestador()
            c.Otra = Sub(v As Form) v.Close()
            f.GuardaMapa()
        End Using
        f.Hide()
        f.Dispose()
        Assert.Equal(temp, f.PathMapaActual)
        EnPixel(Lee(temp), 400, 300, 40, 0.5)
        File.Delete(temp)
    End Sub

    <Fact>
    Public Sub J11_CalibraConSeisPuntosEnLatLonYEnUTM()
        Detras()
        Dim dir As String = Carpeta("calibra")
        ' Lat/Lon, six points on both sides of Greenwich: an exact fit.
        Dim g As FicheroGPS = Lee(Calibra(dir, "latlon", 6, False, 0))
        Assert.Equal(6, g.num_ptos)
        Assert.Equal("Lat/Lon", g.proyc)
        EnPixel(g, 100, 75, 40.75, -0.25)
        EnPixel(g, 400, 300, 40, 0.5)
        ' Two points.
        EnPixel(Lee(Calibra(dir, "dos", 2, False, 0)), 200, 150, 40.5, 0)
        ' Three points typed in decimal degrees, with a dot or a comma.
        EnPixel(Lee(Calibra(dir, "grados", 3, False, 0, True)), 400, 0, 41, 0.5)
        ' UTM from six points typed in Lat/Lon: all six converted, corners back in degrees from
        ' the map's zone.
        Dim u As FicheroGPS = Lee(Calibra(dir, "utm", 6, True, 0))
        Assert.Equal("UTM", u.proyc)
        Assert.Equal(31, u.zona)
        Assert.Equal(41, u.lat1_ozi, 1)
        Assert.Equal(-0.5, u.lon1_ozi, 1)
        Assert.Equal(40, u.lat3_ozi, 1)
        Assert.Equal(0.5, u.lon3_ozi, 1)
        ' Two points typed in UTM with the zone prompt cancelled, then two in degrees and minutes
        ' with the first one's degrees left empty: the number message. Two points on one row at
        ' one latitude (0/0 for the latitude's scale): the axis message. Nothing saved.
        For Each caso As String In {"utm", "vacio", "eje"}
            Dim fg As New FrameGeorr(Path.Combine(dir, "utm.png"))
            fg.Show()
            Ctl(fg, "RadioButton2").Checked = True
            Ctl(fg, "RBLatLon").Checked = True
            Using c As New Contestador()
                c.Otra = Sub(o) o.DialogResult = DialogResult.Cancel
                Ctl(fg, If(caso = "utm", "RBMeteUTM", "RBMeteLatLon")).Checked = True
            End Using
            For i As Integer = 1 To 2
                Ctl(fg, "TBX" & i).Text = i * 100
                Ctl(fg, "TBY" & i).Text = If(caso = "eje", 100, i * 100)
                If caso = "utm" Then
                    Ctl(fg, "TBUTMX" & i).Text = 240000 + i * 1000
                    Ctl(fg, "TBUTMY" & i).Text = 4500000
                Else
                    For Each caja As String In {"TBLatGr", "TBLatMin", "TBLonGr", "TBLonMin"}
                        Ctl(fg, caja & i).Text = If(caso = "vacio" And caja = "TBLatGr" And i = 1, "", If(caja = "TBLonGr" And i = 2, "11", "10"))
                    Next
                End If
            Next
            Using c As New Contestador(Path.Combine(dir, "sinzona.gps"))
                Llama(fg, "BtGuardar_Click", Nothing, EventArgs.Empty)
                Assert.Equal({If(caso = "eje", "Existen puntos en el mismo eje. Escoja nuevos puntos de calibración ", "Error en la escritura de algún número, por favor compruebe todos los puntos ")}, c.Mensajes)
            End Using
            Assert.False(File.Exists(Path.Combine(dir, "sinzona.gps")))
            fg.Dispose()
        Next
    End Sub

    <Fact>
    Public Sub J11_ModificarCalibracionGuardaLaMisma()
        Dim f As Form1 = ConMapa("modifica")
        Dim otra As String = Path.Combine(Path.GetDirectoryName(f.PathMapaActual), "otra.gps")
        Using c As New Contestador(otra)
            c.Otra = Sub(v As Form)
                         Llama(v, "BtGuardar_Click", Nothing, EventArgs.Empty)
                         v.Close()
                     End Sub
            Llama(f, "ModificarCalibracion")
        End Using
        f.Hide()
        f.Dispose()
        Dim g As FicheroGPS = Lee(otra)
        Assert.Equal(4, g.num_ptos)
        EnPixel(g, 0, 300, 40, -0.5)
        EnPixel(g, 400, 0, 41, 0.5)
    End Sub

    <Fact>
    Public Sub J11_ModificarCalibracionDejaEditarLasCajasDeUnMapaLatLon()
        Dim f As Form1 = ConMapa("cajas")
        Dim editables As Boolean = False
        Using c As New Contestador()
            c.Otra = Sub(v As Form)
                         editables = Ctl(v, "TBLatMin1").Enabled AndAlso Ctl(v, "TBLonGr4").Enabled
                         v.Close()
                     End Sub
            Llama(f, "ModificarCalibracion")
        End Using
        f.Hide()
        f.Dispose()
        Assert.True(editables)
    End Sub

    <Fact>
    Public Sub J13_MapaEnBlancoDe600x300TieneLasEsquinasDelAreaVisible()
        Dim f As Form1 = ConMapa("blanco")
        ' The visible area in the scanned map's pixels.
        Dim mg As MapaGrande = Ctl(f, "MapaGrande"), vista As Panel = Ctl(f, "Panel4")
        Dim x0 As Integer = mg.srcx, y0 As Integer = mg.srcy
        Dim x1 As Integer = mg.srcx + vista.Width / mg.Zoom, y1 As Integer = mg.srcy + vista.Height / mg.Zoom
        Dim conf As ConfTotalSingleton = ConfTotalSingleton.GetInstance
        conf.Tam_mapx = 600
        conf.Tam_mapy = 300
        InicioTests.Pulsa(f, "BItemMapBlnco")
        f.Hide()
        f.Dispose()
        ' The area spans the blank map from its first pixel to 30 pixels short of its right and
        ' bottom edges.
        EnPixel(f.FixGPS, 0, 0, Latitud(y0), Longitud(x0))
        EnPixel(f.FixGPS, 570, 270, Latitud(y1), Longitud(x1))
    End Sub

    <Fact>
    Public Sub J15_IndiceDibujaLosMapasDeLaCarpetaYAbreElPulsado()
        Detras()
        Dim dir As String = Carpeta("indice")
        Calibra(dir, "latlon", 4, False, 0)
        Dim utm As String = Calibra(dir, "utm", 3, True, 0)
        Dim f As New Form1
        f.Show()
        Application.DoEvents()
        ConfTotalSingleton.GetInstance.map_indice = ""
        Dim mi As New MapasIndice(f)
        mi.Show()
        Application.DoEvents()
        Llama(mi, "abre_Directorio", dir)
        ' Corners of both maps, the UTM one back from its own zone.
        For Each ci As CarpetasIndices In CType(Ctl(mi, "mapas"), ArrayList)
            Assert.Equal(41, ci.Latitud1, 1)
            Assert.Equal(-0.5, ci.Longitu1, 1)
            Assert.Equal(40, ci.Latitud3, 1)
            Assert.Equal(0.5, ci.Longitu3, 1)
        Next
        ' The built-in index, 0,73 pixels a degree: each map is a small box at about (248-250, 68-70).
        Dim p As PuntosCuadrado = Ctl(mi, "MapaIndice1").Mapas(1)
        Assert.InRange(p.ArribaIzda.X, 247, 249)
        Assert.InRange(p.ArribaIzda.Y, 69, 71)
        ' A click inside both boxes lists them; the UTM one is chosen and opened.
        Using c As New Contestador()
            c.Otra = Sub(v As Form)
                         Ctl(v, "ListBox1").SelectedItem = utm
                         Ctl(v, "Button1").PerformClick()
                     End Sub
            Llama(mi, "MapaIndice1_MouseDown1", Nothing, New MouseEventArgs(MouseButtons.Left, 1, 249, 69, 0))
            Assert.Empty(c.Mensajes)
        End Using
        Assert.Equal(utm, f.PathMapaActual)
        mi.Dispose()
        f.Hide()
        f.Dispose()
    End Sub

    <Fact>
    Public Sub J15_BuscarMapaTomaElPuntoEnPixelsDelMapa()
        Dim f As Form1 = ConMapa("buscar")
        Dim gps As String = f.PathMapaActual
        Dim conf As ConfTotalSingleton = ConfTotalSingleton.GetInstance
        Dim ruta As String = conf.ruta_map_indice
        conf.ruta_map_indice = Path.GetDirectoryName(gps)
        ' The map moved 500 and 400 pixels: pixel (100, 75) of the map is at (600, 475) on screen.
        Dim mg As MapaGrande = Ctl(f, "MapaGrande")
        mg.srcx = -500
        mg.srcy = -400
        mg.ptoxanterior = 600
        mg.ptoyanterior = 475
        Dim elegido As Object = Nothing
        Using c As New Contestador()
            c.Otra = Sub(v As Form)
                         elegido = Ctl(v, "ListBox1").Items(0)
                         v.Close()
                     End Sub
            Llama(f, "MenuItem1_Click_1", Nothing, EventArgs.Empty)
            Assert.Empty(c.Mensajes)
        End Using
        conf.ruta_map_indice = ruta
        f.Hide()
        f.Dispose()
        Assert.Equal(gps, elegido)
    End Sub

    <Fact>
    Public Sub J38_AreaDeUnPoligonoEnCadaUnidadYReabre()
        Detras()
        Dim dir As String = Carpeta("area")
        Dim gps As String = Calibra(dir, "latlon", 4, False, 0)
        Dim avisos As New Contestador()
        Dim f As New Form1
        f.Show()
        Application.DoEvents()
        f.Abre_mapa(gps)
        Application.DoEvents()
        Assert.Empty(avisos.Mensajes)
        Ctl(f, "LbZona").Text = "30"
        f.empiezaArea()
        ' A box 0,5 degrees of longitude by 1/3 of latitude around 40,5 N: about 42,3 x 37,0 km.
        f.desgeoPArea(100, 100)
        f.desgeoPArea(300, 100)
        f.desgeoPArea(300, 200)
        f.desgeoPArea(100, 200)
        Dim ca As CalculoArea = CalculoArea.GetInstance(f)
        Assert.InRange(ca.Area, 1540000000.0, 1590000000.0)
        Ctl(ca, "ComboBox1").SelectedIndex = 1
        Assert.InRange(CDbl(Ctl(ca, "TextBox1").Text), 1540, 1590)
        Ctl(ca, "ComboBox1").SelectedIndex = 2
        Assert.InRange(CDbl(Ctl(ca, "TextBox1").Text), 154000, 159000)
        ca.Close()
        Application.DoEvents()
        f.empiezaArea()
        Assert.True(ca.Visible)
        ca.Hide()
        ' Its Dispose does nothing, and while it is in Application.OpenForms its Closing cancels a
        ' later test's Application.Exit: the handle goes as a disposed form's would.
        Llama(ca, "DestroyHandle")
        f.Hide()
        f.Dispose()
        Assert.Empty(avisos.Mensajes)
        avisos.Dispose()
    End Sub

    <Fact>
    Public Sub J39_ConversorTieneEnCuentaNorteSurEsteOeste()
        Detras()
        Dim c As New FrmConversor("WGS 1984(Global Definition)")
        c.Show()
        Application.DoEvents()
        ' Degrees: 33,9 S 18,4 E (zone 34, southern); degrees, minutes and seconds: 40 24 N 3 42 W
        ' (zone 30).
        Ctl(c, "TabControlGMSNS").SelectedIndex = 2
        Ctl(c, "TextBoxsologradoslat").Text = "33,9"
        Ctl(c, "ComboBox6").SelectedIndex = 1
        Ctl(c, "TextBoxsologrlon").Text = "18,4"
        Ctl(c, "ComboBox5").SelectedIndex = 0
        Ctl(c, "Buttonconvierte").PerformClick()
        Assert.Equal(34, c.zon)
        Assert.InRange(c.utmy, 6230000, 6260000)
        Dim x As Double = c.utmx, y As Double = c.utmy
        Assert.Equal(1, Ctl(c, "ComboBoxUTMOUT").SelectedIndex)
        Ctl(c, "TabControlGMSNS").SelectedIndex = 0
        Ctl(c, "TextBoxGMSLATG").Text = "40"
        Ctl(c, "TextBoxGMSMINLAT").Text = "24"
        Ctl(c, "TextBoxGMSSEGLAT").Text = "0"
        Ctl(c, "ComboBox1").SelectedIndex = 0
        Ctl(c, "TextBoxGMSLONG").Text = "3"
        Ctl(c, "TextBoxGMSMINLON").Text = "42"
        Ctl(c, "TextBoxGMSLONSEG").Text = "0"
        Ctl(c, "ComboBoxGMSEW").SelectedIndex = 1
        Ctl(c, "Buttonconvierte").PerformClick()
        Assert.Equal(30, c.zon)
        Assert.InRange(c.utmx, 439000, 442000)
        ' UTM back to degrees: 33,9 S 18,4 E.
        Ctl(c, "TabControlGMSNS").SelectedIndex = 3
        Ctl(c, "TextBoxXUTM").Text = Math.Round(x).ToString
        Ctl(c, "TextBoxYUTM").Text = Math.Round(y).ToString
        Ctl(c, "TextBoxzona").Text = "34"
        Ctl(c, "ComboBoxUTMIN").SelectedIndex = 1
        Ctl(c, "Buttonconvierte").PerformClick()
        Assert.Equal(1, Ctl(c, "ComboBoxresns").SelectedIndex)
        Assert.Equal(0, Ctl(c, "ComboBoxresew").SelectedIndex)
        Assert.Equal(33.9, c.Latitud, 1)
        Assert.Equal(34, c.zon)
        c.Dispose()
    End Sub
End Class
