' Lets the user enter or edit one waypoint, with its name, position, altitude, datum, date,
' description and link. Position is typed in one of four modes chosen by radio buttons: decimal
' degrees, degrees-minutes, degrees-minutes-seconds or UTM. Each degree-mode handler first
' normalizes the boxes and folds minutes and seconds into the degree box, then splits that total
' again for its own display, so the degree boxes carry the value from one mode to the next. Signs
' are kept out of the numbers and held in the hemisphere combos. On Accept the form reduces
' everything to signed decimal degrees and meters and builds a Waypoint; when opened from the data
' viewer it either adds a row to the tables named by the viewer's selected tree node or overwrites
' the clicked grid row.
Imports System.Text.RegularExpressions


Public Class CreaPuntoRuta

#Region " Código generado por el Diseñador de Windows Forms "

    ''' <summary>
    ''' Opens the dialog on the viewer's grid. With niu False it loads row iMouseDownRow, whose
    ''' columns are 0 name, 1 latitude, 2 longitude, 3 altitude, 4 description, 5 datum name and 6
    ''' link, the same order Accept writes back. With niu True it starts from a zeroed position, the
    ''' default datum and a placeholder name.
    ''' </summary>
    Public Sub New(ByVal f As VisorDatosRt, ByVal niu As Boolean)
        '
        ' Necesario para admitir el Diseñador de Windows Forms
        '
        InitializeComponent()
        VDW = f
        nuevo = niu
        Dim latitud As Double
        Dim longitud, altura As Double
        Dim datum As String
        Dim pl As Integer
        Dim ctrl As Control
        If Not nuevo Then


            longitud = CType(VDW.DataGrid1.Item(VDW.iMouseDownRow, 2), Double)

            latitud = CType(VDW.DataGrid1.Item(VDW.iMouseDownRow, 1), Double)

            datum = CType(VDW.DataGrid1.Item(VDW.iMouseDownRow, 5), String)
            altura = CType(VDW.DataGrid1.Item(VDW.iMouseDownRow, 3), Double)
            TBNombre.Text = CType(VDW.DataGrid1.Item(VDW.iMouseDownRow, 0), String)
            TBDescripcion.Text = CType(VDW.DataGrid1.Item(VDW.iMouseDownRow, 4), String)
            TBHLink.Text = CType(VDW.DataGrid1.Item(VDW.iMouseDownRow, 6), String)
        Else
            longitud = 0
            latitud = 0
            datum = "WGS 1984(Global Definition)"
            altura = 0
            TBNombre.Text = "Waypoint nuevo"
            TBHLink.Text = ""
        End If
        ' The boxes hold absolute values and the sign goes to index 1 of CBLat, with CBNSUTM
        ' taking the same hemisphere; for example -33.5 shows as 33.5 with CBLat at 1.
        If latitud < 0 Then
            latitud = -latitud
            CBLat.SelectedIndex = 1
            CBNSUTM.SelectedIndex = 1
        Else
            CBLat.SelectedIndex = 0
            CBNSUTM.SelectedIndex = 0
        End If

        ' Longitude follows the same rule: a negative value is stored as its absolute value with
        ' CBLon at index 1.
        If longitud < 0 Then
            longitud = -longitud
            CBLon.SelectedIndex = 1
        Else
            CBLon.SelectedIndex = 0
        End If

        TBLatGr.Text = latitud
        TBLonGr.Text = longitud

        ' Blank boxes in the coordinate group become "0" so that the mode handlers and Accept can
        ' parse every box.
        For Each ctrl In Me.GroupBox3.Controls
            If TypeOf ctrl Is TextBox Then
                If ctrl.Text.Equals("") Then
                    ctrl.Text = "0"
                End If
            End If

        Next

        ' coger fecha

        TBFecha.Text = Date.Now.ToString("dd-MM-yyyy HH:mm:ss")


        ' Index 0 means meters, which agrees with the metros default of True, so the change
        ' handler converts nothing here.
        ComboBox3.SelectedIndex = 0

        Dim laLista As New vitacora.Lista_datum
        pl = 0
        Dim i As Integer

        ' Looks the datum name up among CBDatum's items; with no match pl stays 0 and the first
        ' datum is selected. Accept uses this same index into Lista_datum.Lista, so the combo's
        ' order must follow that list.
        For i = 0 To CBDatum.Items.Count - 1
            If datum.Equals(CBDatum.Items(i)) Then
                pl = i
                Exit For
            End If
        Next i

        CBDatum.SelectedIndex = pl
        TBAltura.Text = altura
        ' Only this constructor sets modificando, so Accept writes back to the viewer only for
        ' dialogs opened from it.
        modificando = True
        Me.nuevo = niu

    End Sub
    Private fpral As Form1
    ''' <summary>
    ''' Viewer whose clicked grid row is edited, or whose selected tree node names the tables that
    ''' receive a new row.
    ''' </summary>
    Private VDW As VisorDatosRt
    ''' <summary>
    ''' Gates any write-back in Accept; it stays False for dialogs built by the other constructors.
    ''' </summary>
    Private modificando As Boolean = False
    ''' <summary>
    ''' True when Accept should add a new row rather than overwrite the clicked one.
    ''' </summary>
    Private nuevo As Boolean = False
    ''' <summary>
    ''' Records the unit that TBAltura's current text is in, so unit changes convert only once.
    ''' </summary>
    Private metros As Boolean = True
    ''' <summary>
    ''' Opens the dialog on a given position and datum. It does the same sign splitting, zero
    ''' filling and datum lookup as the viewer constructor, but since modificando stays False,
    ''' Accept only validates and closes.
    ''' </summary>
    Public Sub New(ByVal f As Form1, ByVal latitud As Double, ByVal longitud As Double, ByVal datum As String)
        '
        ' Necesario para admitir el Diseñador de Windows Forms
        '
        InitializeComponent()

        If latitud < 0 Then
            latitud = -latitud
            CBLat.SelectedIndex = 1
            CBNSUTM.SelectedIndex = 1
        Else
            CBLat.SelectedIndex = 0
            CBNSUTM.SelectedIndex = 0
        End If

        If longitud < 0 Then
            longitud = -longitud
            CBLon.SelectedIndex = 1
        Else
            CBLon.SelectedIndex = 0
        End If

        TBLatGr.Text = latitud
        TBLonGr.Text = longitud

        Dim ctrl As Control
        For Each ctrl In Me.GroupBox3.Controls
            If TypeOf ctrl Is TextBox Then
                If ctrl.Text.Equals("") Then
                    ctrl.Text = "0"
                End If
            End If

        Next


        ' coger fecha

        TBFecha.Text = Date.Now.ToString("dd-MM-yyyy HH:mm:ss")


        ComboBox3.SelectedIndex = 0


        Dim laLista As New vitacora.Lista_datum
        Dim pl As Integer = 0
        Dim i As Integer

        For i = 0 To CBDatum.Items.Count - 1
            If datum.Equals(CBDatum.Items(i)) Then
                pl = i
                Exit For
            End If
        Next i

        CBDatum.SelectedIndex = pl


        fpral = f

    End Sub
    Public Sub New(ByVal latitud As Double, ByVal longitud As Double, ByVal fecha As DateTime)
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Accepts an unsigned number of digits with at most one comma as the decimal mark, such as
    ''' "12,5", "12," or ",5". A dot or a minus sign fails, which is why the handlers swap dots for
    ''' commas first and why signs live in the combos.
    ''' </summary>
    Dim r As New Regex("(^\d*\,?\d*[0-9]+\d*$)|(^[0-9]+\d*\,\d*$)")
    ''' <summary>
    ''' Date check for TBFecha: a day, month and four-digit year joined by one separator from / . or
    ''' - used twice, with an optional 12- or 24-hour time. The dd-MM-yyyy HH:mm:ss text the
    ''' constructors write passes.
    ''' </summary>
    Dim r2 As New Regex("(?n:^((?<day>31(?!(.0?[2469]|11))|30(?!.0?2)|29(?(.0?2)(?=.{3,4}(1[6-9]|[2-9]\d)(0[48]|[2468][048]|[13579][26])|(16|[2468][048]|[3579][26])00))|0?[1-9]|1\d|2[0-8])(?<sep>[/.-])(?<month>0?[1-9]|1[012])\2(?<year>\d{4})(?( \d) ))?(?<time>((0?[1-9]|1[012])(:[0-5]\d){0,2}(?i: [AP]M))|([01]\d|2[0-3])(:[0-5]\d){1,2})?$)")
#End Region

    ''' <summary>
    ''' Filled in Load in the same order as the ComboWp items, so an index valid in one is valid in
    ''' the other.
    ''' </summary>
    Private ListaWp As New ArrayList

    ''' <summary>
    ''' Runs both when this button becomes checked and when it is unchecked. It folds minutes and
    ''' seconds into the degree box, then splits the total into whole degrees, whole minutes and
    ''' fractional seconds.
    ''' </summary>
    Private Sub RBGMS_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBGMS.CheckedChanged
        ' PASAR GRADOS-MINUTOS Y SEGUNDOS A GRADOS
        Dim ctrl As Control
        ' Normalizes every coordinate box: dots become commas, and blank or non-matching text
        ' becomes "0", so that the Double.Parse calls below only see text that r accepts.
        For Each ctrl In Me.GroupBox3.Controls
            If TypeOf ctrl Is TextBox Then
                ctrl.Text = ctrl.Text.Replace(".", ",")
                If ctrl.Text.Equals("") Then
                    ctrl.Text = "0"
                Else
                    Dim m5 As Match = r.Match(ctrl.Text)
                    If (Not m5.Success) Then
                        ctrl.Text = "0"
                    End If

                End If
            End If

        Next

        Dim grf, ming, sgg As Double
        Dim gr, min, sg As Double
        ' Fold step: degrees += (minutes + seconds/60)/60. For example 40, 30 and 36 give 36/60 =
        ' 0.6, then 30.6/60 = 0.51, so the degree box becomes 40.51.
        sg = Double.Parse(Me.TBLatSg.Text) / 60
        min = Double.Parse(Me.TBLatMin.Text) + sg
        grf = min / 60
        Me.TBLatGr.Text = CType(Me.TBLatGr.Text, Double) + grf

        sg = Double.Parse(Me.TBLonSg.Text) / 60
        min = Double.Parse(Me.TBLonMin.Text) + sg
        grf = min / 60
        Me.TBLonGr.Text = CType(Me.TBLonGr.Text, Double) + grf

        'VISUALIZO

        gr = Int(Me.TBLatGr.Text)
        ' Split step: 40.51 gives 40 degrees, 0.51*60 = 30.6 so 30 minutes, and 0.6*60 = 36
        ' seconds.
        ming = CType(Me.TBLatGr.Text, Double) - gr
        ming *= 60
        sgg = Int(ming)
        sg = ming - sgg
        sg *= 60
        Me.TBLatGr.Text = CType(gr, String)
        Me.TBLatMin.Text = CType(sgg, String)
        Me.TBLatSg.Text = CType(sg, String)
        gr = Int(Me.TBLonGr.Text)
        ming = CType(Me.TBLonGr.Text, Double) - gr
        ming *= 60
        sgg = Int(ming)
        sg = ming - sgg
        sg *= 60
        Me.TBLonGr.Text = CType(gr, String)
        Me.TBLonMin.Text = CType(sgg, String)
        Me.TBLonSg.Text = CType(sg, String)
        ' In this mode all degree, minute and second boxes are editable, and the UTM ones are
        ' disabled.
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
    ''' Applies the same fold as the seconds mode, then splits the total into whole degrees and
    ''' decimal minutes with seconds set to "0"; for example 40.51 shows as 40 degrees and 30.6
    ''' minutes.
    ''' </summary>
    Private Sub RBGM_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBGM.CheckedChanged
        ' PASAR GRADOS-MINUTOS  A GRADOS
        Dim ctrl As Control
        For Each ctrl In Me.GroupBox3.Controls
            If TypeOf ctrl Is TextBox Then
                ctrl.Text = ctrl.Text.Replace(".", ",")
                If ctrl.Text.Equals("") Then
                    ctrl.Text = "0"
                Else
                    Dim m5 As Match = r.Match(ctrl.Text)
                    If (Not m5.Success) Then
                        ctrl.Text = "0"
                    End If

                End If

            End If
        Next

        Dim grf, ming, sgg, sg, min, gr As Double

        sg = Double.Parse(Me.TBLatSg.Text) / 60
        min = Double.Parse(Me.TBLatMin.Text) + sg
        grf = min / 60
        Me.TBLatGr.Text = CType(Me.TBLatGr.Text, Double) + grf

        sg = Double.Parse(Me.TBLonSg.Text) / 60
        min = Double.Parse(Me.TBLonMin.Text) + sg
        grf = min / 60
        Me.TBLonGr.Text = CType(Me.TBLonGr.Text, Double) + grf

        'VISUALIZO

        gr = Int(Me.TBLatGr.Text)
        ming = CType(Me.TBLatGr.Text, Double) - gr
        ming *= 60
        Me.TBLatGr.Text = CType(gr, String)
        Me.TBLatMin.Text = CType(ming, String)
        Me.TBLatSg.Text = "0"
        gr = Int(Me.TBLonGr.Text)
        ming = CType(Me.TBLonGr.Text, Double) - gr
        ming *= 60
        Me.TBLonGr.Text = CType(gr, String)
        Me.TBLonMin.Text = CType(ming, String)
        Me.TBLonSg.Text = "0"
        Me.TBLatGr.Enabled = True
        Me.TBLonGr.Enabled = True
        Me.CBLon.Enabled = True
        Me.CBLat.Enabled = True
        Me.TBLatMin.Enabled = True
        Me.TBLonMin.Enabled = True
        ' Seconds stay at "0" and are locked, because decimal minutes carry the fraction in this
        ' mode.
        Me.TBLonSg.Enabled = False
        Me.TBLatSg.Enabled = False
        Me.TBUTMX.Enabled = False
        Me.TBUTMY.Enabled = False
        Me.TBUTMZona.Enabled = False
        Me.CBNSUTM.Enabled = False

    End Sub

    ''' <summary>
    ''' Folds minutes and seconds into the degree boxes and leaves plain decimal degrees. Accept and
    ''' ComboWp check this button so that the degree boxes hold the full value.
    ''' </summary>
    Private Sub RBG_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBG.CheckedChanged
        'CANCELO GRADOS-MINUTOS-SEGUNDOS

        Dim ctrl As Control
        For Each ctrl In Me.GroupBox3.Controls
            If TypeOf ctrl Is TextBox Then
                ctrl.Text = ctrl.Text.Replace(".", ",")
                If ctrl.Text.Equals("") Then
                    ctrl.Text = "0"
                Else
                    Dim m5 As Match = r.Match(ctrl.Text)
                    If (Not m5.Success) Then
                        ctrl.Text = "0"
                    End If

                End If
            End If

        Next

        Dim grf, sg, min As Double

        sg = Double.Parse(Me.TBLatSg.Text) / 60
        min = Double.Parse(Me.TBLatMin.Text) + sg
        grf = min / 60
        Me.TBLatGr.Text = CType(Me.TBLatGr.Text, Double) + grf

        sg = Double.Parse(Me.TBLonSg.Text) / 60
        min = Double.Parse(Me.TBLonMin.Text) + sg
        grf = min / 60
        Me.TBLonGr.Text = CType(Me.TBLonGr.Text, Double) + grf
        ' The parts are zeroed after folding; otherwise the next fold would add them to the
        ' degrees a second time.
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
    ''' Only normalizes the boxes and switches the enabled controls; this handler does not convert
    ''' between degrees and UTM.
    ''' </summary>
    Private Sub RBUTM_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBUTM.CheckedChanged

        Dim ctrl As Control
        For Each ctrl In Me.GroupBox3.Controls
            If TypeOf ctrl Is TextBox Then
                ctrl.Text = ctrl.Text.Replace(".", ",")
                If ctrl.Text.Equals("") Then
                    ctrl.Text = "0"
                Else
                    Dim m5 As Match = r.Match(ctrl.Text)
                    If (Not m5.Success) Then
                        ctrl.Text = "0"
                    End If

                End If
            End If

        Next

        ' A UTM box holding "0" is shown blank so the user can type into it; Accept turns a blank
        ' box back into "0".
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

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try
            ' The link goes to the desktop (xdg-open): Mono's Process.Start opens no URL or document.
            System.Diagnostics.Process.Start("xdg-open", """" & Me.TBHLink.Text & """")
        Catch exp As System.InvalidOperationException
            ' Only InvalidOperationException is caught here; any other exception from
            ' Process.Start propagates.
            MsgBox("Operación inválida", MsgBoxStyle.OKOnly + MsgBoxStyle.Information, Application.ProductName)
        End Try

    End Sub

    ''' <summary>
    ''' Validates the input, reduces the position to signed decimal degrees, builds the Waypoint
    ''' and, for viewer dialogs, writes it into the viewer's data before closing.
    ''' </summary>
    Private Sub BtAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptar.Click
        Dim ctrl As Control

        ' Unlike the mode handlers, a box that r rejects stops Accept with a message instead of
        ' becoming "0"; TBNombre is exempt from the check.
        For Each ctrl In Me.GroupBox3.Controls
            If (TypeOf ctrl Is TextBox) AndAlso (Not ctrl Is TBNombre) Then
                ctrl.Text = ctrl.Text.Replace(".", ",")
                If ctrl.Text.Equals("") Then
                    ctrl.Text = "0"
                Else
                    Dim m5 As Match = r.Match(ctrl.Text)
                    If (Not m5.Success) Then
                        MsgBox("Compruebe los datos introducidos ", MsgBoxStyle.OKOnly + MsgBoxStyle.Information, Application.ProductName)
                        Exit Sub
                    End If

                End If
            End If

        Next

        Dim fh As Date

        Dim lista As New vitacora.Lista_datum

        Dim dam As Match = r2.Match(TBFecha.Text)
        ' The pattern also matches an empty box, which is no date.
        If (Not dam.Success) OrElse TBFecha.Text = "" Then
            MsgBox("Por favor verifique la fecha correctamente dia-mes-año Hora:Minutos:Segundos")
            Exit Sub
        Else
            fh = CType(TBFecha.Text, Date)
        End If
        ' In the degree-minute modes, checking RBG runs its handler, which folds minutes and
        ' seconds into the degree boxes read below.
        If (Not Me.RBG.Checked) Then
            If Me.RBGM.Checked Then
                Me.RBG.Checked = True
            ElseIf Me.RBGMS.Checked Then
                Me.RBG.Checked = True
            Else
                ' The UTM branch converts the typed UTM values with the selected datum to
                ' geographic coordinates. It writes the absolute values and signs into the degree
                ' controls and zeroes minutes and seconds, so the fold triggered by checking RBG
                ' adds nothing.
                Dim unutm As New vitacora.utm
                unutm.x = Double.Parse(Me.TBUTMX.Text)
                unutm.y = Double.Parse(Me.TBUTMY.Text)
                If Me.CBNSUTM.SelectedIndex = 0 Then
                    unutm.norte = True
                Else
                    unutm.norte = False
                End If
                unutm.zona = CType(Me.TBUTMZona.Text, Integer)
                unutm.Datum = lista.Lista(Me.CBDatum.SelectedIndex)
                Dim ge As vitacora.geografica = unutm.dame_geografica
                Me.TBLatMin.Text = "0"
                Me.TBLonMin.Text = "0"
                Me.TBLatSg.Text = "0"
                Me.TBLonSg.Text = "0"

                If ge.latitud < 0 Then
                    Me.TBLatGr.Text = -ge.latitud
                    Me.CBLat.SelectedIndex = 1
                Else
                    Me.TBLatGr.Text = ge.latitud
                    Me.CBLat.SelectedIndex = 0
                End If
                If ge.longitud < 0 Then
                    Me.TBLonGr.Text = -ge.longitud
                    Me.CBLon.SelectedIndex = 1
                Else
                    Me.TBLonGr.Text = ge.longitud
                    Me.CBLon.SelectedIndex = 0
                End If
                Me.RBG.Checked = True

            End If


        End If

        ' Builds the waypoint from the degree boxes, where index 1 of CBLon or CBLat means a
        ' negative value.
        Dim mywaypoint As New Waypoint
        mywaypoint.Nombre = Me.TBNombre.Text
        If Me.CBLon.SelectedIndex = 1 Then
            mywaypoint.Longitud = -Double.Parse(Me.TBLonGr.Text)
        Else
            mywaypoint.Longitud = Double.Parse(Me.TBLonGr.Text)
        End If
        If Me.CBLat.SelectedIndex = 1 Then
            mywaypoint.Latitud = -Double.Parse(Me.TBLatGr.Text)
        Else
            mywaypoint.Latitud = Double.Parse(Me.TBLatGr.Text)
        End If
        mywaypoint.Altura = Double.Parse(Me.TBAltura.Text)
        ' The stored altitude is always in meters; 0.3048006096... is 1200/3937, the US survey
        ' foot in meters.
        If Not metros Then
            mywaypoint.Altura *= 0.3048006096012192
        End If
        mywaypoint.Descripcion = Me.TBDescripcion.Text
        mywaypoint.Fecha = CDate(Me.TBFecha.Text)

        mywaypoint.Datum = lista.Lista(Me.CBDatum.SelectedIndex)
        mywaypoint.HyperVinculo = Me.TBHLink.Text

        ' Nothing is stored when modificando is False, and the dialog just closes.
        If modificando Then
            If nuevo Then
                Dim i, j As Integer
                Dim DswpA As DataTable
                Dim DSampliaCiones As DataSet

                ' Adds a row to every table, in every DataSet of VDW.tablas, whose name equals the
                ' selected tree node's text, so each matching table gets one row. The date is not
                ' part of the row.
                For j = 0 To VDW.tablas.Count - 1
                    DSampliaCiones = CType(VDW.tablas.Item(j), DataSet)
                    For i = 0 To DSampliaCiones.Tables.Count - 1
                        DswpA = DSampliaCiones.Tables.Item(i)
                        If DswpA.TableName.Equals(VDW.TreeView1.SelectedNode.Text) Then
                            Dim nuevafila As DataRow
                            nuevafila = DswpA.NewRow()
                            nuevafila.Item(0) = mywaypoint.Nombre
                            nuevafila.Item(1) = mywaypoint.Latitud
                            nuevafila.Item(2) = mywaypoint.Longitud
                            nuevafila.Item(3) = mywaypoint.Altura
                            nuevafila.Item(4) = mywaypoint.Descripcion
                            nuevafila.Item(5) = mywaypoint.Datum.nombre_datum
                            nuevafila(6) = mywaypoint.HyperVinculo

                            DswpA.Rows.Add(nuevafila)
                        End If
                    Next
                Next
            Else

                ' Editing overwrites row iMouseDownRow in the same column order the viewer
                ' constructor reads.
                VDW.DataGrid1.Item(VDW.iMouseDownRow, 0) = mywaypoint.Nombre

                VDW.DataGrid1.Item(VDW.iMouseDownRow, 1) = mywaypoint.Latitud

                VDW.DataGrid1.Item(VDW.iMouseDownRow, 2) = mywaypoint.Longitud

                VDW.DataGrid1.Item(VDW.iMouseDownRow, 3) = mywaypoint.Altura
                VDW.DataGrid1.Item(VDW.iMouseDownRow, 4) = mywaypoint.Descripcion
                VDW.DataGrid1.Item(VDW.iMouseDownRow, 5) = mywaypoint.Datum.nombre_datum
                VDW.DataGrid1.Item(VDW.iMouseDownRow, 6) = mywaypoint.HyperVinculo

            End If


        End If
        Me.Close()


    End Sub

    ''' <summary>
    ''' Converts TBAltura only when the unit actually changes, as recorded by metros. The factors
    ''' 3937/1200 and 1200/3937 are exact reciprocals, so 100 m becomes 328.0833 ft and then 100 m
    ''' again.
    ''' </summary>
    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        If Me.ComboBox3.SelectedIndex = 1 Then 'Pies
            If metros Then
                Dim temp As Double = Double.Parse(Me.TBAltura.Text)
                temp *= 3.2808333333333333
                Me.TBAltura.Text = temp
            End If
            metros = False
        Else
            If Not metros Then
                Dim temp As Double = Double.Parse(Me.TBAltura.Text)
                temp *= 0.3048006096012192
                Me.TBAltura.Text = temp
            End If
            metros = True
        End If

    End Sub

    Private Sub BtSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Loads every waypoint of every folder in Form1.TodasCarpetas, in order, into ListaWp and
    ''' ComboWp together.
    ''' </summary>
    Private Sub CreaPuntoRuta_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim IndiceCarpeta As Integer

        For IndiceCarpeta = 0 To Form1.TodasCarpetas.Count - 1
            Dim esaCarpeta As CarpetasWp = CType(Form1.TodasCarpetas.Item(IndiceCarpeta), CarpetasWp)
            Dim IndiceWp As Integer
            For IndiceWp = 0 To esaCarpeta.loswp.Count - 1
                Dim esWaypoint As Waypoint = CType(esaCarpeta.loswp.Item(IndiceWp), Waypoint)
                Dim nombre As String = CType(esWaypoint.Nombre, String)
                Me.ListaWp.Add(esWaypoint)
                Me.ComboWp.Items.Add(nombre)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Copies the chosen waypoint's position. In GM and GMS modes it switches to RBG first, so
    ''' the current minutes and seconds are folded in and zeroed. It then writes the decimal
    ''' degrees and switches back, so that mode's handler splits them; in UTM mode it also
    ''' writes the UTM boxes.
    ''' </summary>
    Private Sub ComboWp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboWp.SelectedIndexChanged
        ' ComboWp's index maps straight into ListaWp because Load filled both in the same order.
        Dim waypoint As Waypoint = CType(Me.ListaWp.Item(Me.ComboWp.SelectedIndex), Waypoint)

        Dim latitud As Double = waypoint.Latitud

        If latitud < 0 Then
            latitud *= -1
            Me.CBLat.SelectedIndex = 1
        Else
            Me.CBLat.SelectedIndex = 0
        End If

        Dim longitud As Double = waypoint.Longitud

        If longitud < 0 Then
            longitud *= -1
            Me.CBLon.SelectedIndex = 1
        Else
            Me.CBLon.SelectedIndex = 0
        End If

        If Me.RBG.Checked Then
            Me.TBLatGr.Text = CType(latitud, String)
            Me.TBLonGr.Text = CType(longitud, String)
        ElseIf Me.RBGM.Checked Then
            Me.RBG.Checked = True
            Me.TBLatGr.Text = CType(latitud, String)
            Me.TBLonGr.Text = CType(longitud, String)
            Me.RBGM.Checked = True
        ElseIf Me.RBGMS.Checked Then
            Me.RBG.Checked = True
            Me.TBLatGr.Text = CType(latitud, String)
            Me.TBLonGr.Text = CType(longitud, String)
            Me.RBGMS.Checked = True
        ElseIf Me.RBUTM.Checked Then
            Me.RBG.Checked = True
            Me.TBLatGr.Text = CType(latitud, String)
            Me.TBLonGr.Text = CType(longitud, String)
            Me.RBUTM.Checked = True
            ' UTM mode derives nothing from the degree boxes, and Aceptar reads the UTM ones.
            Dim geo As New vitacora.geografica(waypoint.Latitud, waypoint.Longitud, 0)
            ' The UTM values use the datum currently selected in CBDatum and an altitude of 0.
            geo.Datum = New vitacora.Lista_datum().Lista(Me.CBDatum.SelectedIndex)
            Dim u As vitacora.utm = geo.dame_utm()
            Me.TBUTMX.Text = CType(u.x, String)
            Me.TBUTMY.Text = CType(u.y, String)
            Me.TBUTMZona.Text = CType(u.zona, String)
            If u.norte Then
                Me.CBNSUTM.SelectedIndex = 0
            Else
                Me.CBNSUTM.SelectedIndex = 1
            End If
        End If

        ' The chosen waypoint's name is copied as well as its position.
        Me.TBNombre.Text = waypoint.Nombre
    End Sub
End Class
