Public Class CreaWp

    ''' <summary>
    ''' Accepts only unsigned decimals with at most one comma, such as "12", "12,5", "12," or ",5".
    ''' There is no minus sign, so every coordinate box holds a magnitude and the sign lives in the
    ''' N/S and E/W combos.
    ''' </summary>
    Dim r As New System.Text.RegularExpressions.Regex("(^\d*\,?\d*[0-9]+\d*$)|(^[0-9]+\d*\,\d*$)")
    ''' <summary>
    ''' Accepts day, month and year joined by the same separator both times (\2), and rejects day 31
    ''' in 30-day months and February 29 outside leap years. An optional time follows, either
    ''' 24-hour HH:mm or HH:mm:ss, or 12-hour with AM/PM. The date part and the time part are each
    ''' optional.
    ''' </summary>
    Dim r2 As New System.Text.RegularExpressions.Regex("(?n:^((?<day>31(?!(.0?[2469]|11))|30(?!.0?2)|29(?(.0?2)(?=.{3,4}(1[6-9]|[2-9]\d)(0[48]|[2468][048]|[13579][26])|(16|[2468][048]|[3579][26])00))|0?[1-9]|1\d|2[0-8])(?<sep>[/.-])(?<month>0?[1-9]|1[012])\2(?<year>\d{4})(?( \d) ))?(?<time>((0?[1-9]|1[012])(:[0-5]\d){0,2}(?i: [AP]M))|([01]\d|2[0-3])(:[0-5]\d){1,2})?$)")
    ''' <summary>
    ''' Unit the TBAltura text is currently in. It lets the unit combo convert only on an actual
    ''' change, so picking the same unit again does not scale the value twice.
    ''' </summary>
    Dim metros As Boolean = True
    Dim fpral As Form1
    Dim VDW As VisorDatosWp
    ''' <summary>
    ''' True only after the VisorDatosWp constructor. While it is False, BtAceptar hands the
    ''' waypoint to fpral instead of the grid.
    ''' </summary>
    Dim modificando As Boolean = False 'discriminamos si el form lo abrimos desde form1 o desde visordatoswp
    ''' <summary>
    ''' Chooses between adding a row to VDW's table and overwriting row iMouseDownRow.
    ''' </summary>
    Dim nuevo As Boolean = False 'si modificamos un  waypoint es falso, si  creamos uno nuevo es verdadero


    ''' <summary>
    ''' Opens the dialog from the waypoint grid. Grid columns are read as 0 name, 1 latitude, 2
    ''' longitude, 3 altitude, 4 description, 5 datum name, 6 link, and BtAceptar writes the same
    ''' order. When niu is False, VDW.iMouseDownRow must point at an existing row.
    ''' </summary>
    Public Sub New(ByVal f As VisorDatosWp, ByVal niu As Boolean)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        VDW = f
        nuevo = niu
        'inicializa los valores del form con los del waypoint a modificar
        Dim latitud As Double
        Dim longitud As Double
        Dim NOMBREDATUM As String
        Dim alti As Double
        Dim elm As System.Windows.Forms.Control
        Dim i As Integer
        Dim nombre As String
        Dim hl As String
        If Not nuevo Then
            latitud = CDbl(VDW.DGWaypoint.Item(VDW.iMouseDownRow, 1))
            longitud = CDbl(VDW.DGWaypoint.Item(VDW.iMouseDownRow, 2))
            NOMBREDATUM = CStr(VDW.DGWaypoint.Item(VDW.iMouseDownRow, 5))
            alti = CDbl(VDW.DGWaypoint.Item(VDW.iMouseDownRow, 3))
            nombre = CStr(VDW.DGWaypoint.Item(VDW.iMouseDownRow, 0))
            hl = CStr(VDW.DGWaypoint.Item(VDW.iMouseDownRow, 6))
            TBDescripcion.Text = CStr(VDW.DGWaypoint.Item(VDW.iMouseDownRow, 4))
        Else 'es nuevo;inicializamos por defecto
            latitud = 0
            longitud = 0
            NOMBREDATUM = "WGS 1984(Global Definition)"
            alti = 0
            nombre = "Waypoint nuevo"
            hl = ""
            ' la descripción se queda como en el form sin nada
        End If 'nuevo
        TBNombre.Text = nombre
        ' A negative latitude becomes a positive magnitude plus S, because the number boxes reject
        ' a minus sign. The UTM hemisphere combo follows the same choice.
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

        ' Empty boxes become "0" so the Double.Parse calls in the format handlers do not fail on
        ' empty text. Only direct children of GroupBox3 are visited, and TBNombre sits in Panel1.
        For Each elm In GroupBox3.Controls
            If TypeOf elm Is TextBox Then
                If elm.Text.Equals("") Then elm.Text = "0"
            End If
        Next

        ' This format matches r2, so an untouched date passes the check in BtAceptar.
        TBFecha.Text = Date.Now.ToString("dd-MM-yyyy HH:mm:ss")
        ' Index 0 is metres and metros starts True, so the change handler converts nothing here.
        ComboBox3.SelectedIndex = 0

        Dim dl As New vitacora.Lista_datum 'para los datums
        Dim pos As Integer = 0
        ' Exact string match. A datum name not in the list leaves index 0. "WGS 1984(Global
        ' Definition)" appears first and again near the end, and the first match wins.
        For i = 0 To CBDatum.Items.Count - 1
            If NOMBREDATUM.Equals(CBDatum.Items(i)) Then
                pos = i
                Exit For
            End If
        Next
        CBDatum.SelectedIndex = pos
        TBAltura.Text = alti

        modificando = True
        nuevo = niu
        TBHLink.Text = hl
    End Sub

    Public Sub New(ByVal f As Form1, ByVal latitud As Double, ByVal longitud As Double, ByVal datum As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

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

        Dim elm As System.Windows.Forms.Control
        For Each elm In GroupBox3.Controls
            If TypeOf elm Is TextBox Then
                If elm.Text.Equals("") Then elm.Text = "0"
            End If
        Next

        TBFecha.Text = Date.Now.ToString("dd-MM-yyyy HH:mm:ss")
        ComboBox3.SelectedIndex = 0

        Dim dl As New vitacora.Lista_datum 'para los datums
        Dim pos As Integer = 0
        Dim i As Integer
        For i = 0 To CBDatum.Items.Count - 1
            If datum.Equals(CBDatum.Items(i)) Then
                pos = i
                Exit For
            End If
        Next
        CBDatum.SelectedIndex = pos

        'nombre de wpt por defecto
        fpral = f
        ' The default name is "WP_" plus the waypoint count of the folder with that name, e.g. 7
        ' waypoints give "WP_7". The loop does not stop at a match, so the last such folder wins.
        ' With no such folder the name stays empty.
        For i = 0 To Form1.TodasCarpetas.Count - 1
            If DirectCast(Form1.TodasCarpetas.Item(i), CarpetasWp).Nombre.Equals("Zallalia") Then
                TBNombre.Text = "WP_" & CStr(DirectCast(Form1.TodasCarpetas.Item(i), CarpetasWp).loswp.Count)
            End If
        Next

    End Sub

    Public Sub New(ByVal latitud As Double, ByVal longitud As Double, ByVal fecha As Date)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both check and uncheck, and this handler does not test Checked.
    ''' Values are folded into decimal degrees and split again. Example: 40° 25' 30" gives 30/60 =
    ''' 0.5, then (25 + 0.5)/60 = 0.425, so 40.425. Splitting gives 40, then 0.425·60 = 25.5 so 25,
    ''' then 0.5·60 = 30.
    ''' </summary>
    Private Sub RBGMS_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBGMS.CheckedChanged
        'Formato de entrada : grados minutos segundos
        Dim elm As System.Windows.Forms.Control
        Dim result As Double
        Dim grados As Double
        Dim sg As Double
        Dim enteragr As Double
        Dim enteramin As Double

        Dim m As System.Text.RegularExpressions.Match


        For Each elm In GroupBox3.Controls
            'hemos de asegurarnos que el formato del texto es : xxx,yyyy con coma y además que lo lea     
            If TypeOf elm Is TextBox Then
                ' Dots become commas before matching because r only allows a comma. Double.Parse
                ' and CDbl read that comma as a decimal point only under a culture whose decimal
                ' separator is a comma.
                elm.Text = elm.Text.Replace(".", ",")
                If elm.Text.Equals("") Then
                    elm.Text = "0"
                Else
                    m = r.Match(elm.Text)
                    'Comprueba que los datos que nos han metido son los correctos
                    If Not m.Success Then
                        elm.Text = "0"
                    End If
                End If
            End If
        Next
        'sacamos los datos en grados minutos segundos
        'la prioridad de grados minutos y segundos la pasamos a grados y los metemos en latitud
        sg = Double.Parse(TBLatSg.Text)
        sg = sg / 60
        grados = Double.Parse(TBLatMin.Text)
        sg = grados + sg
        sg = sg / 60
        TBLatGr.Text = CDbl(TBLatGr.Text) + sg
        'lo mismo con la longitud
        sg = Double.Parse(TBLonSg.Text)
        sg = sg / 60
        grados = Double.Parse(TBLonMin.Text)
        sg = grados + sg
        sg = sg / 60
        TBLonGr.Text = CDbl(TBLonGr.Text) + sg
        'sacamos los datos que guardaremos en la base de datos
        'latitud
        enteragr = Int(TBLatGr.Text)
        result = CDbl(TBLatGr.Text) - enteragr
        result *= 60
        enteramin = Int(result)
        result -= enteramin
        result *= 60
        TBLatGr.Text = enteragr
        TBLatMin.Text = enteramin
        TBLatSg.Text = result
        'longitud
        enteragr = Int(TBLonGr.Text)
        result = CDbl(TBLonGr.Text) - enteragr
        result *= 60
        enteramin = Int(result)
        result -= enteramin
        result *= 60
        TBLonGr.Text = enteragr
        TBLonMin.Text = enteramin
        TBLonSg.Text = result

        TBLatGr.Enabled = True
        TBLonGr.Enabled = True
        CBLon.Enabled = True
        CBLat.Enabled = True
        TBLatMin.Enabled = True
        TBLonMin.Enabled = True
        TBLonSg.Enabled = True
        TBLatSg.Enabled = True
        TBUTMX.Enabled = False
        TBUTMY.Enabled = False
        TBUTMZona.Enabled = False
        CBNSUTM.Enabled = False

    End Sub

    ''' <summary>
    ''' Same folding as RBGMS, but the remainder stays as decimal minutes: 40.425 becomes 40 and
    ''' 25.5, with seconds "0".
    ''' </summary>
    Private Sub RBGM_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBGM.CheckedChanged
        'Formato de entrada : grados minutos
        Dim elm As System.Windows.Forms.Control
        Dim result As Double
        Dim grados As Double
        Dim min As Double
        Dim enteragr As Double
        Dim m As System.Text.RegularExpressions.Match


        For Each elm In GroupBox3.Controls
            'hemos de asegurarnos que el formato del texto es : xxx,yyyy con coma y además que lo lea     
            If TypeOf elm Is TextBox Then
                elm.Text = elm.Text.Replace(".", ",")
                If elm.Text.Equals("") Then
                    elm.Text = "0"
                Else
                    m = r.Match(elm.Text)
                    'Comprueba que los datos que nos han metido son los correctos
                    If Not m.Success Then
                        elm.Text = "0"
                    End If
                End If
            End If
        Next
        'sacamos los datos en grados minutos
        'tenemos que meter los segundos de todo en los minutos, es la regla de los segundos en minutos y horas
        min = Double.Parse(TBLatSg.Text)
        min = min / 60
        grados = Double.Parse(TBLatMin.Text)
        min = grados + min
        min = min / 60
        TBLatGr.Text = CDbl(TBLatGr.Text) + min
        'lo igual con la longitud
        min = Double.Parse(TBLonSg.Text)
        min = min / 60
        grados = Double.Parse(TBLonMin.Text)
        min = grados + min
        min = min / 60
        TBLonGr.Text = CDbl(TBLonGr.Text) + min
        'sacamos los datos del resultado
        'latitud
        enteragr = Int(TBLatGr.Text)
        result = CDbl(TBLatGr.Text) - enteragr
        result *= 60
        TBLatGr.Text = enteragr
        TBLatMin.Text = result
        TBLatSg.Text = "0"
        'longitud
        enteragr = Int(TBLonGr.Text)
        result = CDbl(TBLonGr.Text) - enteragr
        result *= 60
        TBLonGr.Text = enteragr
        TBLonMin.Text = result
        TBLonSg.Text = "0"

        TBLatGr.Enabled = True
        TBLonGr.Enabled = True
        CBLon.Enabled = True
        CBLat.Enabled = True
        TBLatMin.Enabled = True
        TBLonMin.Enabled = True
        TBLonSg.Enabled = False
        TBLatSg.Enabled = False
        TBUTMX.Enabled = False
        TBUTMY.Enabled = False
        TBUTMZona.Enabled = False
        CBNSUTM.Enabled = False
    End Sub

    ''' <summary>
    ''' Folds minutes and seconds into degrees and zeroes them, e.g. 40, 25, 30 becomes 40.425, 0,
    ''' 0. BtAceptar relies on this to get plain degrees.
    ''' </summary>
    Private Sub RBG_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBG.CheckedChanged
        'Formato de entrada : grados
        Dim elm As System.Windows.Forms.Control
        Dim sg As Double
        Dim grados As Double
        Dim m As System.Text.RegularExpressions.Match

        For Each elm In GroupBox3.Controls
            'hemos de asegurarnos que el formato del texto es : xxx,yyyy con coma y además que lo lea     
            If TypeOf elm Is TextBox Then
                elm.Text = elm.Text.Replace(".", ",")
                If elm.Text.Equals("") Then
                    elm.Text = "0"
                Else
                    m = r.Match(elm.Text)
                    'Comprueba que los datos que nos han metido son los correctos
                    If Not m.Success Then
                        elm.Text = "0"
                    End If
                End If
            End If
        Next

        'sacamos los datos en grados, todos los datos los metemos en las celdas grados
        'la prioridad de grados minutos y segundos la pasamos a grados y los metemos en latitud
        sg = Double.Parse(TBLatSg.Text)
        sg = sg / 60
        grados = Double.Parse(TBLatMin.Text)
        sg = grados + sg
        sg = sg / 60
        TBLatGr.Text = CDbl(TBLatGr.Text) + sg
        'lo mismo con la longitud
        sg = Double.Parse(TBLonSg.Text)
        sg = sg / 60
        grados = Double.Parse(TBLonMin.Text)
        sg = grados + sg
        sg = sg / 60
        TBLonGr.Text = CDbl(TBLonGr.Text) + sg
        TBLonMin.Text = "0"
        TBLatMin.Text = "0"
        TBLatSg.Text = "0"
        TBLonSg.Text = "0" 'ponemos estos dos minutos y segundos a cero puesto que los hemos metido en el campo grados

        'ponemos los campos no utilizables como no editables
        TBLatGr.Enabled = True
        TBLonGr.Enabled = True
        CBLon.Enabled = True
        CBLat.Enabled = True
        TBLatMin.Enabled = False
        TBLonMin.Enabled = False
        TBLonSg.Enabled = False
        TBLatSg.Enabled = False
        CBNSUTM.Enabled = False
        TBUTMX.Enabled = False
        TBUTMY.Enabled = False
        TBUTMZona.Enabled = False
    End Sub

    Private Sub RBUTM_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBUTM.CheckedChanged
        'Formato de entrada : utm
        Dim elm As System.Windows.Forms.Control
        Dim m As System.Text.RegularExpressions.Match
        For Each elm In GroupBox3.Controls
            'hemos de asegurarnos que el formato del texto es : xxx,yyyy con coma y además que lo lea     
            If TypeOf elm Is TextBox Then
                elm.Text = elm.Text.Replace(".", ",")
                If elm.Text.Equals("") Then
                    elm.Text = "0"
                Else
                    m = r.Match(elm.Text)
                    'Comprueba que los datos que nos han metido son los correctos
                    If Not m.Success Then
                        elm.Text = "0"
                    End If
                End If
            End If
        Next
        'si esta a cero arriba lo ponemos a "" nada por que sino mete un cero en el control y no vale un punto
        If TBUTMZona.Text = "0" Then TBUTMZona.Text = ""
        If TBUTMX.Text = "0" Then TBUTMX.Text = ""
        If TBUTMY.Text = "0" Then TBUTMY.Text = ""
        'desactivamos los campos que no son utiles
        TBLatMin.Enabled = False
        TBLonMin.Enabled = False
        TBLonSg.Enabled = False
        TBLatSg.Enabled = False
        TBLatGr.Enabled = False
        TBLonGr.Enabled = False
        CBLon.Enabled = False
        CBLat.Enabled = False
        'activamos los campos que necesitamos
        CBNSUTM.Enabled = True
        TBUTMX.Enabled = True
        TBUTMY.Enabled = True
        TBUTMZona.Enabled = True

    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        'el hyperVinculo introducido ha de ser una pagina web, pdf, archivo de excel ...
        Try
            ' The link goes to the desktop (xdg-open): Mono's Process.Start opens no URL or document.
            System.Diagnostics.Process.Start("xdg-open", """" & TBHLink.Text & """")
        Catch ex As System.InvalidOperationException
            MsgBox("Operación inválida", MsgBoxStyle.Information, Application.ProductName)
        End Try
    End Sub

    Private Sub BtAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptar.Click

        Dim elm As System.Windows.Forms.Control
        Dim m As System.Text.RegularExpressions.Match

        'comprobamos que los elementos que van los numeros sean correctos     
        For Each elm In GroupBox3.Controls
            If TypeOf elm Is TextBox Then
                If Not elm Is TBNombre Then
                    elm.Text = elm.Text.Replace(".", ",")
                    If elm.Text.Equals("") Then
                        elm.Text = "0"
                    Else
                        m = r.Match(elm.Text)
                        'Comprueba que los datos que nos han metido son los correctos
                        If Not m.Success Then
                            MsgBox("Compruebe los datos introducidos ", MsgBoxStyle.Information, Application.ProductName)
                            Exit Sub
                        End If
                    End If
                End If
            End If
        Next

        'Después de asegurarnos que los datos que introduce el usuario son correctos construimos las estructuras
        'completándolos con los datos de valor por defecto
        Dim dateo As New vitacora.Lista_datum
        'queremos que que compruebe que la fecha sea correcta:dia-mes-año. hora:minutos:segundos
        Dim m2 As System.Text.RegularExpressions.Match = r2.Match(TBFecha.Text)
        ' The pattern also matches an empty box, which is no date.
        If Not m2.Success OrElse TBFecha.Text = "" Then
            MsgBox("Por favor verifique la fecha correctamente dia-mes-año Hora:Minutos:Segundos")
            Exit Sub
        End If
        Dim fecha As Date = TBFecha.Text


        'tenemos que generar las coordenadas geograficas para introducir automaticamente en la base de datos
        If Not RBG.Checked Then
            If RBGM.Checked Then
                RBG.Checked = True
            ElseIf RBGMS.Checked Then
                RBG.Checked = True
            Else 'esta en UTM que es el ultimo que nos queda
                ' Converts with the datum selected in CBDatum and moves the sign into the combos.
                ' Checking RBG then runs the degree handler on these new values.
                Dim u As New vitacora.utm
                u.x = Double.Parse(TBUTMX.Text)
                u.y = Double.Parse(TBUTMY.Text)
                If CBNSUTM.SelectedIndex() = 0 Then
                    u.norte = True
                Else : u.norte = False
                End If
                u.zona = CInt(TBUTMZona.Text)
                ' Lista is indexed by CBDatum's position, so its order must match the combo's item
                ' list. The saved nombre_datum is looked up again by exact text when the grid row
                ' is reopened.
                u.Datum = dateo.Lista(CBDatum.SelectedIndex())
                Dim g As vitacora.geografica = u.dame_geografica()
                TBLatMin.Text = "0"
                TBLonMin.Text = "0"
                TBLatSg.Text = "0"
                TBLonSg.Text = "0"
                If g.latitud < 0 Then
                    TBLatGr.Text = -g.latitud
                    CBLat.SelectedIndex = 1
                Else
                    TBLatGr.Text = g.latitud
                    CBLat.SelectedIndex = 0
                End If
                If g.longitud < 0 Then
                    TBLonGr.Text = -g.longitud
                    CBLon.SelectedIndex = 1
                Else
                    TBLonGr.Text = g.longitud
                    CBLon.SelectedIndex = 0
                End If
                RBG.Checked = True

            End If
        End If

        'generamos el waypoint con los datos elegidos
        Dim w As New Waypoint
        w.Nombre = TBNombre.Text
        ' Index 1 (W or S) gives a negative value, so the stored waypoint carries signed degrees.
        If CBLon.SelectedIndex() = 1 Then
            w.Longitud = -Double.Parse(TBLonGr.Text)
        Else
            w.Longitud = Double.Parse(TBLonGr.Text)
        End If
        If CBLat.SelectedIndex() = 1 Then
            w.Latitud = -Double.Parse(TBLatGr.Text)
        Else
            w.Latitud = Double.Parse(TBLatGr.Text)
        End If
        w.Altura = Double.Parse(TBAltura.Text)
        If Not metros Then
            w.Altura *= 0.3048006096012192
        End If
        w.Descripcion = TBDescripcion.Text
        w.Fecha = TBFecha.Text
        w.Datum = dateo.Lista(CBDatum.SelectedIndex())
        w.HyperVinculo = TBHLink.Text

        If modificando Then 'si nos llamaron desde visordatos
            If nuevo Then 'es otro nuevo que nos entran
                ' The new row goes straight into the DataSet table shown by VDW, in the column
                ' order the first constructor reads.
                Dim nr As DataRow = VDW.ds.Tables(VDW.latabla).NewRow() 'creamos el registro
                nr.Item(0) = w.Nombre
                nr.Item(1) = w.Latitud
                nr.Item(2) = w.Longitud
                nr.Item(3) = w.Altura
                nr.Item(4) = w.Descripcion
                nr.Item(5) = w.Datum.nombre_datum
                nr.Item(6) = w.HyperVinculo
                VDW.ds.Tables(VDW.latabla).Rows.Add(nr) 'lo añadimos a la tabla
                ' Under Mono a grid that is not editing fails on the first row of an empty table
                ' (the DataView swallows the error) and shows no row: it is bound again.
                VDW.DGWaypoint.DataSource = Nothing
                VDW.DGWaypoint.DataSource = VDW.ds.Tables(VDW.latabla)

            Else 'es uno viejo que nos corrigen
                VDW.DGWaypoint.Item(VDW.iMouseDownRow, 0) = w.Nombre
                VDW.DGWaypoint.Item(VDW.iMouseDownRow, 1) = w.Latitud
                VDW.DGWaypoint.Item(VDW.iMouseDownRow, 2) = w.Longitud
                VDW.DGWaypoint.Item(VDW.iMouseDownRow, 3) = w.Altura
                VDW.DGWaypoint.Item(VDW.iMouseDownRow, 4) = w.Descripcion
                VDW.DGWaypoint.Item(VDW.iMouseDownRow, 5) = w.Datum.nombre_datum
                VDW.DGWaypoint.Item(VDW.iMouseDownRow, 6) = w.HyperVinculo
            End If
        Else 'nos crean uno nuevo desde la forma con el mouse
            fpral.desgeoWAYS(w, -1, -1)
        End If
        'escondemos el diálogo de creación del Waypoint
        Me.Close()

    End Sub

    ''' <summary>
    ''' 3.2808333333333333 is 3937/1200 and 0.3048006096012192 is 1200/3937 (the US survey foot), so
    ''' the two factors are inverses. For example, 100 m becomes 328.0833 ft and then 100 m again,
    ''' up to rounding.
    ''' </summary>
    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        Dim alt As Double
        If ComboBox3.SelectedIndex = 1 Then  'hay que convertir de metros a pies
            If metros = True Then
                alt = Double.Parse(TBAltura.Text)
                alt = alt * 3.2808333333333333
                TBAltura.Text = alt
            End If
            metros = False
        Else 'convertimos de pies a metros
            If metros = False Then
                alt = Double.Parse(TBAltura.Text)
                alt = alt * 0.3048006096012192
                TBAltura.Text = alt
            End If
            metros = True
        End If
    End Sub
    Private Sub BtSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        Me.Close()
    End Sub

    Private Sub BtEnlace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtEnlace.Click
        Dim enlace As New OpenFileDialog
        enlace.InitialDirectory = System.Environment.SystemDirectory
        If enlace.ShowDialog() = DialogResult.OK Then
            TBHLink.Text = enlace.FileName
        End If
    End Sub
End Class
