' Part of the main form that turns menu and toolbar commands into actions on the map control
' MapaGrande, and reads GPS sentences from a serial port. The toolbar handler picks one action per
' button and switches the map's mode through TipoMovimiento: 0 drag, 1 waypoint, 2 route, 3 track.
' Creating a route or track asks for a name, adds a named entry to the route or track folders, and
' opens a floating window. Serial input is split into sentences at each line feed and passed to
' tratar_linea, and the field frase1 carries an unfinished sentence from one read to the next.
Option Strict Off
Imports System.Net.Sockets
Imports System.Globalization
Imports System.Threading.Thread
Imports System.Xml.XPath
Imports System.Web.Mail
Imports System.Web
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Graphics
Imports System.net.Sockets.UdpClient
Imports System.Data.SqlClient.SqlConnection
Imports System.math
Imports System.Threading
Imports System.Net.Sockets.TcpClient
Imports System
Imports System.Data.Sql
Imports System.Data.SqlClient

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub MenuButtonItem15_Activate_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuButtonItem15.Activate
        ' Runs the same action as the toolbar's BItemURt button.
        EnviaRt()
    End Sub

    Private Sub MenuButtonItem16_Activate_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuButtonItem16.Activate
        ' Runs the same action as the toolbar's BItemUTr button.
        EnviaTr()
    End Sub

    Private Sub MenuButtonItem17_Activate_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuButtonItem17.Activate
        ' Sets the same mode 1 as the toolbar's BItemCreaWp, but leaves the cursor, the button
        ' check marks and the copiaaAnterior call unchanged.
        Me.MapaGrande.TipoMovimiento = 1
    End Sub

    Private Sub MenuButtonItem27_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuButtonItem27.Activate
        Dim nombre As String
        ' InputBox returns an empty string when the user cancels, and the current date and time is
        ' offered as the default name.
        nombre = InputBox("Escoja el nombre de la nueva ruta", "Nombre de la nueva ruta", Date.Now.ToString)

        ' On cancel or an empty name, the mode, CarpetaRutasActual and the folders are all left as
        ' they were.
        If Not nombre.Equals("") Then 'abre nuevo
            Me.MapaGrande.TipoMovimiento = 2
            CarpetaRutasActual = nombre

            Dim i As Int32
            Dim carp As CarpetasRt
            ' The new route goes into every folder named exactly "Zallalia" (case-sensitive). If
            ' there is none, it is stored nowhere but the mode is still set. TodasCarpRt must not
            ' be Nothing here.
            For i = 0 To TodasCarpRt.Count - 1
                carp = TodasCarpRt(i)
                If carp.Nombre.Equals("Zallalia") Then
                    carp.lasRt.Add(New LasRutas(CarpetaRutasActual))
                End If
            Next

            ' The window gets both toolbars and the map. It is shown without ShowDialog and kept
            ' on top, so this handler returns at once and the user can keep drawing on the map
            ' behind it.
            Dim ventanaRt As New FAcabaDibujarRt(Me.ToolBar1, Me.ToolBar3, Me.MapaGrande)
            ventanaRt.Visible = True
            ventanaRt.TopMost = True
        End If
    End Sub

    Private Sub MenuButtonItem28_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuButtonItem28.Activate
        Dim nombre As String
        ' Track version of the route handler above: mode 3, CarpetaTracksActual and
        ' FAcabaDibujarTr.
        nombre = InputBox("Escoja el nombre del nuevo track", "Nombre del nuevo track", Date.Now.ToString)

        If Not nombre.Equals("") Then 'abre nuevo
            Me.MapaGrande.TipoMovimiento = 3

            CarpetaTracksActual = nombre

            Dim i As Int32
            Dim carp As CarpetasTr
            ' Same rule as for routes: every folder named exactly "Zallalia" gets the track, and
            ' TodasCarpTr must not be Nothing.
            For i = 0 To TodasCarpTr.Count - 1
                carp = TodasCarpTr(i)
                If carp.Nombre.Equals("Zallalia") Then
                    carp.lostr.Add(New LosTracks(CarpetaTracksActual))
                End If
            Next

            Dim ventanaTr As New FAcabaDibujarTr(Me.ToolBar1, Me.ToolBar3, Me.MapaGrande)
            ventanaTr.Visible = True
            ventanaTr.TopMost = True
        End If
    End Sub

    Private Sub Conf_SacaNMEA() Handles Conf.SacaNMEA
        ' Only the width changes, to 240 scaled as the form's auto-scaling scaled the panel's content
        ' (its buttons are 120 wide in the designer), so that under Mono the content is not cut. The
        ' height is kept. The toolbar's BItemNavegac opens the panel here too.
        Me.Panel2.Size = New System.Drawing.Size(240 * BtCerrarPanel2.Width / 120, Me.Panel2.Size.Height)
    End Sub
    Private Sub MBItemRegistra_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MBItemRegistra.Activate
        Dim ventRegistra As New VRegistra
        ventRegistra.ShowDialog(Me)
    End Sub

    Private Sub MButtonDeshaz_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MButtonDeshaz.Activate
        ' The undo step runs in a fixed order: copiaaTodos first, then recalcula, then the
        ' repaint, so the screen shows the recalculated state. Each creation mode calls
        ' copiaaAnterior before it starts.
        Me.MapaGrande.copiaaTodos()
        recalcula()
        Me.MapaGrande.Refresh()
    End Sub

    Private Sub MBItemSacaVentana_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MBItemSacaVentana.Activate
        ' Opens the same dialog as the toolbar's BItemLugares button, passing this form to it.
        Dim sacavent As New VControlF3(Me)
        sacavent.ShowDialog(Me)
    End Sub

    Private Sub ToolBar3_ButtonClick_1(ByVal sender As Object, ByVal e As TD.SandBar.ToolBarItemEventArgs) Handles ToolBar3.ButtonClick

        ' Items are compared by reference, so only the first matching branch runs. A button that
        ' matches no branch does nothing.
        If e.Item Is BItemAbreM Then
            abre_map_Zallalia()

        ElseIf e.Item Is BItemDRt Then
            DescRt()

        ElseIf e.Item Is BItemDTR Then
            DescTr()

        ElseIf e.Item Is BItemDWp Then
            Desc_Wp()

        ElseIf e.Item Is BItemGeorr Then
            Georreferencia()

        ElseIf e.Item Is BItemURt Then
            EnviaRt()

        ElseIf e.Item Is BItemUTr Then
            EnviaTr()

        ElseIf e.Item Is BItemUWp Then
            EnviaWp()

        ElseIf e.Item Is BItemZoomMas Then
            ZoomIn()

        ElseIf e.Item Is BItemZoomMen Then
            ZoomOut()

        ElseIf e.Item Is BItemLupa Then
            Lupa()

        ElseIf e.Item Is BItemVWp Then
            VisorWp()

        ElseIf e.Item Is BItemVTr Then
            VisorTr()

        ElseIf e.Item Is BItemVRt Then
            VisorRt()

        ElseIf e.Item Is BItemPideMap Then
            ' pideMapa runs on its own thread with a Spanish culture whose decimal separator is a
            ' comma and whose group separator is a period, so number formatting and parsing there
            ' do not depend on the machine's culture. Hiloaux is replaced on every click and is
            ' not joined.
            Hiloaux = New Thread(AddressOf pideMapa)
            Dim mainCI As New CultureInfo("es-ES", True)
            mainCI.NumberFormat.CurrencyDecimalSeparator = ","
            mainCI.NumberFormat.CurrencyGroupSeparator = "."
            mainCI.NumberFormat.NumberDecimalSeparator = ","
            mainCI.NumberFormat.NumberGroupSeparator = "."
            mainCI.NumberFormat.PercentDecimalSeparator = ","
            mainCI.NumberFormat.PercentGroupSeparator = "."
            Hiloaux.CurrentCulture = mainCI
            Hiloaux.Start()

        ElseIf e.Item Is BItemIndice Then
            SacaIndice()

        ElseIf e.Item Is BItemMapBlnco Then
            MapaBlnco()

        ElseIf e.Item Is BItemCreaWp Then
            ' BItemDrag, BItemCreaWp, BItemCreaRts and BItemCreaTrk behave as a radio group, and
            ' each branch leaves exactly one of them checked.
            Me.BItemDrag.Checked = False
            Me.BItemCreaWp.Checked = True
            Me.BItemCreaRts.Checked = False
            Me.BItemCreaTrk.Checked = False
            Me.MapaGrande.Cursor = Cursors.Cross
            Me.MapaGrande.TipoMovimiento = 1 'creando un wp

            Me.MapaGrande.copiaaAnterior()

        ElseIf e.Item Is BItemCentra Then
            Me.MapaGrande.centraMapa()
            Me.MapaGrande.Refresh()

        ElseIf e.Item Is BItemCreaRts Then
            Me.BItemDrag.Checked = False
            Me.BItemCreaWp.Checked = False
            Me.BItemCreaRts.Checked = True
            Me.BItemCreaTrk.Checked = False
            ' copiaaAnterior runs before the name prompt, so it also runs when the user then
            ' cancels.
            Me.MapaGrande.copiaaAnterior()

            Dim nombre As String
            nombre = InputBox("Escoja el nombre de la nueva ruta", "Nombre de la nueva ruta", Date.Now.ToString)

            ' On cancel the toolbar goes back to drag mode, with the same settings the BItemDrag
            ' branch applies.
            If nombre.Equals("") Then
                Me.BItemDrag.Checked = True
                Me.BItemCreaWp.Checked = False
                Me.BItemCreaRts.Checked = False
                Me.BItemCreaTrk.Checked = False
                Me.MapaGrande.Cursor = Cursors.Default
                Me.MapaGrande.TipoMovimiento = 0
            Else
                ' Same steps as the MenuButtonItem27 handler, plus the route cursor at the end.
                Me.MapaGrande.TipoMovimiento = 2

                CarpetaRutasActual = nombre

                Dim i As Int32
                Dim carp As CarpetasRt
                For i = 0 To TodasCarpRt.Count - 1
                    carp = TodasCarpRt(i)
                    If carp.Nombre.Equals("Zallalia") Then
                        carp.lasRt.Add(New LasRutas(CarpetaRutasActual))
                    End If
                Next

                Dim ventanaRt As New FAcabaDibujarRt(Me.ToolBar1, Me.ToolBar3, Me.MapaGrande)
                ventanaRt.Visible = True
                ventanaRt.TopMost = True

                Me.MapaGrande.Cursor = Me.MapaGrande.CursorRT
            End If

        ElseIf e.Item Is BItemCreaTrk Then
            Me.BItemDrag.Checked = False
            Me.BItemCreaWp.Checked = False
            Me.BItemCreaRts.Checked = False
            Me.BItemCreaTrk.Checked = True
            Me.MapaGrande.copiaaAnterior()

            Dim nombre As String
            nombre = InputBox("Escoja el nombre del nuevo track", "Nombre del nuevo track", Date.Now.ToString)

            ' On cancel the toolbar goes back to drag mode, as in the route branch.
            If nombre.Equals("") Then
                Me.BItemDrag.Checked = True
                Me.BItemCreaWp.Checked = False
                Me.BItemCreaRts.Checked = False
                Me.BItemCreaTrk.Checked = False
                Me.MapaGrande.Cursor = Cursors.Default
                Me.MapaGrande.TipoMovimiento = 0
            Else
                ' Same steps as the MenuButtonItem28 handler, plus the track cursor at the end.
                Me.MapaGrande.TipoMovimiento = 3
                CarpetaTracksActual = nombre

                Dim i As Int32
                Dim carp As CarpetasTr
                For i = 0 To TodasCarpTr.Count - 1
                    carp = TodasCarpTr(i)
                    If carp.Nombre.Equals("Zallalia") Then
                        carp.lostr.Add(New LosTracks(CarpetaTracksActual))
                    End If
                Next

                Dim ventanaTr As New FAcabaDibujarTr(Me.ToolBar1, Me.ToolBar3, Me.MapaGrande)
                ventanaTr.Visible = True
                ventanaTr.TopMost = True

                Me.MapaGrande.Cursor = Me.MapaGrande.CursorTR
            End If

        ElseIf e.Item Is BItemDrag Then
            ' Drag mode: mode 0 with the default cursor, and the only mode these handlers choose
            ' when a name prompt is cancelled.
            Me.BItemDrag.Checked = True
            Me.BItemCreaWp.Checked = False
            Me.BItemCreaRts.Checked = False
            Me.BItemCreaTrk.Checked = False
            Me.MapaGrande.Cursor = Cursors.Default
            Me.MapaGrande.TipoMovimiento = 0
        ElseIf e.Item Is BItemFTP Then
            SubeArchivoFTP()

        ElseIf e.Item Is BItemFTP2 Then
            BajaArchivosFTP()

        ElseIf e.Item Is BItemGuardaMapa Then
            GuardaMapa()

        ElseIf e.Item Is BItemLugares Then

            Dim sacavent As New VControlF3(Me)
            sacavent.ShowDialog(Me)
        End If

    End Sub

    Private Sub MenuButtonItem9_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuButtonItem9.Activate
        ' srcy and srcx move the map's view by one unit per click, and Refresh repaints it at the
        ' new position.
        Me.MapaGrande.srcy += 1
        Me.MapaGrande.Refresh()
    End Sub

    Private Sub MenuButtonItem10_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuButtonItem10.Activate
        Me.MapaGrande.srcy -= 1
        Me.MapaGrande.Refresh()
    End Sub

    Private Sub MenuButtonItem29_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuButtonItem29.Activate
        Me.MapaGrande.srcx += 1
        Me.MapaGrande.Refresh()
    End Sub

    Private Sub MenuButtonItem30_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuButtonItem30.Activate
        Me.MapaGrande.srcx -= 1
        Me.MapaGrande.Refresh()
    End Sub

    Private Sub BtNavegaWp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtNavegaWp.Click
        ' Shown modally and owned by this form.
        Dim wp As New WaypointsDisponibles
        wp.ShowDialog(Me)
    End Sub

    Private Sub BtCentraNMEA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCentraNMEA.Click
        centraNMEA()
    End Sub

    ''' <summary>
    ''' Centres the view on the pixel position of the last NMEA fix. The panel's size is divided by
    ''' the zoom to get map pixels, and half of that is subtracted. Example: fix x 1000, Panel4
    ''' width 400, zoom 2 gives srcx = 1000 - 400 / 2 / 2 = 900. CInt rounds halves to even.
    ''' </summary>
    Private Sub centraNMEA()

        Try
            Dim pv As Pixel_Valor
            pv = UltimoNMEA

            Dim xm As Integer = pv.pixeles.X
            Dim ym As Integer = pv.pixeles.Y

            Me.MapaGrande.srcx = CInt(xm - Me.Panel4.Width / Me.MapaGrande.Zoom / 2)
            Me.MapaGrande.srcy = CInt(ym - Me.Panel4.Height / Me.MapaGrande.Zoom / 2)

            Me.MapaGrande.Refresh()
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Runs on the UI thread when BtConectaNMEA is clicked. It polls the serial control instead of
    ''' waiting for events, and Application.DoEvents keeps the form responsive between reads.
    ''' </summary>
    Public Sub NMEA2()
        Me.BtCentraNMEA.Focus()

        Dim confTotal As ConfTotalSingleton = ConfTotalSingleton.GetInstance

        ' Only protocol 0 continues. Any other protocol shows a message and stops before the port
        ' is touched.
        If confTotal.TipoProtocolo = 0 Then 'NMEA
        Else
            MsgBox("Debe escoger el protocolo NMEA para continuar en mapa móvil", MsgBoxStyle.Information, Application.ProductName)
            Exit Sub
        End If

        ' Refuses to run when the port is already open, so two reading loops cannot overlap.
        If Me.AxMSComm3.PortOpen Then
            MsgBox("El puerto ya se encuentra abierto", MsgBoxStyle.Information, Application.ProductName)
            Exit Sub
        End If

        Me.AxMSComm3.CommPort = confTotal.puerto
        ' Settings take the form "baud,n,8,1": no parity, 8 data bits and 1 stop bit.
        Dim velocidad As String = CStr(confTotal.Velocidad) + ",n,8,1"
        Me.AxMSComm3.Settings = velocidad
        Me.AxMSComm3.PortOpen = True
        Dim i As Int32
        Dim ceros As Int32
        Dim caract As Char
        ' ok is a field. The loop below ends only when ok becomes True, which nothing in this
        ' method does, or when the timeout check fires.
        ok = False
        ceros = 0

        While Not ok

            Me.ScreenBuffer = Me.ScreenBuffer & Me.AxMSComm3.Input
            Application.DoEvents()
            Thread.Sleep(30)

            ' The buffer is scanned one character at a time. Each line feed closes a sentence and
            ' keeps it, line feed included, in the text passed to tratar_linea. Characters after
            ' the last line feed stay in frase1, so a sentence split across two reads is joined.
            For i = 0 To Me.ScreenBuffer.Length - 1
                caract = ScreenBuffer(i)

                If caract = CStr(vbLf) Then
                    ceros = 0
                    frase1 = frase1 & caract
                    tratar_linea(frase1)
                    frase1 = ""
                Else
                    frase1 = frase1 & caract
                End If
            Next

            ' Clearing the buffer after the scan stops characters from being handled twice.
            Me.ScreenBuffer = ""

            ' ceros is reset at each line feed and then increased once per read. The error fires
            ' after 41 reads in a row with no line feed, at least about 1.2 seconds of 30 ms
            ' sleeps, and the port is then closed.
            ceros = ceros + 1
            If ceros > 40 Then
                MsgBox("Existen problemas entre la comunicación del GPS y su PC, compruebe que el receptor GPS está encendido y sus parámetros de conexión", MsgBoxStyle.Information, Application.ProductName)
                Me.AxMSComm3.PortOpen = False
                Exit Sub
            End If

        End While

    End Sub

    ''' <summary>
    ''' Starts NMEA on a background thread at the lowest priority, with the same comma-decimal
    ''' Spanish culture the map request thread uses.
    ''' </summary>
    Private Sub SacaNMEA()
        Dim hilonmea As New Thread(AddressOf NMEA)
        Dim mainCI As New CultureInfo("es-ES", True)

        mainCI.NumberFormat.CurrencyDecimalSeparator = ","
        mainCI.NumberFormat.CurrencyGroupSeparator = "."
        mainCI.NumberFormat.NumberDecimalSeparator = ","
        mainCI.NumberFormat.NumberGroupSeparator = "."
        mainCI.NumberFormat.PercentDecimalSeparator = ","
        mainCI.NumberFormat.PercentGroupSeparator = "."
        hilonmea.CurrentCulture = mainCI
        hilonmea.Priority = ThreadPriority.Lowest
        hilonmea.Start()
    End Sub

    Private Sub BtConectaNMEA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtConectaNMEA.Click
        NMEA2()
    End Sub

    ''' <summary>
    ''' Splits a given string at line feeds in the same way as NMEA2, using the same frase1 field,
    ''' so fragments from either path join into one sentence.
    ''' </summary>
    Private Sub trata_fr(ByVal frase As String)
        Dim i As Int16
        Dim caract As Char
        For i = 0 To frase.Length - 1
            caract = frase.Chars(i)
            If caract = CStr(vbLf) Then
                Me.frase1 = Me.frase1 & caract
                tratar_linea(Me.frase1)
                Me.frase1 = ""
            Else
                Me.frase1 = Me.frase1 & caract
            End If
        Next
    End Sub

  
End Class
