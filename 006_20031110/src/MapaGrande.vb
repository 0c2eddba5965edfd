' Shows a zoomable, pannable window onto a large map bitmap and draws waypoints, tracks, routes,
' GPS fixes and an area polygon over it, all read from shared collections on Form1. The view is
' set by srcx and srcy, the image pixel at the top-left corner, and by Zoom, the screen pixels per
' image pixel. Each overlay point reaches the screen through (pixel - src) * Zoom, and each
' pointer position goes back through e / Zoom + src. TipoMovimiento chooses what a click does, and
' the mouse handlers pass the resulting image coordinates to methods on the owning Form1. Edge
' zones pan the view one step on release, zoomIn and zoomOut keep the centre fixed, and
' copiaaAnterior and copiaaTodos copy the collections to and from the Anterior* snapshot lists.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Public Class MapaGrande
    Inherits System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Font and black brush used for the waypoint name labels in OnPaint.
    ''' </summary>
    Dim fnt As New System.Drawing.Font("Verdana", 8, FontStyle.Bold)
    Dim bgbrush As New System.Drawing.SolidBrush(Color.Black)
    ''' <summary>
    ''' Owning form, assigned only by New(f); the paint and mouse handlers read its state and call
    ''' its methods.
    ''' </summary>
    Private fr As Form1
    ''' <summary>
    ''' Half widths and heights of the two icons, recomputed each time an icon is replaced.
    ''' </summary>
    Private tam_medioxicowp, tam_medioyicowp, tam_medioxicotr, tam_medioyicotr As Int32
    Public icowp As Bitmap
    Public icotr As Bitmap
    ''' <summary>
    ''' When False, OnPaint does only the base PictureBox painting and returns before drawing the
    ''' map or any overlay.
    ''' </summary>
    Public DibujaBM As Boolean = True
    Public bm As Image
    ''' <summary>
    ''' Screen pixels per image pixel: zoomIn doubles it and zoomOut halves it, so at 2 each image
    ''' pixel covers a 2x2 block on screen.
    ''' </summary>
    Public Zoom As Double = 1
    ''' <summary>
    ''' True from press to release when a drag should pan (mode 0) or stretch the request rectangle
    ''' (mode 4); OnMouseMove takes its drag branches only while this is set.
    ''' </summary>
    Private iMouseDownRow As Boolean = False
    ''' <summary>
    ''' Drag direction flags for the last move: 1 and 2 select the two directions, 0 means no step;
    ''' OnPaint resets both to 0.
    ''' </summary>
    Private mueveizda As Int32 = 0
    Private mueveabajo As Int32 = 0
    ''' <summary>
    ''' Last pointer position in control pixels, or the anchor corner of the rectangle in mode 4.
    ''' Declared as Object, so arithmetic on these is late bound.
    ''' </summary>
    Public ptoxanterior As Object = 0, ptoyanterior As Object = 0
    ''' <summary>
    ''' Image pixel shown at the control's top-left corner; together with Zoom this defines the
    ''' whole view.
    ''' </summary>
    Public srcx As Int32 = 0
    Public srcy As Int32 = 0
    ''' <summary>
    ''' Size of the last drag step, in image pixels.
    ''' </summary>
    Private loquemuevex As Int32 = 0
    Private loquemuevey As Int32 = 0
    Private destrect As New Rectangle
    Private bmpeke As Image
    Private muevepekex As Int32 = 0
    Private muevepekey As Int32 = 0
    ''' <summary>
    ''' Click mode: 0 pans and selects, 1 adds a waypoint, 2 adds a route point, 3 adds a track
    ''' point, 4 drags a rectangle for a map request, 5 places area corners. A confirmed map request
    ''' resets it to 0.
    ''' </summary>
    Public TipoMovimiento As Int32 = 0
    ''' <summary>
    ''' Edge zone under the pointer: 0 inside the map, 5 to 12 for the corners and sides. Any
    ''' nonzero value makes a release pan the view instead of running the click mode.
    ''' </summary>
    Private AnteriortipoMov As Int32 = 0
    Public Mostrar_Wpts As Boolean = True
    Public Mostrar_Rts As Boolean = True
    Public Mostrar_Trks As Boolean = True
    ''' <summary>
    ''' Signed width and height of the rectangle in control pixels, measured from the press point;
    ''' negative when the drag goes left or up.
    ''' </summary>
    Private anxo As Integer = 0
    Private alto As Integer = 0
    Public CursorWP As Cursor
    Public CursorRT As Cursor
    Public CursorTR As Cursor
    ''' <summary>
    ''' Shared settings: ColorNMEA and GrosorNMEA set the pen of the line from the latest GPS fix to
    ''' the chosen waypoint.
    ''' </summary>
    Public Shared ColorTracks As Color = Color.Yellow
    Public Shared ColorRutas As Color = Color.Yellow
    Public Shared ColorNMEA As Color = Color.Yellow
    Public Shared GrosorNMEA As Integer = 2
    ''' <summary>
    ''' Snapshots of the waypoint, route and track folders, filled before an edit and written back
    ''' by copiaaTodos.
    ''' </summary>
    Public AnteriorTodosWp As New ArrayList
    Public AnteriorTodosRt As New ArrayList
    Public AnteriorTodosTr As New ArrayList
    ''' <summary>
    ''' Item under the pointer, set by the hover test in OnMouseMove and read on press and release
    ''' in mode 0.
    ''' </summary>
    Private wpSeleccionado As Waypoint
    Private trkSeleccionado As LosTracks
    Public calculaArea As Boolean = False


#Region " METODOS DE API "

    ''' <summary>
    ''' Loads both icons and the three mode cursors from embedded manifest resources. Waypoints and
    ''' tracks share the same embedded image until cambiaicoswp or cambiaicostr replaces it.
    ''' </summary>
    Public Sub New(ByVal f As Form1)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        icowp = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("_20031110.calibre.gif"))
        tam_medioxicowp = Int(icowp.Width / 2)
        tam_medioyicowp = Int(icowp.Height / 2)
        icotr = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("_20031110.calibre.gif"))
        tam_medioyicotr = Int(icotr.Width / 2)
        tam_medioyicotr = Int(icotr.Width / 2)
        CursorWP = New Cursor(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("_20031110.crwp.cur"))
        CursorRT = New Cursor(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("_20031110.crrt.cur"))
        CursorTR = New Cursor(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("_20031110.crtr.cur"))
        Me.BackColor = Color.White
        fr = f
    End Sub

    ''' <summary>
    ''' Loads a waypoint icon from a file path. If the load fails for any reason, such as a bad path
    ''' or an unreadable format, the embedded default is loaded instead, not the previous icon.
    ''' </summary>
    Public Sub cambiaicoswp(ByVal stricowp As String)
        Try
            icowp = New Bitmap(stricowp)
        Catch ex As Exception
            icowp = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("_20031110.calibre.gif"))
        End Try
        tam_medioxicowp = Int(icowp.Width / 2)
        tam_medioyicowp = Int(icowp.Height / 2)
    End Sub
    Public Sub cambiaicostr(ByVal stricotr As String)
        Try
            icotr = New Bitmap(stricotr)
        Catch ex As Exception
            icotr = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("_20031110.calibre.gif"))
        End Try
        tam_medioxicotr = Int(icotr.Width / 2)
        tam_medioyicotr = Int(icotr.Height / 2)
    End Sub

    ''' <summary>
    ''' fr stays unset here, because only New(f) assigns it, yet the paint and mouse handlers read
    ''' fr.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Draws the layers in this order: the map, the request rectangle, the area polygon, GPS fixes,
    ''' waypoints, tracks, then routes, so each later layer is painted over the earlier ones.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal pe As PaintEventArgs)
        MyBase.OnPaint(pe)
        If Not DibujaBM Then Exit Sub
        Dim i As Integer
        Dim i2 As Integer

        Dim g As Graphics = pe.Graphics
        Try
            destrect = New Rectangle(0, 0, Me.Width, Me.Height)

            ' Example: with an 800x600 control, Zoom 2 and srcx 500, the source is 400 image
            ' pixels wide starting at x 500, stretched to fill 800 screen pixels.
            Dim srcrect As New Rectangle(srcx, srcy, CInt(Width / Zoom), CInt(Height / Zoom))  ' cutting region of the original image
            Dim imgattributes As New System.Drawing.Imaging.ImageAttributes()
            Dim cm As New System.Drawing.Imaging.ColorMatrix()
            'GREY SCALE MATRIX
            cm.Matrix00 = cm.Matrix11 = cm.Matrix22 = 0.99
            cm.Matrix33 = cm.Matrix44 = 1
            cm.Matrix40 = cm.Matrix41 = cm.Matrix42 = 0.04

            imgattributes.SetColorMatrix(cm)
            ' This sits inside the Try, so if bm is Nothing or the draw fails, the overlays are
            ' still painted, but the direction flags below are not reset.
            g.DrawImage(bm, destrect, srcrect, GraphicsUnit.Pixel)
            mueveabajo = 0
            mueveizda = 0
        Catch ex As Exception

        End Try

        Dim i3 As Integer = 0
        Dim p As New Pen(Color.Black)
        ' The rectangle is rebuilt with a positive size. Example: anchor x 100 and anxo -40 give
        ' left 60 and width 40.
        If TipoMovimiento = 4 Then
            Dim ptoxhasta As Integer = CInt(ptoxanterior)
            If anxo < 0 Then
                ptoxhasta = ptoxhasta + anxo
            End If
            Dim ptoyhasta As Integer = CInt(ptoyanterior)
            If alto < 0 Then
                ptoyhasta = ptoyhasta + alto
            End If
            g.DrawRectangle(p, ptoxhasta, ptoyhasta, Math.Abs(anxo), Math.Abs(alto))
        End If


        ' The gradient is defined over a 20x10 rectangle and repeats across the whole polygon.
        Dim area As New Rectangle(0, 0, 20, 10)
        p = New Pen(Color.Black)
        Dim lgb As LinearGradientBrush
        lgb = New LinearGradientBrush(area, Color.Blue, Color.Transparent, LinearGradientMode.BackwardDiagonal)
        ' The array is sized to the number of area points, so it is empty when there are none.
        Dim ptosarea(Form1.PtosArea.Count - 1) As System.Drawing.PointF
        Dim otropto As PtoArea
        For i = 0 To Form1.PtosArea.Count - 1
            otropto = CType(Form1.PtosArea(i), PtoArea)
            ' Image to screen transform. Example: posx 650, srcx 500, Zoom 2 gives screen x 300.
            ptosarea(i) = New PointF((otropto.posx - srcx) * Zoom, (otropto.posy - srcy) * Zoom)
            ' Each corner gets a 21x21 box centred on it, which is why 10 is subtracted.
            g.DrawRectangle(p, ptosarea(i).X - 10, ptosarea(i).Y - 10, 21, 21)
        Next

        Try
            ' Any exception from FillPolygon is swallowed so that the remaining layers still draw.
            g.FillPolygon(lgb, ptosarea)
        Catch ex As Exception
        End Try


        Dim elbmp As Pixel_Valor
        Dim dondeierojocordenadas As Point
        Dim dondeierojocordenadas1 As Point
        ' si estamos en NMEA, 
        If Form1.ModoNMEA Then
            Try
                ' Draws a line between the last two fixes, then draws every stored fix with the
                ' waypoint icon. If one of these fixes is missing, the exception ends only this
                ' GPS block.
                elbmp = Form1.UltimoNMEA
                dondeierojocordenadas = New Point((elbmp.pixeles.X - srcx) * Zoom, (elbmp.pixeles.Y - srcy) * Zoom)
                elbmp = Form1.PenultimoNMEA                             'le cogemos el anterior
                dondeierojocordenadas1 = New Point((elbmp.pixeles.X - srcx) * Zoom, (elbmp.pixeles.Y - srcy) * Zoom)
                g.DrawLine(p, dondeierojocordenadas.X, dondeierojocordenadas.Y, dondeierojocordenadas1.X, _
                      dondeierojocordenadas1.Y)
                For i = 0 To Form1.TodosNMEA.Count - 1
                    elbmp = CType(Form1.TodosNMEA(i), Pixel_Valor)
                    dondeierojocordenadas = New Point((elbmp.pixeles.X - srcx) * Zoom, (elbmp.pixeles.Y - srcy) * Zoom)
                    g.DrawImage(icowp, dondeierojocordenadas.X - 10, dondeierojocordenadas.Y - 10, (21), (21))
                Next
                If Form1.NavegaAWp Then
                    Dim junio As New Point((Form1.WpElegido.pixeles.X - srcx) * Zoom, (Form1.WpElegido.pixeles.Y - srcy) * Zoom)
                    g.DrawLine(New Pen(ColorNMEA, GrosorNMEA), dondeierojocordenadas.X, dondeierojocordenadas.Y, junio.X, junio.Y)
                End If
            Catch ex As Exception
            End Try
        End If

        Dim dondeierojocordenadas4 As Point
        Dim dondeierojocordenadas5 As Point
        '*****WPTS
        p = New Pen(ColorTracks)
        If Mostrar_Wpts Then
            For i2 = 0 To Form1.TodasCarpetas.Count - 1
                Dim smc As CarpetasWp = CType(Form1.TodasCarpetas.Item(i2), CarpetasWp)
                For i = 0 To smc.loswp.Count - 1
                    Dim miwp As Waypoint = CType(smc.loswp.Item(i), Waypoint)
                    dondeierojocordenadas4 = New Point((miwp.pixeles.X - srcx) * Zoom, (miwp.pixeles.Y - srcy) * Zoom)
                    g.DrawImage(icowp, dondeierojocordenadas4.X - 10, _
                          dondeierojocordenadas4.Y - 10, (21), (21))
                    ' The label is placed 15 pixels right of the point and 8 up, beside the 21x21
                    ' icon.
                    g.DrawString(miwp.Nombre, fnt, bgbrush, (dondeierojocordenadas4.X + 15), (dondeierojocordenadas4.Y - 8))
                Next
            Next
        End If
        '****TRACKS

        p.Color = ColorTracks
        If Mostrar_Trks Then
            For i2 = 0 To Form1.TodasCarpTr.Count - 1
                Dim smc As CarpetasTr = CType(Form1.TodasCarpTr.Item(i2), CarpetasTr)

                ' Each track uses its own ColorRt. From the second point on, a segment joins the
                ' previous point to the current one, and the icon is drawn after the segment so it
                ' sits on top of the line.
                For i = 0 To smc.lostr.Count - 1
                    Dim lanuevaruta As ArrayList = CType(smc.lostr.Item(i), LosTracks).ListaTrack
                    p.Color = (CType(smc.lostr.Item(i), LosTracks).ColorRt)
                    For i3 = 0 To lanuevaruta.Count - 1
                        Dim nuevopto As Track = CType(lanuevaruta.Item(i3), Track)
                        dondeierojocordenadas4 = New Point((nuevopto.pixeles.X - srcx) * Zoom, (nuevopto.pixeles.Y - srcy) * Zoom)
                        If i3 <> 0 Then
                            Dim nuevopto2 As Track = CType(lanuevaruta.Item(i3 - 1), Track)
                            dondeierojocordenadas5 = New Point((nuevopto2.pixeles.X - srcx) * Zoom, (nuevopto2.pixeles.Y - srcy) * Zoom)
                            g.DrawLine(p, dondeierojocordenadas5.X, dondeierojocordenadas5.Y, dondeierojocordenadas4.X, _
                             dondeierojocordenadas4.Y)

                        End If
                        g.DrawImage(icotr, dondeierojocordenadas4.X - 10, _
                            dondeierojocordenadas4.Y - 10, (21), (21))
                    Next
                Next
            Next
        End If
        p.Color = ColorRutas
        ' Runs only while unregistered. nodemo is set first so that the expiry message appears
        ' once, when TickCount has moved more than 1800000 past SplashScreen.tiempo.
        If Not SplashScreen.nodemo Then
            If System.Environment.TickCount - SplashScreen.tiempo > 1800000 Then
                SplashScreen.nodemo = True
                MsgBox("El tiempo de prueba ha expirado, por favor registre su producto ", MsgBoxStyle.Information, Application.ProductName)
                System.Diagnostics.Process.Start("xdg-open", "http://www.Zallalia.com/")
                fr.Close()
                ' Under Mono a window that a modal dialog has disabled ignores Close: the dialogs are
                ' closed, and the window once they have returned.
                Dim cierre As New Windows.Forms.Timer
                AddHandler cierre.Tick, Sub()
                                            ' OpenForms is copied into an ArrayList first, because
                                            ' closing a form removes it from OpenForms while the
                                            ' loop runs.
                                            For Each d As Form In New ArrayList(Application.OpenForms)
                                                If d.Modal Then d.Close()
                                            Next
                                            If fr.Enabled Then cierre.Stop() : fr.Close()
                                        End Sub
                ' The timer starts only if fr is still disabled after Close. Each tick closes the
                ' modal forms, and once fr is enabled again the timer stops and fr is closed.
                If Not fr.Enabled Then cierre.Start()
            End If
        End If
        '***RUTAS
        If Mostrar_Rts Then
            ' Routes are drawn like tracks, but their vertices are Waypoints drawn with icowp, and
            ' each route uses its own ColorRt.
            For i2 = 0 To Form1.TodasCarpRt.Count - 1
                Dim smc As CarpetasRt = CType(Form1.TodasCarpRt.Item(i2), CarpetasRt)
                For i = 0 To smc.lasRt.Count - 1
                    Dim lanuevaruta As ArrayList = CType(smc.lasRt.Item(i), LasRutas).ListaRutas
                    p.Color = (CType(smc.lasRt.Item(i), LasRutas).ColorRt)
                    For i3 = 0 To lanuevaruta.Count - 1
                        Dim nuevopto As Waypoint = CType(lanuevaruta.Item(i3), Waypoint)
                        dondeierojocordenadas5 = New Point((nuevopto.pixeles.X - srcx) * Zoom, (nuevopto.pixeles.Y - srcy) * Zoom)
                        If i3 <> 0 Then
                            Dim nuevopto2 As Waypoint = CType(lanuevaruta.Item(i3 - 1), Waypoint)
                            dondeierojocordenadas4 = New Point((nuevopto2.pixeles.X - srcx) * Zoom, (nuevopto2.pixeles.Y - srcy) * Zoom)
                            g.DrawLine(p, dondeierojocordenadas4.X, dondeierojocordenadas4.Y, dondeierojocordenadas5.X, _
                                   dondeierojocordenadas5.Y)
                        End If
                        g.DrawImage(icowp, dondeierojocordenadas5.X - 10, _
                            dondeierojocordenadas5.Y - 10, (21), (21))
                    Next
                Next
            Next
        End If
        ' While the overview shows, it is redrawn with the view's rectangle.
        If fr.pintaLupa Then fr.lpconcuadrado.Refresh()
    End Sub
#End Region

#Region "Metodos personalizados"
    ''' <summary>
    ''' Scans every waypoint, track point and route point for the minimum and maximum X and Y of
    ''' pixeles.
    ''' </summary>
    Public Sub reposiciona()
        Dim i, i2 As Integer
        Dim recx As Integer = 0
        Dim miniX As Integer = 10000
        Dim lyiic, mxiic, myiic As Integer
        For i2 = 0 To Form1.TodasCarpetas.Count - 1
            Dim smc As CarpetasWp = CType(Form1.TodasCarpetas.Item(i2), CarpetasWp)
            ' 10000 in miniX marks that no point has been seen yet: the first non-empty list seeds
            ' all four bounds from its first point, and later lists skip this step.
            If smc.loswp.Count > 0 And miniX = 10000 Then ''si es le primer punto, alfinal te sobreescribe
                Dim uno As Waypoint = CType(smc.loswp.Item(0), Waypoint)
                miniX = uno.pixeles.X
                lyiic = uno.pixeles.Y
                mxiic = uno.pixeles.X
                myiic = uno.pixeles.Y
            End If
            For recx = 0 To smc.loswp.Count - 1
                Dim unw As Waypoint = CType(smc.loswp.Item(recx), Waypoint)
                ' ElseIf is enough here because, once the bounds are seeded, min is never greater
                ' than max, so a single value cannot extend both of them.
                If miniX > unw.pixeles.X Then
                    miniX = unw.pixeles.X
                ElseIf mxiic < unw.pixeles.X Then
                    mxiic = unw.pixeles.X
                End If
                If lyiic > unw.pixeles.Y Then
                    lyiic = unw.pixeles.Y
                ElseIf myiic < unw.pixeles.Y Then
                    myiic = unw.pixeles.Y
                End If
            Next
        Next

        ' Track points and route points extend the same bounds in the same way.
        For i2 = 0 To Form1.TodasCarpTr.Count - 1
            Dim smc As CarpetasTr = CType(Form1.TodasCarpTr.Item(i2), CarpetasTr)
            For i = 0 To smc.lostr.Count - 1
                Dim listic As ArrayList = CType(smc.lostr.Item(i), LosTracks).ListaTrack
                If listic.Count > 0 And miniX = 10000 Then ''si es le primer punto, alfinal te sobreescribe
                    Dim uno As Track = CType(listic.Item(0), Track)
                    miniX = uno.pixeles.X
                    lyiic = uno.pixeles.Y
                    mxiic = uno.pixeles.X
                    myiic = uno.pixeles.Y
                End If
                For recx = 0 To listic.Count - 1
                    Dim unw As Track = CType(listic.Item(recx), Track)
                    If miniX > unw.pixeles.X Then
                        miniX = unw.pixeles.X
                    ElseIf mxiic < unw.pixeles.X Then
                        mxiic = unw.pixeles.X
                    End If
                    If lyiic > unw.pixeles.Y Then
                        lyiic = unw.pixeles.Y
                    ElseIf myiic < unw.pixeles.Y Then
                        myiic = unw.pixeles.Y
                    End If
                Next
            Next
        Next

        For i2 = 0 To Form1.TodasCarpRt.Count - 1
            Dim smc As CarpetasRt = CType(Form1.TodasCarpRt.Item(i2), CarpetasRt)
            For i = 0 To smc.lasRt.Count - 1
                Dim listic As ArrayList = CType(smc.lasRt.Item(i), LasRutas).ListaRutas
                If listic.Count > 0 And miniX = 10000 Then ''si es le primer punto, alfinal te sobreescribe
                    Dim uno As Waypoint = CType(listic.Item(0), Waypoint)
                    miniX = uno.pixeles.X
                    lyiic = uno.pixeles.Y
                    mxiic = uno.pixeles.X
                    myiic = uno.pixeles.Y
                End If
                For recx = 0 To listic.Count - 1
                    Dim unw As Waypoint = CType(listic.Item(recx), Waypoint)
                    If miniX > unw.pixeles.X Then
                        miniX = unw.pixeles.X
                    ElseIf mxiic < unw.pixeles.X Then
                        mxiic = unw.pixeles.X
                    End If
                    If lyiic > unw.pixeles.Y Then
                        lyiic = unw.pixeles.Y
                    ElseIf myiic < unw.pixeles.Y Then
                        myiic = unw.pixeles.Y
                    End If
                Next
            Next
        Next

    End Sub

#End Region


    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' In mode 0 a pan starts only when nothing is hovered. Otherwise the click is left to
        ' OnMouseUp, which opens the dialog for the hovered item. The press point is stored in
        ' both cases.
        If TipoMovimiento = 0 Then
            If wpSeleccionado Is Nothing And trkSeleccionado Is Nothing Then
                iMouseDownRow = True
                Me.Cursor = New Cursor(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("_20031110.4way03.cur"))
            End If
            ptoxanterior = e.X
            ptoyanterior = e.Y
        ElseIf TipoMovimiento = 4 Then
            ' Anchors the map-request rectangle at the press point; OnMouseMove then stretches it.
            iMouseDownRow = True
            ptoxanterior = e.X
            ptoyanterior = e.Y
        ElseIf TipoMovimiento = 5 Then
            ' Area corners are placed on release, in OnMouseUp, not here.
            iMouseDownRow = True
        End If
    End Sub
    ''' <summary>
    ''' Waypoint folders are copied element by element through DeepClone. Track and route folders
    ''' are rebuilt with new folder and list objects, but ArrayList.Clone is shallow, so the
    ''' snapshot shares its Track and Waypoint objects with the live data. It keeps the list
    ''' contents safe, but not edits made to a point's fields.
    ''' </summary>
    Public Sub copiaaAnterior()
        AnteriorTodosWp = DeepClone(Form1.TodasCarpetas)
        AnteriorTodosTr = New ArrayList
        Dim i2, i3, i4 As Integer

        For i2 = 0 To Form1.TodasCarpTr.Count - 1
            Dim smc As CarpetasTr = CType(Form1.TodasCarpTr.Item(i2), CarpetasTr)
            Dim lc As New CarpetasTr(smc.Nombre)
            For i3 = 0 To smc.lostr.Count - 1
                Dim lt As New LosTracks(CType(smc.lostr(i3), LosTracks).Nombre)
                ' Only the name and the point list are carried over; every other property of the
                ' new LosTracks comes from its constructor.
                lt.ListaTrack = CType(CType(smc.lostr(i3), LosTracks).ListaTrack.Clone(), ArrayList)
                lc.lostr.Add(lt)
            Next
            AnteriorTodosTr.Add(lc)
        Next
        AnteriorTodosRt = New ArrayList
        For i2 = 0 To Form1.TodasCarpRt.Count - 1
            Dim smc As CarpetasRt = CType(Form1.TodasCarpRt.Item(i2), CarpetasRt)
            Dim lc As New CarpetasRt(smc.Nombre)
            For i4 = 0 To smc.lasRt.Count - 1
                Dim lt As New LasRutas(CType(smc.lasRt(i4), LasRutas).Nombre)
                lt.ListaRutas = CType(CType(smc.lasRt(i4), LasRutas).ListaRutas.Clone(), ArrayList)
                lc.lasRt.Add(lt)
            Next
            AnteriorTodosRt.Add(lc)
        Next

    End Sub
    ''' <summary>
    ''' Reverses copiaaAnterior. Fresh copies are built from the snapshots rather than handing them
    ''' over, so the same snapshot can be restored more than once.
    ''' </summary>
    Public Sub copiaaTodos()
        Form1.TodasCarpetas = DeepClone(AnteriorTodosWp)
        Form1.TodasCarpTr = New ArrayList
        Dim i2, i3, i4 As Integer

        For i2 = 0 To AnteriorTodosTr.Count - 1
            Dim smc As CarpetasTr = CType(AnteriorTodosTr.Item(i2), CarpetasTr)
            Dim lc As New CarpetasTr(smc.Nombre)
            For i3 = 0 To smc.lostr.Count - 1
                Dim lt As New LosTracks(CType(smc.lostr(i3), LosTracks).Nombre)
                lt.ListaTrack = CType(CType(smc.lostr(i3), LosTracks).ListaTrack.Clone(), ArrayList)
                lc.lostr.Add(lt)
            Next
            Form1.TodasCarpTr.Add(lc)
        Next
        Form1.TodasCarpRt = New ArrayList
        For i2 = 0 To AnteriorTodosRt.Count - 1
            Dim smc As CarpetasRt = CType(AnteriorTodosRt.Item(i2), CarpetasRt)
            Dim lc As New CarpetasRt(smc.Nombre)
            For i4 = 0 To smc.lasRt.Count - 1
                Dim lt As New LasRutas(CType(smc.lasRt(i4), LasRutas).Nombre)
                lt.ListaRutas = CType(CType(smc.lasRt(i4), LasRutas).ListaRutas.Clone, ArrayList)
                lc.lasRt.Add(lt)
            Next
            Form1.TodasCarpRt.Add(lc)
        Next
    End Sub
    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Releasing ends any drag and repaints. If the pointer is in an edge zone, the view pans
        ' by one step and the click mode is skipped.
        iMouseDownRow = False
        Me.Refresh()
        If AnteriortipoMov <> 0 Then
            If AnteriortipoMov = 5 Then ' NW
                ' Diagonal zones combine one vertical step and one horizontal step.
                MueveN()
                MueveW()
                Me.Refresh()
            ElseIf AnteriortipoMov = 6 Then 'NE
                MueveN()
                MueveE()
                Me.Refresh()
            ElseIf AnteriortipoMov = 7 Then 'SE
                MueveS()
                MueveE()
                Me.Refresh()
            ElseIf AnteriortipoMov = 8 Then 'SW
                MueveS()
                MueveW()
                Me.Refresh()
            ElseIf AnteriortipoMov = 9 Then 'W
                MueveW()
                Me.Refresh()

            ElseIf AnteriortipoMov = 10 Then 'N
                MueveN()
                Me.Refresh()
            ElseIf AnteriortipoMov = 11 Then 'E
                MueveE()
                Me.Refresh()
            ElseIf AnteriortipoMov = 12 Then 'S
                MueveS()
                Me.Refresh()
            End If
        Else
            If TipoMovimiento = 1 Then
                ' Form1 keeps latitude and longitude as magnitudes with separate sign flags, so
                ' the sign is applied here. This same pattern repeats in modes 3 and 2.
                Dim latitud As Double
                Dim longitud As Double

                If fr.latitud_negativa Then
                    latitud = -fr.latitud
                Else
                    latitud = fr.latitud
                End If
                If fr.longitud_negativa Then
                    longitud = -fr.longitud
                Else
                    longitud = fr.longitud
                End If
                AnteriorTodosWp = New ArrayList
                Dim i As Integer = 0
                For i = 0 To Form1.TodasCarpetas.Count - 1
                    AnteriorTodosWp.Add(Form1.TodasCarpetas(i))
                Next
                AnteriorTodosWp = DeepClone(Form1.TodasCarpetas)
                ' The waypoint dialog opens modally with this control as owner, after the waypoint
                ' folders have been snapshotted.
                Dim quiero As New CreaWp(fr, latitud, longitud, fr.LbDatum.Text)
                quiero.ShowDialog(Me)

            ElseIf TipoMovimiento = 3 Then
                Dim latitud As Double
                Dim longitud As Double

                If fr.latitud_negativa Then
                    latitud = -fr.latitud
                Else
                    latitud = fr.latitud
                End If
                If fr.longitud_negativa Then
                    longitud = -fr.longitud
                Else
                    longitud = fr.longitud
                End If
                Dim nuevotrack As New Track
                ' The datum is found by matching its name to the text of fr.LbDatum. If no name
                ' matches, the point keeps whatever Datum the Track constructor gave it.
                Dim ltd As New vitacora.Lista_datum
                For i2 = 0 To ltd.Lista.Length - 1
                    Dim lds = ltd.Lista(i2)
                    If lds.nombre_datum.Equals(fr.LbDatum.Text) Then
                        nuevotrack.Datum = lds
                        Exit For
                    End If
                Next
                nuevotrack.Latitud = latitud
                nuevotrack.Longitud = longitud
                ' The tracks are snapshotted before desgeoTRACKS receives the new point.
                AnteriorTodosTr = New ArrayList
                For i2 = 0 To Form1.TodasCarpTr.Count - 1
                    Dim smc As CarpetasTr = CType(Form1.TodasCarpTr.Item(i2), CarpetasTr)
                    Dim lc As New CarpetasTr(smc.Nombre)
                    For i3 = 0 To smc.lostr.Count - 1
                        Dim lt As New LosTracks(CType(smc.lostr(i3), LosTracks).Nombre)
                        lt.ListaTrack = CType(CType(smc.lostr(i3), LosTracks).ListaTrack.Clone(), ArrayList)
                        lc.lostr.Add(lt)
                    Next
                    AnteriorTodosTr.Add(lc)
                Next
                fr.desgeoTRACKS(nuevotrack, True)
            ElseIf TipoMovimiento = 2 Then
                Dim latitud As Double
                Dim longitud As Double

                If fr.latitud_negativa Then
                    latitud = -fr.latitud
                Else
                    latitud = fr.latitud
                End If
                If fr.longitud_negativa Then
                    longitud = -fr.longitud
                Else
                    longitud = fr.longitud
                End If
                Dim nuevotrack As New Waypoint
                nuevotrack.HyperVinculo = ""
                Dim ltd As New vitacora.Lista_datum
                For i2 = 0 To ltd.Lista.Length - 1
                    Dim lds = ltd.Lista(i2)
                    If lds.nombre_datum.Equals(fr.LbDatum.Text) Then
                        nuevotrack.Datum = lds
                        Exit For
                    End If
                Next
                nuevotrack.Latitud = latitud
                nuevotrack.Longitud = longitud
                ' The routes are snapshotted before the dialog for adding a route point opens.
                AnteriorTodosRt = New ArrayList
                For i2 = 0 To Form1.TodasCarpRt.Count - 1
                    Dim smc As CarpetasRt = CType(Form1.TodasCarpRt.Item(i2), CarpetasRt)
                    Dim lc As New CarpetasRt(smc.Nombre)
                    For i3 = 0 To smc.lasRt.Count - 1
                        Dim lt As New LasRutas(CType(smc.lasRt(i3), LasRutas).Nombre)
                        lt.ListaRutas = CType(CType(smc.lasRt(i3), LasRutas).ListaRutas.Clone(), ArrayList)
                        lc.lasRt.Add(lt)
                    Next
                    AnteriorTodosRt.Add(lc)
                Next
                Dim quiero As New CreaPtoRutaPulsando(fr, latitud, longitud, fr.LbDatum.Text)
                ' Suggests a name for the new route point from the size of the current route in
                ' the folder with that fixed name.
                For i3 = 0 To Form1.TodasCarpRt.Count - 1
                    Dim smc As CarpetasRt = CType(Form1.TodasCarpRt.Item(i3), CarpetasRt)
                    If smc.Nombre.Equals("Zallalia") Then
                        For i4 = 0 To smc.lasRt.Count - 1
                            If CType(smc.lasRt(i4), LasRutas).Nombre.Equals(Form1.CarpetaRutasActual) Then
                                ' & binds more loosely than +, so Count + 1 is computed first: a
                                ' route with 3 points gives "WP_R4". If several routes match, the
                                ' last one sets the text.
                                quiero.TBNombre.Text = "WP_R" & CType(smc.lasRt(i4), LasRutas).ListaRutas.Count + 1
                            End If
                        Next
                    End If
                Next
                quiero.ShowDialog(Me)
            ElseIf TipoMovimiento = 4 Then
                Dim leemsg = "Se va a proceder a pedir un mapa de la zona marcada." & vbNewLine & "¿Desea Continuar ?"
                Dim leq As MsgBoxResult = MsgBox(leemsg, MsgBoxStyle.OKCancel, Application.ProductName)
                If leq = MsgBoxResult.Ok Then
                    ' Normalises the rectangle to a top-left corner and a positive size. Example:
                    ' anchor 100 with anxo -40 becomes anchor 60 with anxo 40.
                    If anxo < 0 Then
                        ptoxanterior = ptoxanterior + anxo
                        anxo = 0 - anxo

                    End If
                    If alto < 0 Then
                        ptoyanterior = ptoyanterior + alto
                        alto = 0 - alto
                    End If
                    ' Converts the corners to image pixels. Example: Zoom 2, srcx 500, srcy 100,
                    ' corner (60,20) and size 40x30 give (530,110) to (550,125).
                    fr.pideMapa((ptoxanterior / Zoom + srcx), (ptoyanterior / Zoom + srcy), (anxo / Zoom + ptoxanterior / Zoom + srcx), (alto / Zoom + ptoyanterior / Zoom + srcy))

                    ' Only a confirmed request returns to mode 0; Cancel clears the rectangle and
                    ' stays in mode 4.
                    TipoMovimiento = 0
                Else
                    anxo = 0
                    alto = 0
                    ptoxanterior = 0
                    ptoyanterior = 0
                End If
            ElseIf TipoMovimiento = 5 And e.Button = MouseButtons.Left Then
                ' An area corner is added at the image coordinates of the release, for the left
                ' button only.
                fr.desgeoPArea(e.X / Zoom + srcx, e.Y / Zoom + srcy)

            ElseIf TipoMovimiento = 0 Then
                ' If both a waypoint and a track are hovered, both dialogs open one after the
                ' other. The track viewer is owned by fr, not by this control.
                If Not wpSeleccionado Is Nothing Then
                    Dim cera As New CreaWpDeMano(fr, wpSeleccionado)
                    cera.ShowDialog(Me)
                End If
                If Not trkSeleccionado Is Nothing Then
                    Dim cera As New VisorDatosTr(fr)
                    cera.ShowDialog(fr)
                    trkSeleccionado.seleccionado = True

                End If
                Me.Cursor = Cursors.Arrow
            End If
            fr.MapaGrande.Refresh()
        End If

    End Sub
    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        If iMouseDownRow And TipoMovimiento = 0 Then
            ' Each drag step moves the source the opposite way to the pointer, so the map follows
            ' it. Example: Zoom 2, pointer from x 100 to 110 gives loquemuevex 5 and srcx
            ' decreases by 5. Steps under half an image pixel round to 0.
            If e.X > ptoxanterior Then
                mueveizda = 2
                loquemuevex = (e.X - ptoxanterior) / Zoom
            ElseIf e.X < ptoxanterior Then
                mueveizda = 1
                loquemuevex = (ptoxanterior - e.X) / Zoom
            End If
            If e.Y > ptoyanterior Then
                mueveabajo = 2
                loquemuevey = (e.Y - ptoyanterior) / Zoom
            ElseIf e.Y < ptoyanterior Then
                mueveabajo = 1
                loquemuevey = (ptoyanterior - e.Y) / Zoom
            End If

            ' The pointer is stored so that the next event measures only its own movement.
            ptoxanterior = e.X
            ptoyanterior = e.Y
            Dim ol, ol2 As Object
            ol = srcx
            ol2 = srcy
            If mueveabajo = 1 Then
                srcy = srcy + loquemuevey
            ElseIf mueveabajo = 2 Then
                srcy = srcy - loquemuevey
            End If
            If mueveizda = 1 Then
                srcx = srcx + loquemuevex
            ElseIf mueveizda = 2 Then
                srcx = srcx - loquemuevex
            End If
            ' The paint shows the step and clears the direction flags, so a move along one axis
            ' does not repeat the last step along the other.
            Me.Refresh()
        ElseIf iMouseDownRow And TipoMovimiento = 4 Then
            ' The rectangle size is recomputed from the anchor on every move; the paint draws it.
            anxo = e.X - ptoxanterior
            alto = e.Y - ptoyanterior
            Me.Refresh()
        Else


            ' The edge zones are 15 pixels deep. Corners are tested before sides, so a corner wins
            ' where two sides overlap.
            If e.X < 15 And e.Y < 15 Then
                AnteriortipoMov = 5 ' NW
                Me.Cursor = System.Windows.Forms.Cursors.PanNW
            ElseIf e.Y < 15 And e.X > Me.Width - 15 Then
                AnteriortipoMov = 6 ' NE
                Me.Cursor = System.Windows.Forms.Cursors.PanNE
            ElseIf e.Y > (Me.Height - 15) And e.X > (Me.Width - 15) Then
                AnteriortipoMov = 7 ' SE
                Me.Cursor = System.Windows.Forms.Cursors.PanSE
            ElseIf e.Y > (Me.Height - 15) And e.X < 15 Then
                AnteriortipoMov = 8 ' SW
                Me.Cursor = System.Windows.Forms.Cursors.PanSW
            ElseIf e.X < 15 Then
                AnteriortipoMov = 9 ' W
                Me.Cursor = System.Windows.Forms.Cursors.PanWest

            ElseIf e.Y < 15 Then
                AnteriortipoMov = 10 ' N
                Me.Cursor = System.Windows.Forms.Cursors.PanNorth
            ElseIf e.X > Me.Width - 15 Then
                AnteriortipoMov = 11 ' E
                Me.Cursor = System.Windows.Forms.Cursors.PanEast

            ElseIf e.Y > Me.Height - 15 Then
                AnteriortipoMov = 12   ' S
                Me.Cursor = System.Windows.Forms.Cursors.PanSouth
            ElseIf AnteriortipoMov <> 0 Then
                AnteriortipoMov = 0
                If TipoMovimiento = 0 Then
                    Me.Cursor = System.Windows.Forms.Cursors.Arrow
                ElseIf TipoMovimiento = 1 Then
                    Me.Cursor = Cursors.Cross
                ElseIf TipoMovimiento = 2 Then
                    Me.Cursor = CursorRT
                ElseIf TipoMovimiento = 3 Then
                    Me.Cursor = CursorTR
                ElseIf TipoMovimiento = 4 Then
                    Me.Cursor = Cursors.NoMove2D
                ElseIf TipoMovimiento = 5 Then
                    Me.Cursor = Cursors.NoMove2D
                End If

            End If
            ' Hit test in image pixels with a box of ±5/Zoom around each point, which is ±5 screen
            ' pixels at any zoom; at Zoom 2 that is ±2.5 image pixels. When several points match,
            ' the last one wins.
            Dim trobo As Boolean = False
            For i2 = 0 To Form1.TodasCarpetas.Count - 1
                Dim smc As CarpetasWp = CType(Form1.TodasCarpetas.Item(i2), CarpetasWp)

                For i = 0 To smc.loswp.Count - 1
                    Dim miwp As Waypoint = CType(smc.loswp.Item(i), Waypoint)
                    If (e.X / Zoom + srcx) > (miwp.pixeles.X - 5 / Zoom) _
                        And (e.X / Zoom + srcx) < miwp.pixeles.X + 5 / Zoom _
                        And (e.Y / Zoom + srcy) > miwp.pixeles.Y - 5 / Zoom _
                        And (e.Y / Zoom + srcy) < miwp.pixeles.Y + 5 / Zoom _
                        Then
                        wpSeleccionado = miwp
                        trobo = True
                    End If
                Next
            Next
            ' A waypoint hit in mode 0 reports the coordinates and returns without testing routes
            ' or tracks.
            If trobo And TipoMovimiento = 0 Then
                Me.Cursor = System.Windows.Forms.Cursors.Hand
                fr.dgeoref((e.X / Zoom + srcx), (e.Y / Zoom + srcy))
                Exit Sub
            ElseIf TipoMovimiento = 0 Then
                Me.Cursor = System.Windows.Forms.Cursors.Arrow
                wpSeleccionado = Nothing
                trkSeleccionado = Nothing
            Else
                wpSeleccionado = Nothing
                trkSeleccionado = Nothing
            End If
            ' A hovered route point is also stored in wpSeleccionado, so clicking it opens the
            ' same waypoint dialog.
            For i2 = 0 To Form1.TodasCarpRt.Count - 1
                Dim smc As CarpetasRt = CType(Form1.TodasCarpRt.Item(i2), CarpetasRt)
                For i = 0 To smc.lasRt.Count - 1
                    Dim lanuevaruta As LasRutas = CType(smc.lasRt.Item(i), LasRutas)
                    For i3 = 0 To lanuevaruta.ListaRutas.Count - 1
                        Dim nuevopto As Waypoint = CType(lanuevaruta.ListaRutas.Item(i3), Waypoint)
                        If (e.X / Zoom + srcx) > (nuevopto.pixeles.X - 5 / Zoom) _
                    And (e.X / Zoom + srcx) < nuevopto.pixeles.X + 5 / Zoom _
                    And (e.Y / Zoom + srcy) > nuevopto.pixeles.Y - 5 / Zoom _
                        And (e.Y / Zoom + srcy) < nuevopto.pixeles.Y + 5 / Zoom _
                        Then
                            wpSeleccionado = nuevopto
                            trobo = True
                        End If

                    Next
                Next
            Next

            ' A hit on any track point selects the whole track, not the single point.
            For i2 = 0 To Form1.TodasCarpTr.Count - 1
                Dim smc As CarpetasTr = CType(Form1.TodasCarpTr.Item(i2), CarpetasTr)

                For i = 0 To smc.lostr.Count - 1
                    Dim lanuevaruta As LosTracks = CType(smc.lostr.Item(i), LosTracks)
                    For i3 = 0 To lanuevaruta.ListaTrack.Count - 1
                        Dim nuevopto As Track = CType(lanuevaruta.ListaTrack.Item(i3), Track)
                        If (e.X / Zoom + srcx) > (nuevopto.pixeles.X - 5 / Zoom) _
                    And (e.X / Zoom + srcx) < nuevopto.pixeles.X + 5 / Zoom _
                    And (e.Y / Zoom + srcy) > nuevopto.pixeles.Y - 5 / Zoom _
                        And (e.Y / Zoom + srcy) < nuevopto.pixeles.Y + 5 / Zoom _
                        Then
                            trkSeleccionado = lanuevaruta
                            trobo = True

                        End If
                    Next
                Next
            Next
            ' Outside mode 0, both selections are always cleared, so OnMouseUp and OnMouseDown see
            ' a selection only in mode 0.
            If trobo And TipoMovimiento = 0 Then
                Me.Cursor = System.Windows.Forms.Cursors.Hand
            ElseIf TipoMovimiento = 0 Then
                Me.Cursor = Cursors.Arrow
                wpSeleccionado = Nothing
                trkSeleccionado = Nothing
            Else
                wpSeleccionado = Nothing
                trkSeleccionado = Nothing
            End If
            ' Passes the image position under the pointer to the form on every move that reaches
            ' this point.
            fr.dgeoref((e.X / Zoom + srcx), (e.Y / Zoom + srcy))
        End If
    End Sub
    ''' <summary>
    ''' Centres the view on the bitmap. Example: a 2000x1000 bitmap, an 800x600 control and Zoom 1
    ''' give srcx 600 and srcy 200. If bm is Nothing, the exception is swallowed and the view is
    ''' left as it was.
    ''' </summary>
    Public Sub centraMapa()
        Try
            Dim x0 As Int32 = CInt(bm.Width / 2)
            Dim y0 As Int32 = CInt(bm.Height / 2)
            srcx = x0 - Width / Zoom / 2
            srcy = y0 - Height / Zoom / 2
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The check lets 32 double to 64, then stops. srcx moves by half the shrink in visible width
    ''' to keep the centre fixed: an 800 px wide control going from Zoom 1 to 2 shows 400 image
    ''' pixels instead of 800, so srcx grows by 200.
    ''' </summary>
    Public Sub zoomIn()
        If Zoom > 32 Then Return
        Dim x0 As Int32 = Width / Zoom
        Dim y0 As Int32 = Height / Zoom
        Zoom *= 2
        srcx += (x0 - (Width / Zoom)) / 2
        srcy += (y0 - (Height / Zoom)) / 2
    End Sub
    ''' <summary>
    ''' The mirror of zoomIn: going from Zoom 2 to 1 widens the visible span from 400 to 800 and
    ''' moves srcx back by 200. Unlike zoomIn, nothing here bounds Zoom.
    ''' </summary>
    Public Sub zoomOut()
        Dim x0 As Int32 = Width / Zoom
        Dim y0 As Int32 = Height / Zoom
        Zoom /= 2
        srcx += (x0 - (Width / Zoom)) / 2
        srcy += (y0 - (Height / Zoom)) / 2
    End Sub
    ''' <summary>
    ''' Each step is one twentieth of the visible span: an 800 px wide control at Zoom 2 moves 20
    ''' image pixels. MueveN, MueveS and MueveE work the same way.
    ''' </summary>
    Public Sub MueveW()
        srcx = srcx - Width / Zoom / 20
    End Sub
    Public Sub MueveN()
        srcy = srcy - Height / Zoom / 20
    End Sub
    Public Sub MueveS()
        srcy = srcy + Height / Zoom / 20
    End Sub
    Public Sub MueveE()
        srcx = srcx + Width / Zoom / 20
    End Sub
    ''' <summary>
    ''' Copies each element through a late-bound clone() call, so every element must have a clone
    ''' method and none may be Nothing. How deep each copy goes depends on that element's clone.
    ''' </summary>
    Public Shared Function DeepClone(ByVal rhs As ArrayList) As ArrayList
        Dim currentObject As Object
        Dim newArrayList As ArrayList = New ArrayList(rhs.Count)
        For Each currentObject In rhs
            newArrayList.Add(currentObject.clone())
        Next currentObject
        Return newArrayList
    End Function 'DeepClone

End Class
