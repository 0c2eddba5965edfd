' Builds a waypoint from a typed or picked position and hands it to the main form. The position
' can be entered as decimal degrees, degrees with decimal minutes, degrees-minutes-seconds, or
' UTM. Each format's radio handler first normalises every text box in GroupBox3 and then rewrites
' the coordinate boxes into its own format. On Aceptar the code forces the form back to decimal
' degrees, converting UTM through vitacora.utm, builds a Waypoint with signed latitude and
' longitude, altitude in meters and the selected datum, and passes it to Form1.desgeoRUTS. ComboWp
' lets an existing waypoint from Form1.TodasCarpetas prefill the boxes.
Option Explicit On 

Imports System.Text.RegularExpressions

Public Class CreaPtoRutaPulsando

    ''' <summary>
    ''' Accepts an unsigned number with an optional decimal comma and at least one digit, such as
    ''' 12, 12,5, 12, or ,5. A point or a minus sign is rejected, which is why handlers turn points
    ''' into commas and keep signs in the hemisphere combos.
    ''' </summary>
    Dim r As Regex = New Regex("(^\d*\,?\d*[0-9]+\d*$)|(^[0-9]+\d*\,\d*$)")
    ''' <summary>
    ''' Checks the date box as day, a separator (slash, point or dash), month, the same separator
    ''' again and a four-digit year. It respects month lengths and 29 February in leap years. A
    ''' space and a time may follow, either 12-hour with AM or PM or 24-hour with optional seconds.
    ''' </summary>
    Dim r2 As Regex = New Regex("(?n:^((?<day>31(?!(.0?[2469]|11))|30(?!.0?2)|29(?(.0?2)(?=.{3,4}(1[6-9]|[2-9]\d)(0[48]|[2468][048]|[13579][26])|(16|[2468][048]|[3579][26])00))|0?[1-9]|1\d|2[0-8])(?<sep>[/.-])(?<month>0?[1-9]|1[012])\2(?<year>\d{4})(?( \d) ))?(?<time>((0?[1-9]|1[012])(:[0-5]\d){0,2}(?i: [AP]M))|([01]\d|2[0-3])(:[0-5]\d){1,2})?$)")

    ''' <summary>
    ''' True while TBAltura holds meters. ComboBox3 flips it and rescales the box, and Aceptar
    ''' converts back to meters when it is False.
    ''' </summary>
    Dim metros As Boolean = True

    Dim fpral As Form1
    Dim nuevo As Boolean = False
    ''' <summary>
    ''' Holds waypoints in the same order as the ComboWp items, so a combo index picks the matching
    ''' Waypoint.
    ''' </summary>
    Dim ListaWp As New ArrayList

    Public Sub New(ByVal f As Form1, ByVal latitud As Double, ByVal longitud As Double, ByVal datum As String)
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()
        ' Signs live in the hemisphere combos, where index 1 means negative. The degree boxes get
        ' only the absolute value, because r rejects a minus sign.
        If latitud < 0 Then
            latitud = -latitud
            Me.CBLat.SelectedIndex = 1
            Me.CBNSUTM.SelectedIndex = 1
        Else
            Me.CBLat.SelectedIndex = 0
            Me.CBNSUTM.SelectedIndex = 0
        End If
        If longitud < 0 Then
            longitud = -longitud
            Me.CBLon.SelectedIndex = 1
        Else
            Me.CBLon.SelectedIndex = 0
        End If

        Me.TBLatGr.Text = latitud
        Me.TBLonGr.Text = longitud
        Dim a As Integer
        Dim b As Control
        ' Empty boxes become "0" so the later Double.Parse calls in the format handlers and
        ' Aceptar find a number.
        For Each b In Me.GroupBox3.Controls
            If TypeOf (b) Is TextBox AndAlso b.Text.Equals("") Then
                b.Text = "0"
            End If

        Next
        ' Uses a layout that r2 accepts, so Aceptar passes the date check unless the user edits
        ' it.
        Me.TBFecha.Text = Date.Now.ToString("dd-MM-yyyy HH:mm:ss")
        Me.ComboBox3.SelectedIndex = 0
        Dim dat As New vitacora.Lista_datum
        Dim indicedatum As Integer = 0
        ' Selects the CBDatum entry whose text equals the given datum name, or the first entry
        ' when none matches.
        For a = 0 To Me.CBDatum.Items.Count - 1
            If datum.Equals(CBDatum.Items(a)) Then
                indicedatum = a
                Exit For
            End If
        Next
        Me.CBDatum.SelectedIndex = indicedatum
        fpral = f
    End Sub

    Public Sub New(ByVal latitud As Double, ByVal longitud As Double, ByVal fecha As Date)
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Switches to degrees, minutes and seconds by folding the boxes into decimal degrees and
    ''' splitting them again, so it works whatever format the boxes held before. Example: 40, 30 and
    ''' 36 give 40 + (30 + 36/60)/60 = 40,51. Splitting then gives 40 degrees, 0,51 × 60 = 30,6 so
    ''' 30 minutes, and 0,6 × 60 = 36 seconds.
    ''' </summary>
    Private Sub RBGMS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBGMS.CheckedChanged
        Dim b As Control, segundos As Double
        Dim grados As Double, f As Double
        Dim minutos As Double
        Dim sg As Double
        Dim m As System.Text.RegularExpressions.Match

        ' Points become decimal commas, and empty or non-numeric text is replaced by "0" so that
        ' the parsing below reads text the pattern accepts.
        For Each b In Me.GroupBox3.Controls
            If TypeOf (b) Is TextBox Then

                b.Text = b.Text.Replace(".", ",")
                If b.Text.Equals("") Then
                    b.Text = "0"
                Else
                    m = r.Match(b.Text)
                    If Not m.Success Then
                        b.Text = "0"
                    End If
                End If
            End If

        Next
        ' Seconds and minutes are added into the degree box first. When the boxes were already in
        ' decimal degrees, the zeroed minutes and seconds leave the value unchanged.
        sg = Double.Parse(Me.TBLatSg.Text) / 60
        sg = Double.Parse(Me.TBLatMin.Text) + sg
        sg = sg / 60
        Me.TBLatGr.Text = Double.Parse(Me.TBLatGr.Text) + sg
        sg = Double.Parse(Me.TBLonSg.Text) / 60

        sg = Double.Parse(Me.TBLonMin.Text) + sg
        sg = sg / 60
        Me.TBLonGr.Text = Double.Parse(Me.TBLonGr.Text) + sg

        'intento calcular sistema de 2 coordenadas
        grados = Int(Me.TBLatGr.Text)

        ' The fraction of the degrees times 60 gives minutes, and the fraction of those minutes
        ' times 60 gives seconds.
        minutos = Double.Parse(Me.TBLatGr.Text) - grados

        minutos = minutos * 60
        f = Int(minutos)
        segundos = minutos - f

        segundos = segundos * 60
        Me.TBLatGr.Text = grados
        Me.TBLatMin.Text = f
        Me.TBLatSg.Text = segundos

        'LONGITUDE
        grados = Int(Me.TBLonGr.Text)

        minutos = Double.Parse(Me.TBLonGr.Text) - grados
        minutos = minutos * 60
        f = Int(minutos)
        segundos = minutos - f
        segundos = segundos * 60
        Me.TBLonGr.Text = grados
        Me.TBLonMin.Text = f
        Me.TBLonSg.Text = segundos

        ' The geographic boxes become editable and the UTM boxes are locked, since in this format
        ' only the degree fields are read.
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
    ''' Uses the same fold as RBGMS but keeps the fraction in the minutes, sets seconds to 0 and
    ''' locks their boxes. Example: 40, 30, 36 become 40,51 and then 40 degrees and 30,6 minutes.
    ''' </summary>
    Private Sub RBGM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBGM.CheckedChanged
        'Exactamente como la anterior pero -sg
        Dim b As Control
        Dim grados As Double, segundos As Double, minutos As Double
        Dim sg As Double
        Dim m As System.Text.RegularExpressions.Match
        For Each b In Me.GroupBox3.Controls
            If TypeOf (b) Is TextBox Then
                b.Text = b.Text.Replace(".", ",")
                If b.Text.Equals("") Then
                    b.Text = "0"
                Else
                    m = r.Match(b.Text)
                    If Not m.Success Then
                        b.Text = "0"
                    End If
                End If
            End If
        Next
        sg = Double.Parse(Me.TBLatSg.Text) / 60
        sg = Double.Parse(Me.TBLatMin.Text) + sg
        sg = sg / 60
        Me.TBLatGr.Text = Double.Parse(Me.TBLatGr.Text) + sg

        sg = Double.Parse(Me.TBLonSg.Text) / 60
        sg = Double.Parse(Me.TBLonMin.Text) + sg
        sg = sg / 60
        Me.TBLonGr.Text = Double.Parse(Me.TBLonGr.Text) + sg

        'intento calcular sistema de 2 coordenadas
        grados = Int(Me.TBLatGr.Text)
        minutos = Double.Parse(Me.TBLatGr.Text) - grados
        minutos = minutos * 60
        Me.TBLatGr.Text = grados
        Me.TBLatMin.Text = minutos
        Me.TBLatSg.Text = "0"
        'LONGITUDE
        grados = Int(Me.TBLonGr.Text)
        minutos = Double.Parse(Me.TBLonGr.Text) - grados
        minutos = minutos * 60
        Me.TBLonGr.Text = grados
        Me.TBLonMin.Text = minutos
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
    ''' Switches to decimal degrees by folding minutes and seconds into the degree boxes, e.g. 40,
    ''' 30, 36 give 40 + 30,6/60 = 40,51. Aceptar relies on this handler to bring any geographic
    ''' format to decimal degrees before it reads the boxes.
    ''' </summary>
    Private Sub RBG_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBG.CheckedChanged
        Dim b As Control
        Dim sg As Double
        Dim m As System.Text.RegularExpressions.Match
        For Each b In Me.GroupBox3.Controls
            If TypeOf (b) Is TextBox Then

                b.Text = b.Text.Replace(".", ",")
                If b.Text.Equals("") Then
                    b.Text = "0"
                Else
                    m = r.Match(b.Text)
                    If Not m.Success Then
                        b.Text = "0"
                    End If
                End If
            End If

        Next
        sg = Double.Parse(Me.TBLatSg.Text) / 60
        sg = Double.Parse(Me.TBLatMin.Text) + sg
        sg = sg / 60
        Me.TBLatGr.Text = Double.Parse(Me.TBLatGr.Text) + sg

        sg = Double.Parse(Me.TBLonSg.Text) / 60
        sg = Double.Parse(Me.TBLonMin.Text) + sg
        sg = sg / 60
        Me.TBLonGr.Text = Double.Parse(Me.TBLonGr.Text) + sg

        ' The zeroing matters: a later fold into degrees would otherwise add these minutes and
        ' seconds a second time.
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
    ''' Switches to UTM entry. The degree boxes are left as they are and locked; nothing converts
    ''' them to UTM here.
    ''' </summary>
    Private Sub RBUTM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBUTM.CheckedChanged
        Dim b As Control
        Dim m As System.Text.RegularExpressions.Match
        For Each b In Me.GroupBox3.Controls
            If TypeOf (b) Is TextBox Then

                b.Text = b.Text.Replace(".", ",")
                If b.Text.Equals("") Then
                    b.Text = "0"
                Else
                    m = r.Match(b.Text)
                    If Not m.Success Then
                        b.Text = "0"
                    End If
                End If
            End If

        Next
        ' A "0" written by normalisation is shown as empty so the user types fresh UTM values.
        ' Aceptar turns an empty box back into "0".
        If Me.TBUTMZona.Text = "0" Then
            Me.TBUTMZona.Text = ""
        End If
        If Me.TBUTMX.Text = "0" Then
            Me.TBUTMX.Text = ""
        End If
        If Me.TBUTMY.Text = "0" Then
            Me.TBUTMY.Text = ""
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

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Only InvalidOperationException is caught; any other failure from Process.Start leaves
        ' the handler.
        Try
            ' The link goes to the desktop (xdg-open): Mono's Process.Start opens no URL or document.
            System.Diagnostics.Process.Start("xdg-open", """" & Me.TBHLink.Text & """")
        Catch ex As InvalidOperationException
            MsgBox("Operación inválida", MsgBoxStyle.Information, Application.ProductName)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the inputs, brings the position to decimal degrees and builds the Waypoint. On an
    ''' invalid field it shows a message and returns without closing, so the boxes stay for
    ''' correction.
    ''' </summary>
    Private Sub BtAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptar.Click
        Dim fecha As Date
        Dim b As Control
        For Each b In Me.GroupBox3.Controls
            ' TBNombre is skipped because a name need not be a number. Unlike the format handlers,
            ' a non-numeric box is reported here instead of being replaced with "0".
            If TypeOf (b) Is TextBox AndAlso b IsNot Me.TBNombre Then
                b.Text = b.Text.Replace(".", ",")
                If b.Text.Equals("") Then
                    b.Text = "0"
                Else
                    Dim m As System.Text.RegularExpressions.Match
                    m = r.Match(b.Text)
                    If Not m.Success Then
                        MsgBox("Compruebe los datos introducidos ", MsgBoxStyle.Information, Application.ProductName)
                        Exit Sub
                    End If
                End If
            End If
        Next

        Dim dat As New vitacora.Lista_datum

        Dim m2 As System.Text.RegularExpressions.Match

        m2 = Me.r2.Match(Me.TBFecha.Text)
        ' The pattern also matches an empty box, which is no date.
        If Not m2.Success OrElse Me.TBFecha.Text = "" Then
            MsgBox("Por favor verifique la fecha correctamente dia-mes-año Hora:Minutos:Segundos")
            Exit Sub
        Else
            ' The matched text becomes a Date through VB's implicit string conversion; punto.Fecha
            ' converts the same text again below.
            fecha = Me.TBFecha.Text
        End If
        ' Setting RBG.Checked runs RBG_CheckedChanged, which folds minutes and seconds into the
        ' degree boxes, so the code below can read TBLatGr and TBLonGr as decimal degrees.
        If Not Me.RBG.Checked Then
            If Me.RBGM.Checked Then
                Me.RBG.Checked = True

            Else
                If Me.RBGMS.Checked Then
                    Me.RBG.Checked = True
                Else
                    'La única forma de llegar aqui es q UTM este selecc
                    Dim coordutm As New vitacora.utm
                    ' These boxes were already normalised above, so an empty one reads as 0.
                    ' Hemisphere combo index 0 means north.
                    coordutm.x = Double.Parse(Me.TBUTMX.Text)
                    coordutm.y = Double.Parse(Me.TBUTMY.Text)
                    If Me.CBNSUTM.SelectedIndex = 0 Then
                        coordutm.norte = True
                    Else
                        coordutm.norte = False
                    End If
                    coordutm.zona = CInt(Me.TBUTMZona.Text)
                    ' CBDatum's index is used directly as an index into Lista_datum.Lista, so both
                    ' lists must keep the same order.
                    coordutm.Datum = dat.Lista(Me.CBDatum.SelectedIndex)
                    Dim geo As vitacora.geografica = coordutm.dame_geografica
                    ' Minutes and seconds are zeroed so the RBG fold below adds nothing to the
                    ' converted degrees. Signs again go into the combo boxes.
                    Me.TBLatMin.Text = "0"
                    Me.TBLonMin.Text = "0"
                    Me.TBLatSg.Text = "0"
                    Me.TBLonSg.Text = "0"
                    If geo.latitud < 0 Then
                        Me.TBLatGr.Text = -geo.latitud
                        Me.CBLat.SelectedIndex = 1
                    Else
                        Me.TBLatGr.Text = geo.latitud
                        Me.CBLat.SelectedIndex = 0
                    End If
                    If geo.longitud < 0 Then
                        Me.TBLonGr.Text = -geo.longitud
                        Me.CBLon.SelectedIndex = 1
                    Else
                        Me.TBLonGr.Text = geo.longitud
                        Me.CBLon.SelectedIndex = 0
                    End If
                    Me.RBG.Checked = True
                End If
            End If
        End If
        Dim punto As New Waypoint

        '''''''''''''''''''''''''''''''''parte común'''''''''''''''''''''''''''
        punto.Nombre = Me.TBNombre.Text
        punto.HyperVinculo = Me.TBHLink.Text
        ' Index 1 of a hemisphere combo makes the value negative, reversing the split done in the
        ' constructor and in ComboWp.
        If Me.CBLon.SelectedIndex = 1 Then
            punto.Longitud = -Double.Parse(Me.TBLonGr.Text)
        Else
            punto.Longitud = Double.Parse(Me.TBLonGr.Text)
        End If
        If Me.CBLat.SelectedIndex = 1 Then
            punto.Latitud = -Double.Parse(Me.TBLatGr.Text)
        Else
            punto.Latitud = Double.Parse(Me.TBLatGr.Text)
        End If
        punto.Altura = Double.Parse(Me.TBAltura.Text)
        ' A value in feet is converted to meters, e.g. 328,0833 ft × 0,3048006 ≈ 100 m.
        If Not Me.metros Then
            punto.Altura = punto.Altura * 0.3048006096012192
        End If
        punto.Descripcion = Me.TBDescripcion.Text
        punto.Fecha = CDate(Me.TBFecha.Text)
        punto.Datum = dat.Lista(Me.CBDatum.SelectedIndex)
        ' The finished point goes to the main form with True, and then the dialog closes. fpral is
        ' set only by the first constructor.
        Me.fpral.desgeoRUTS(punto, True)
        Me.Close()

    End Sub

    ''' <summary>
    ''' Index 1 selects feet. The metros flag makes each conversion happen once per unit change, so
    ''' reselecting the same unit does not rescale. Example: 100 m × 3,2808333 = 328,08333 ft, and ×
    ''' 0,3048006 brings it back to 100 m.
    ''' </summary>
    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        If Me.ComboBox3.SelectedIndex = 1 Then
            If Me.metros Then
                Dim p As Double
                p = Double.Parse(Me.TBAltura.Text)
                p = p * 3.2808333333333333
                Me.TBAltura.Text = p

            End If
            metros = False
        Else
            If Not Me.metros Then
                Dim z As Double
                z = Double.Parse(Me.TBAltura.Text)
                z = z * 0.3048006096012192
                Me.TBAltura.Text = z

            End If
            metros = True
        End If
    End Sub

    Private Sub BtSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        Me.Close()
    End Sub

    Private Sub CreaPuntoRuta_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Adds every waypoint of every folder in Form1.TodasCarpetas to ListaWp and its name to
        ' ComboWp in the same order, which ComboWp_SelectedIndexChanged relies on.
        For i As Integer = 0 To Form1.TodasCarpetas.Count - 1
            For a As Integer = 0 To CType(Form1.TodasCarpetas.Item(i), CarpetasWp).loswp.Count - 1
                Dim wp As Waypoint = CType(CType(Form1.TodasCarpetas.Item(i), CarpetasWp).loswp.Item(a), Waypoint)
                Dim a_texto As String = wp.Nombre
                Me.ListaWp.Add(wp)
                ComboWp.Items.Add(a_texto)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Copies the chosen waypoint into the form while keeping the current coordinate format. Signs
    ''' go into the hemisphere combos and absolute values into the degree boxes.
    ''' </summary>
    Private Sub ComboWp_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboWp.SelectedIndexChanged
        Dim wp As Waypoint = CType(Me.ListaWp.Item(ComboWp.SelectedIndex), Waypoint)
        Dim lat As Double = wp.Latitud
        Dim lon As Double = wp.Longitud
        If lat < 0 Then
            lat = -lat
            CBLat.SelectedIndex = 1
        Else
            CBLat.SelectedIndex = 0
        End If
        If lon < 0 Then
            lon = -lon
            CBLon.SelectedIndex = 1
        Else
            CBLon.SelectedIndex = 0
        End If
        ' For other formats the code checks RBG first, which zeroes minutes and seconds, and then
        ' writes the decimal degrees. It then checks the original format again so that format's
        ' handler takes over the values; in UTM it also writes the UTM boxes.
        If RBG.Checked Then

            TBLatGr.Text = lat
            TBLonGr.Text = lon
        ElseIf RBGM.Checked Then
            RBG.Checked = True
            TBLatGr.Text = lat
            TBLonGr.Text = lon
            ' Rechecking RBGM runs its handler, which splits e.g. 40,51 into 40 degrees and 30,6
            ' minutes.
            RBGM.Checked = True

        ElseIf RBGMS.Checked Then
            RBG.Checked = True
            TBLatGr.Text = lat
            TBLonGr.Text = lon
            RBGMS.Checked = True

        ElseIf RBUTM.Checked Then
            RBG.Checked = True
            TBLatGr.Text = lat
            TBLonGr.Text = lon
            RBUTM.Checked = True
            ' UTM mode derives nothing from the degree boxes, and Aceptar reads the UTM ones.
            Dim geo As New vitacora.geografica(wp.Latitud, wp.Longitud, 0)
            ' The UTM position uses the datum currently selected in CBDatum, not the waypoint's
            ' own Datum field.
            geo.Datum = New vitacora.Lista_datum().Lista(Me.CBDatum.SelectedIndex)
            Dim u As vitacora.utm = geo.dame_utm()
            TBUTMX.Text = u.x
            TBUTMY.Text = u.y
            TBUTMZona.Text = u.zona
            ' The hemisphere combo follows the UTM north flag, with index 0 for north as Aceptar
            ' reads it.
            If u.norte Then
                CBNSUTM.SelectedIndex = 0
            Else
                CBNSUTM.SelectedIndex = 1
            End If

        End If
        ' The name is copied last, and Aceptar stores it without any check.
        Me.TBNombre.Text = wp.Nombre


    End Sub

End Class
