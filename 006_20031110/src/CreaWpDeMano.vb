' Provides a Windows Forms dialog for entering or editing a waypoint by hand, using the vitacora
' coordinate types to convert between UTM and geographic positions and between datums. The
' constructor fills the controls from the given waypoint. The four radio-button handlers
' re-express the same position as degrees, degrees-minutes or degrees-minutes-seconds, or switch
' to UTM entry. BtAceptar_Click validates the fields and folds the entry back to decimal degrees.
' It then writes the values into the stored waypoint and calls desgeoWAYS, which projects the
' point into map pixels through the main form's FixGPS coefficients and redraws the map.
Imports vitacora

Partial Public Class CreaWpDeMano

    ''' <summary>
    ''' Keeps the waypoint in elwp so BtAceptar_Click can write into it, and reads its values before
    ''' InitializeComponent because the controls only exist afterwards.
    ''' </summary>
    Public Sub New(ByVal f As Form1, ByVal wp As Waypoint)
        MyBase.New()

        Dim lat As Double = wp.Latitud
        elwp = wp
        Dim lon As Double = wp.Longitud
        Dim nom_dat As String = wp.Datum.nombre_datum

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Boxes hold unsigned magnitudes and the combos hold the sign, with index 1 meaning
        ' negative. The validation regex accepts no minus sign, so a signed value would later be
        ' reset to "0".
        If lat < 0 Then
            lat = -lat
            Me.CBLat.SelectedIndex = 1
            CBNSUTM.SelectedIndex = 1
        Else
            Me.CBLat.SelectedIndex = 0
            CBNSUTM.SelectedIndex = 0
        End If
        If lon < 0 Then
            lon = -lon
            Me.CBLon.SelectedIndex = 1
        Else
            Me.CBLon.SelectedIndex = 0
        End If


        Me.TBLatGr.Text = lat
        Me.TBLonGr.Text = lon
        Me.TBAltura.Text = wp.Altura
        Me.TBDescripcion.Text = wp.Descripcion

        ' Fills empty boxes with "0" so later Double.Parse calls get a number; name and link are
        ' assigned after this loop, so the fill never alters them.
        For Each lbox As Control In GroupBox3.Controls
            If TypeOf (lbox) Is TextBox Then
                If lbox.Text.Equals("") Then
                    lbox.Text = "0"
                End If
            End If

        Next

        ' The date box starts at the current time, not the waypoint's date, in the day-month-year
        ' format that r2 accepts.
        Me.TBFecha.Text = DateTime.Now.ToString("dd-MM-yyyy HH:mm:ss")
        Me.ComboBox3.SelectedIndex = 0 ' metros por defecto

        ' cargar los datum incluido el por defecto
        Dim lista As New vitacora.Lista_datum
        Dim i, j As Integer
        j = 0
        ' Looks for the combo entry whose text equals the waypoint's datum name; if none matches,
        ' j stays 0 and the first datum is selected.
        For i = 0 To Me.CBDatum.Items.Count - 1
            If (nom_dat.Equals(Me.CBDatum.Items(i))) Then
                j = i
                Exit For
            End If
        Next

        Me.CBDatum.SelectedIndex = j

        ' fpral is the main form; desgeoWAYS reads its projection, datum, zone and map control.
        Me.fpral = f
        Me.TBNombre.Text = wp.Nombre
        Me.TBHLink.Text = wp.HyperVinculo

    End Sub

    ''' <summary>
    ''' Accepts unsigned decimals with at most one comma as separator, so handlers turn dots into
    ''' commas before matching; signs, letters and empty text fail.
    ''' </summary>
    Dim r As New System.Text.RegularExpressions.Regex("(^\d*\,?\d*[0-9]+\d*$)|(^[0-9]+\d*\,\d*$)")
    ''' <summary>
    ''' Validates an optional day, separator, month, separator, four-digit year date, checking day
    ''' against month length and 29 February against leap years, followed by an optional 12- or
    ''' 24-hour time.
    ''' </summary>
    Dim r2 As New System.Text.RegularExpressions.Regex("(?n:^((?<day>31(?!(.0?[2469]|11))|30(?!.0?2)|29(?(.0?2)(?=.{3,4}(1[6-9]|[2-9]\d)(0[48]|[2468][048]|[13579][26])|(16|[2468][048]|[3579][26])00))|0?[1-9]|1\d|2[0-8])(?<sep>[/.-])(?<month>0?[1-9]|1[012])\2(?<year>\d{4})(?( \d) ))?(?<time>((0?[1-9]|1[012])(:[0-5]\d){0,2}(?i: [AP]M))|([01]\d|2[0-3])(:[0-5]\d){1,2})?$)")
    ''' <summary>
    ''' Switches to degrees-minutes-seconds: first folds whatever minutes and seconds are present
    ''' into decimal degrees, then splits degrees again. Because it folds before splitting, running
    ''' it more than once, or after another handler, leaves the total position unchanged.
    ''' </summary>
    Private Sub RBGMS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBGMS.CheckedChanged
        Dim latmin, lonmin, latsg, lonsg As Double
        Dim nombr_ent, min_ent As Double
        ' Any box that fails r is reset to "0" rather than rejected, so bad input silently becomes
        ' zero here.
        For Each lbox As Control In Me.GroupBox3.Controls


            If TypeOf (lbox) Is TextBox Then
                lbox.Text = lbox.Text.Replace(".", ",")
                If lbox.Text.Equals("") Then
                    lbox.Text = "0"
                Else
                    Dim m As System.Text.RegularExpressions.Match
                    m = r.Match(lbox.Text)
                    If (Not m.Success) Then
                        lbox.Text = "0"
                    End If
                End If


            End If
        Next
        'actualizamos la latitudgr
        latsg = Double.Parse(Me.TBLatSg.Text) / 60
        latsg = Double.Parse(Me.TBLatMin.Text) + latsg
        latsg = latsg / 60
        ' Example: 40° 30' 36" gives 36/60 = 0.6, 30.6/60 = 0.51, so the degree box becomes 40.51.
        Me.TBLatGr.Text = CDbl(Me.TBLatGr.Text) + latsg
        'actualizamos la longitudgr
        lonsg = Double.Parse(Me.TBLonSg.Text) / 60
        lonsg = Double.Parse(Me.TBLonMin.Text) + lonsg
        lonsg = lonsg / 60
        Me.TBLonGr.Text = CDbl(Me.TBLonGr.Text) + lonsg

        'recalculamos los grados y minutos
        nombr_ent = Int(TBLatGr.Text)
        ' Splitting reverses the fold: 40.51 gives 40 degrees, 0.51*60 = 30.6 so 30 minutes,
        ' 0.6*60 = 36 seconds, within floating-point rounding.
        latmin = Me.TBLatGr.Text - nombr_ent
        latmin = latmin * 60
        min_ent = Int(latmin)
        latsg = latmin - min_ent
        latsg = latsg * 60

        Me.TBLatGr.Text = nombr_ent
        Me.TBLatMin.Text = min_ent
        Me.TBLatSg.Text = latsg

        nombr_ent = Int(TBLonGr.Text)
        lonmin = Me.TBLonGr.Text - nombr_ent
        lonmin = lonmin * 60
        min_ent = Int(lonmin)
        lonsg = lonmin - min_ent
        lonsg = lonsg * 60
        Me.TBLonGr.Text = nombr_ent
        Me.TBLonMin.Text = min_ent
        Me.TBLonSg.Text = lonsg

        ' Only the geographic inputs are editable in this mode; the UTM fields are locked.
        Me.TBLatGr.Enabled = True
        Me.TBLonGr.Enabled = True
        Me.CBLon.Enabled = True
        Me.CBLat.Enabled = True
        Me.TBLatMin.Enabled = True
        Me.TBLonMin.Enabled = True
        Me.TBLonSg.Enabled = True
        Me.TBLatSg.Enabled = True
        Me.TBUTMX.Enabled = False
        Me.TBUTMY.Enabled = False
        Me.TBUTMZona.Enabled = False
        Me.CBNSUTM.Enabled = False
    End Sub
    ''' <summary>
    ''' Switches to degrees with decimal minutes: same fold as the seconds mode, but the fraction
    ''' stays in the minutes box and seconds are zeroed, e.g. 40.51 becomes 40 and 30.6.
    ''' </summary>
    Private Sub RBGM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBGM.CheckedChanged

        Dim latmin, lonmin, latsg, lonsg As Double
        Dim nombr_ent As Double

        For Each lbox As Control In GroupBox3.Controls

            If TypeOf (lbox) Is TextBox Then
                lbox.Text = lbox.Text.Replace(".", ",")
                If lbox.Text.Equals("") Then
                    lbox.Text = "0"
                Else
                    Dim m As System.Text.RegularExpressions.Match
                    m = r.Match(lbox.Text)
                    If (Not m.Success) Then
                        lbox.Text = "0"
                    End If

                End If
            End If

        Next
        'actualizamos la latitudgr
        latsg = Double.Parse(Me.TBLatSg.Text) / 60
        latsg = Double.Parse(Me.TBLatMin.Text) + latsg
        latsg = latsg / 60
        Me.TBLatGr.Text = CDbl(Me.TBLatGr.Text) + latsg
        'actualizamos la longitudgr
        lonsg = Double.Parse(Me.TBLonSg.Text) / 60
        lonsg = Double.Parse(Me.TBLonMin.Text) + lonsg
        lonsg = lonsg / 60
        Me.TBLonGr.Text = CDbl(Me.TBLonGr.Text) + lonsg


        'recalculamos los grados y minutos
        nombr_ent = Int(TBLatGr.Text)
        latmin = Me.TBLatGr.Text - nombr_ent
        latmin = latmin * 60


        Me.TBLatGr.Text = nombr_ent
        Me.TBLatMin.Text = latmin
        Me.TBLatSg.Text = "0"

        nombr_ent = Int(TBLonGr.Text)
        lonmin = Me.TBLonGr.Text - nombr_ent
        lonmin = lonmin * 60
        Me.TBLonGr.Text = nombr_ent
        Me.TBLonMin.Text = lonmin
        Me.TBLonSg.Text = "0"


        Me.TBLatGr.Enabled = True
        Me.TBLonGr.Enabled = True
        Me.CBLon.Enabled = True
        Me.CBLat.Enabled = True
        Me.TBLatMin.Enabled = True
        Me.TBLonMin.Enabled = True
        Me.TBLonSg.Enabled = False
        Me.TBLatSg.Enabled = False
        Me.TBUTMX.Enabled = False
        Me.TBUTMY.Enabled = False
        Me.TBUTMZona.Enabled = False
        Me.CBNSUTM.Enabled = False

    End Sub

    ''' <summary>
    ''' Switches to decimal degrees: folds minutes and seconds into the degree boxes and zeroes
    ''' them. BtAceptar_Click sets RBG to reach this state before reading coordinates.
    ''' </summary>
    Private Sub RBG_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBG.CheckedChanged
        Dim latmin, lonmin As Double
        For Each lbox As Control In Me.GroupBox3.Controls
            If TypeOf (lbox) Is TextBox Then

                lbox.Text = lbox.Text.Replace(".", ",")
                If lbox.Text.Equals("") Then
                    lbox.Text = "0"
                Else
                    Dim m As System.Text.RegularExpressions.Match
                    m = r.Match(lbox.Text)
                    If (Not m.Success) Then
                        lbox.Text = "0"
                    End If
                End If


            End If
        Next

        'actualizamos la latitud en grados
        latmin = Double.Parse(Me.TBLatSg.Text) / 60
        latmin = Double.Parse(Me.TBLatMin.Text) + latmin
        latmin = latmin / 60
        Me.TBLatGr.Text = CDbl(Me.TBLatGr.Text) + latmin
        'actualizamos la longitud en grados
        lonmin = Double.Parse(Me.TBLonSg.Text) / 60
        lonmin = Double.Parse(Me.TBLonMin.Text) + lonmin
        lonmin = lonmin / 60
        Me.TBLonGr.Text = CDbl(Me.TBLonGr.Text) + lonmin


        ' Zeroing after the fold keeps a later fold from adding the same minutes twice.
        Me.TBLonMin.Text = "0"
        Me.TBLatMin.Text = "0"
        Me.TBLatSg.Text = "0"
        Me.TBLonSg.Text = "0"

        Me.TBLatGr.Enabled = True
        Me.TBLonGr.Enabled = True
        Me.CBLon.Enabled = True
        Me.CBLat.Enabled = True
        Me.TBLatMin.Enabled = False
        Me.TBLonMin.Enabled = False
        Me.TBLonSg.Enabled = False
        Me.TBLatSg.Enabled = False
        Me.CBNSUTM.Enabled = False
        Me.TBUTMX.Enabled = False
        Me.TBUTMY.Enabled = False
        Me.TBUTMZona.Enabled = False


    End Sub

    ''' <summary>
    ''' Switches to UTM entry without converting anything: the geographic boxes keep their values,
    ''' and the UTM conversion happens only when the form is accepted.
    ''' </summary>
    Private Sub RBUTM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBUTM.CheckedChanged
        For Each lbox As Control In GroupBox3.Controls


            If TypeOf (lbox) Is TextBox Then
                lbox.Text = lbox.Text.Replace(".", ",")
                If lbox.Text.Equals("") Then
                    lbox.Text = "0"
                Else
                    Dim m As System.Text.RegularExpressions.Match
                    m = r.Match(lbox.Text)
                    If (Not m.Success) Then
                        lbox.Text = "0"
                    End If

                End If
            End If
        Next


        ' Zeros just written by the validation loop are cleared in the UTM boxes so the user
        ' starts from empty fields.
        If TBUTMZona.Text = "0" Then
            TBUTMZona.Text = ""
        End If

        If TBUTMX.Text = "0" Then
            TBUTMX.Text = ""
        End If
        If TBUTMY.Text = "0" Then
            TBUTMY.Text = ""
        End If


        Me.TBLatMin.Enabled = False
        Me.TBLonMin.Enabled = False
        Me.TBLonSg.Enabled = False
        Me.TBLatSg.Enabled = False
        Me.TBLatGr.Enabled = False
        Me.TBLonGr.Enabled = False
        Me.CBLon.Enabled = False
        Me.CBLat.Enabled = False
        Me.CBNSUTM.Enabled = True
        Me.TBUTMX.Enabled = True
        Me.TBUTMY.Enabled = True
        Me.TBUTMZona.Enabled = True


    End Sub
    ''' <summary>
    ''' The link is wrapped in quotes so a path with spaces reaches xdg-open as one argument; only
    ''' InvalidOperationException is caught here.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try
            ' The link goes to the desktop (xdg-open): Mono's Process.Start opens no URL or document.
            System.Diagnostics.Process.Start("xdg-open", """" & Me.TBHLink.Text & """")
        Catch errorProceso As System.InvalidOperationException
            MsgBox("Operación inválida", 0 + 64, Application.ProductName)

        End Try

    End Sub
    ''' <summary>
    ''' The waypoint being edited; BtAceptar_Click writes every edited field into it before
    ''' projecting it.
    ''' </summary>
    Dim elwp As Waypoint
    ''' <summary>
    ''' Accepts the dialog: validates numbers and date, converts the entry to signed decimal
    ''' degrees, stores all fields in elwp, computes its pixel position and closes.
    ''' </summary>
    Private Sub BtAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptar.Click


        For Each lbox As Control In GroupBox3.Controls
            If TypeOf (lbox) Is TextBox Then
                ' The name box is free text and is exempt from numeric checking; any other invalid
                ' box stops the save with a message instead of being reset.
                If lbox IsNot TBNombre Then

                    lbox.Text = lbox.Text.Replace(".", ",")
                    If lbox.Text.Equals("") Then
                        lbox.Text = "0"
                    Else
                        Dim m As System.Text.RegularExpressions.Match
                        m = r.Match(lbox.Text)
                        If (Not m.Success) Then
                            MsgBox("Compruebe los datos introducidos ", 0 + 64, Application.ProductName)
                            Exit Sub
                        End If
                    End If
                End If
            End If
        Next

        Dim listado As New Lista_datum

        'comprobamos que el formato de fecha es correcto
        Dim m2 As System.Text.RegularExpressions.Match
        ' r2 also matches an empty string, so the empty case is tested separately.
        m2 = r2.Match(Me.TBFecha.Text)
        ' The pattern also matches an empty box, which is no date.
        If Not m2.Success OrElse Me.TBFecha.Text = "" Then
            MsgBox("Por favor verifique la fecha correctamente " + "dia-mes-año " + "Hora:Minutos:Segundos")
            Exit Sub
        End If

        Dim fecha As Date = Me.TBFecha.Text
        ' Setting RBG.Checked runs RBG_CheckedChanged, which folds minutes and seconds into the
        ' degree boxes, so the code below can read degrees only.
        If Not RBG.Checked Then
            If RBGM.Checked Then
                RBG.Checked = True
            ElseIf RBGMS.Checked Then
                RBG.Checked = True
            Else ' quiere decir que es UTM
                ' UTM entry: the hemisphere combo index 0 means north, and the result is written
                ' as unsigned degrees plus sign combos, matching the geographic layout.
                Dim cono As New utm
                cono.x = Double.Parse(Me.TBUTMX.Text)
                cono.y = Double.Parse(Me.TBUTMY.Text)
                If CBNSUTM.SelectedIndex = 0 Then
                    cono.norte = True
                Else
                    cono.norte = False
                End If

                cono.zona = TBUTMZona.Text
                ' Lista_datum is indexed by the combo's SelectedIndex, so the list and CBDatum
                ' items must share the same order.
                cono.Datum = listado.Lista(CBDatum.SelectedIndex)
                Dim cogen As geografica = cono.dame_geografica
                Me.TBLatMin.Text = "0"
                Me.TBLonMin.Text = "0"
                Me.TBLatSg.Text = "0"
                Me.TBLonSg.Text = "0"

                If cogen.latitud < 0 Then
                    Me.TBLatGr.Text = -cogen.latitud
                    CBLat.SelectedIndex = 1
                Else
                    Me.TBLatGr.Text = cogen.latitud
                    CBLat.SelectedIndex = 0
                End If
                If cogen.longitud < 0 Then

                    Me.TBLonGr.Text = -cogen.longitud
                    CBLon.SelectedIndex = 1
                Else

                    Me.TBLonGr.Text = cogen.longitud
                    CBLon.SelectedIndex = 0

                End If


                ' Checking RBG after filling the degree boxes folds zero minutes and seconds,
                ' leaving the converted degrees untouched.
                RBG.Checked = True
            End If
        End If


        Me.elwp.Nombre = TBNombre.Text
        ' The sign is restored from the combos: index 1 negates the magnitude in the box.
        If CBLon.SelectedIndex = 1 Then
            Me.elwp.Longitud = -Double.Parse(TBLonGr.Text)
        Else
            Me.elwp.Longitud = Double.Parse(TBLonGr.Text)
        End If
        If CBLat.SelectedIndex = 1 Then
            Me.elwp.Latitud = -Double.Parse(TBLatGr.Text)
        Else
            Me.elwp.Latitud = Double.Parse(TBLatGr.Text)
        End If

        Me.elwp.Altura = Double.Parse(TBAltura.Text)
        ' When the altitude box is in feet, it is converted to metres so the waypoint always
        ' stores metres.
        If Not metros Then
            Me.elwp.Altura *= 0.3048006096012192
        End If
        Me.elwp.Descripcion = Me.TBDescripcion.Text
        Me.elwp.Fecha = Me.TBFecha.Text
        Me.elwp.Datum = listado.Lista(CBDatum.SelectedIndex)
        Me.elwp.HyperVinculo = Me.TBHLink.Text
        ' Projection must follow the stores above, since desgeoWAYS reads the waypoint's new
        ' position, altitude and datum.
        Me.desgeoWAYS(elwp)
        Me.Close()

    End Sub
    ''' <summary>
    ''' Computes the waypoint's pixel position on the main map, in UTM or in latitude/longitude
    ''' depending on the map's projection. If neither name matches, pixeles is left unchanged; the
    ''' map is redrawn in every case.
    ''' </summary>
    Public Sub desgeoWAYS(ByVal Wp As Waypoint)

        If fpral.FixGPS.proyc.Equals("UTM") Then ' en utm con la zona
            Dim wpgeo As New geografica
            Dim listad As New Lista_datum
            wpgeo.latitud = Wp.Latitud
            wpgeo.longitud = Wp.Longitud
            wpgeo.altura = Wp.Altura
            wpgeo.Datum = Wp.Datum
            ' When the map datum name differs, the point goes through cartesian coordinates to
            ' shift datum; only this local copy changes, and the waypoint keeps its own datum.
            If Not fpral.LbDatum.Text.Equals(Wp.Datum.nombre_datum) Then
                Dim cart As New cartesiana
                cart = wpgeo.dame_cartesiana
                cart.Datum = Wp.Datum
                cart.cambia_datum(fpral.datum_mapa)
                cart.Datum = fpral.datum_mapa
                wpgeo = cart.dame_geografica
                wpgeo.Datum = fpral.datum_mapa

            End If

            ' The zone comes from the main form's zone label and must parse as an integer, or
            ' Int32.Parse throws.
            Dim wputm As utm = wpgeo.dame_utm(Int32.Parse(fpral.LbZona.Text))


            ' The northing is offset by 10,000,000 when the fix is flagged northern hemisphere,
            ' before the pixel inversion.
            If fpral.FixGPS.hemisferio_norte = True Then
                wputm.y = wputm.y + 10000000
            End If

            ' FixGPS models world = (C + A*py + B*px, F + D*py + E*px); these lines solve that 2x2
            ' system by Cramer's rule, with divi as its determinant, which must not be zero.
            Dim divi As Double = fpral.FixGPS.A * fpral.FixGPS.E - fpral.FixGPS.B * fpral.FixGPS.D
            Dim PixX, PixY As Double
            PixY = (wputm.y - fpral.FixGPS.C) * fpral.FixGPS.E - fpral.FixGPS.B * (wputm.x - fpral.FixGPS.F)
            PixY = PixY / divi
            PixX = fpral.FixGPS.A * (wputm.x - fpral.FixGPS.F) - (wputm.y - fpral.FixGPS.C) * fpral.FixGPS.D
            PixX = PixX / divi
            ' The first solved value becomes Point.X and the second Point.Y.
            PixY = CInt(PixY)
            PixX = CInt(PixX)
            Wp.pixeles = New Point(PixY, PixX)

        ElseIf fpral.FixGPS.proyc.Equals("Lat/Lon") Then ' ok
            Dim wpgeo As New geografica
            wpgeo.latitud = Wp.Latitud
            wpgeo.longitud = Wp.Longitud
            wpgeo.altura = Wp.Altura
            wpgeo.Datum = Wp.Datum
            If Not fpral.LbDatum.Text.Equals(Wp.Datum.nombre_datum) Then
                Dim cart As New cartesiana
                cart = wpgeo.dame_cartesiana
                cart.Datum = Wp.Datum
                cart.cambia_datum(fpral.datum_mapa)
                cart.Datum = fpral.datum_mapa
                wpgeo = cart.dame_geografica
                wpgeo.Datum = fpral.datum_mapa

            End If
            Dim divi As Double = fpral.FixGPS.A * fpral.FixGPS.E - fpral.FixGPS.B * fpral.FixGPS.D
            Dim PixX, PixY As Double
            PixY = (wpgeo.latitud - fpral.FixGPS.C) * fpral.FixGPS.E - fpral.FixGPS.B * (wpgeo.longitud - fpral.FixGPS.F)
            PixY = PixY / divi
            PixX = fpral.FixGPS.A * (wpgeo.longitud - fpral.FixGPS.F) - (wpgeo.latitud - fpral.FixGPS.C) * fpral.FixGPS.D
            PixX = PixX / divi
            ' Same inversion as the UTM branch but on latitude and longitude, without explicit
            ' rounding before building the Point.
            Wp.pixeles = New Point(PixY, PixX)
        End If
        fpral.MapaGrande.Refresh()
    End Sub
    ''' <summary>
    ''' Tracks the unit currently shown in the altitude box; it starts true because the combo starts
    ''' at metres.
    ''' </summary>
    Dim metros As Boolean = True
    ''' <summary>
    ''' Converts the altitude only when the unit really changes, so reselecting the same unit does
    ''' not convert twice; e.g. 100 metres becomes 328.083 feet, and back to 100.
    ''' </summary>
    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        If ComboBox3.SelectedIndex = 1 Then
            If metros Then
                Dim alt As Double = Double.Parse(TBAltura.Text)
                alt = alt * 3.2808333333333333
                Me.TBAltura.Text = alt
            End If
            metros = False
        Else
            If Not metros Then
                Dim alt As Double = Double.Parse(TBAltura.Text)
                alt = alt * 0.3048006096012192
                Me.TBAltura.Text = alt
            End If
            metros = True
        End If
    End Sub

    Dim modificando As Boolean = False ' modificando datos esto viene si se usa con la funcion
    '"modificar wp"
    Dim nuevo As Boolean = False ' creando un nuevo punto 
    Dim fpral As Form1
    Private Sub BtSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Lets the user pick a file whose path becomes the link, starting in the system directory.
    ''' </summary>
    Private Sub BtEnlace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtEnlace.Click
        Dim dlg As OpenFileDialog = New OpenFileDialog
        With dlg
            .InitialDirectory = Environment.SystemDirectory
        End With

        If dlg.ShowDialog() = DialogResult.OK Then
            TBHLink.Text = dlg.FileName
        End If

    End Sub

    Private VDW As VisorDatosWp

End Class
