' Shows an index map image and lets the user pick a detailed map by clicking on it. A folder of
' .gps files is scanned, and the four corner coordinates stored at the end of each file are read
' into CarpetasIndices entries. Each corner is turned into a pixel on the index image by inverting
' the affine coefficients A–F, and the bounding rectangle of those pixels goes into
' MapaIndice1.Mapas. Clicks are matched against these rectangles by list position, so mapas and
' MapaIndice1.Mapas must be filled in the same order. The chosen folder and index map are stored
' on ConfTotalSingleton and restored on load.
Imports System.IO

Public Class MapasIndice

    ''' <summary>
    ''' The Form1 passed in is kept so that a clicked map can be opened on it.
    ''' </summary>
    Public Sub New(ByVal f As Form1)
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()
        Me.fr = f
    End Sub

    ''' <summary>
    ''' Affine coefficients linking index image pixels to coordinates: latitude = A*x + B*y + C and
    ''' longitude = D*x + E*y + F, which is the system the inversion code solves for x and y. They
    ''' start with the defaults set on load and are replaced by abre_map_indice.
    ''' </summary>
    Dim A, B, C, D, E, F As Double
    ''' <summary>
    ''' CarpetasIndices entries, one per map file read, kept in the same order as the rectangles in
    ''' MapaIndice1.Mapas; MouseDown depends on that alignment.
    ''' </summary>
    Dim mapas As New ArrayList
    Dim fr As Form1
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Errors raised inside abre_Directorio, such as a trailer line that Double.Parse rejects,
        ' are caught here and reported with one generic message.
        Try
            Dim fichero As New System.Windows.Forms.FolderBrowserDialog
            fichero.Description = "Seleccione el directorio que quiere por defecto."
            Dim resultSelectFile As DialogResult
            Dim strSelectFile As String
            resultSelectFile = fichero.ShowDialog()
            If resultSelectFile = DialogResult.OK Then
                strSelectFile = fichero.SelectedPath
                TextBox1.Text = strSelectFile
                abre_Directorio(strSelectFile)
            End If
        Catch ex As Exception
            MsgBox("Ha ocurrido un problema, es posible que contenga mapas en ese directorio con calibraciones de versiones anteriores", MsgBoxStyle.Information, Application.ProductName)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds mapas and the clickable rectangles from every .gps file in a folder, then stores
    ''' the folder path and repaints. Both lists are cleared first, so a failure part way leaves
    ''' mapas holding only the files read so far and MapaIndice1.Mapas empty.
    ''' </summary>
    Private Sub abre_Directorio(ByVal directorio As String)

        Dim dir As New IO.DirectoryInfo(directorio)
        Dim Ficheros As IO.FileInfo() = dir.GetFiles
        mapas.Clear()
        Me.MapaIndice1.Mapas.Clear()
        Dim fich As IO.FileInfo
        For Each fich In Ficheros
            Dim extension As String = fich.Extension
            ' The comparison is exact, so only ".GPS" and ".gps" match; a mixed-case extension
            ' such as ".Gps" is skipped.
            If (extension = ".GPS" Or extension = ".gps") Then
                Dim sr As IO.FileStream = fich.OpenRead
                Try
                    ' The trailer is read backwards starting 10 bytes before the end; bytes after
                    ' that start byte are ignored.
                    sr.Position = sr.Length - 10
                    Dim carp As New CarpetasIndices
                    carp.Nombre = fich.FullName
                    Dim line As String
                    Dim i, aux As Integer
                    Dim bFin As Boolean

                    ' Nine lines are walked from the end: the fragment at i = 0 is discarded, and
                    ' the next eight, going backwards, fill Longitu4 down to Latitud1, so in
                    ' forward file order they run Latitud1, Longitu1 … Latitud4, Longitu4.
                    For i = 0 To 8
                        bFin = True
                        line = ""
                        While bFin
                            ' ReadByte moves forward one byte, so stepping back two leaves the
                            ' position one byte before the byte just read. Each byte is prepended
                            ' so the line comes out in forward order, and a carriage return (13)
                            ' ends it, staying at the front of the line.
                            aux = sr.ReadByte
                            line = Chr(aux) & line
                            If aux = 13 Then
                                bFin = False
                            End If
                            sr.Position = sr.Position - 2
                        End While
                        If i = 1 Then
                            ' Double.Parse follows the current culture and treats the surrounding
                            ' CR and LF as white space.
                            carp.Longitu4 = Double.Parse(line)
                        ElseIf i = 2 Then
                            carp.Latitud4 = Double.Parse(line)
                        ElseIf i = 3 Then
                            carp.Longitu3 = Double.Parse(line)
                        ElseIf i = 4 Then
                            carp.Latitud3 = Double.Parse(line)
                        ElseIf i = 5 Then
                            carp.Longitu2 = Double.Parse(line)
                        ElseIf i = 6 Then
                            carp.Latitud2 = Double.Parse(line)
                        ElseIf i = 7 Then
                            carp.Longitu1 = Double.Parse(line)
                        ElseIf i = 8 Then
                            carp.Latitud1 = Double.Parse(line)
                        End If
                    Next

                    mapas.Add(carp)
                Finally
                    ' The Finally closes the file even when a parse fails; the exception still
                    ' leaves this method.
                    sr.Close()
                End Try
            End If
        Next
        Dim p As PuntosCuadrado
        For Each ci As CarpetasIndices In mapas
            p = New PuntosCuadrado

            Dim divisor, cx, cy As Double
            ' Cramer's rule on A*x + B*y = lat - C and D*x + E*y = lon - F. With the load defaults
            ' (A = E = 0) it reduces to x = (lon - F)/D and y = (lat - C)/B; for lat = 0, lon = 0
            ' that gives x ≈ 182.93/0.7332 ≈ 249.5 and y ≈ -91.47/-0.7347 ≈ 124.5. A zero divisor
            ' gives infinite or NaN results.
            divisor = A * E - B * D

            cx = (ci.Latitud4 - C) * E - B * (ci.Longitu4 - F)
            cx = cx / divisor

            cy = A * (ci.Longitu4 - F) - (ci.Latitud4 - C) * D
            cy = cy / divisor

            ' Int rounds down rather than to nearest: 249.5 becomes 249 and -2.5 becomes -3.
            p.Punto4 = New Point(Int(cx), Int(cy))


            cx = (ci.Latitud3 - C) * E - B * (ci.Longitu3 - F)
            cx = cx / divisor

            cy = A * (ci.Longitu3 - F) - (ci.Latitud3 - C) * D
            cy = cy / divisor

            p.Punto3 = New Point(Int(cx), Int(cy))


            cx = (ci.Latitud2 - C) * E - B * (ci.Longitu2 - F)
            cx = cx / divisor

            cy = A * (ci.Longitu2 - F) - (ci.Latitud2 - C) * D
            cy = cy / divisor

            p.Punto2 = New Point(Int(cx), Int(cy))


            cx = (ci.Latitud1 - C) * E - B * (ci.Longitu1 - F)
            cx = cx / divisor

            cy = A * (ci.Longitu1 - F) - (ci.Latitud1 - C) * D
            cy = cy / divisor

            p.Punto1 = New Point(Int(cx), Int(cy))

            'Hay que calcular el cuadrado
            p.ArribaIzda = p.Punto1
            ' ArribaIzda takes the smallest X and the largest Y of the four corners; AbajoDcha
            ' below takes the largest X and the smallest Y. MouseDown tests clicks against exactly
            ' this orientation.
            If (p.Punto2.X < p.ArribaIzda.X) Then
                p.ArribaIzda.X = p.Punto2.X
            End If
            If (p.Punto3.X < p.ArribaIzda.X) Then
                p.ArribaIzda.X = p.Punto3.X
            End If
            If (p.Punto4.X < p.ArribaIzda.X) Then
                p.ArribaIzda.X = p.Punto4.X
            End If
            If (p.Punto2.Y > p.ArribaIzda.Y) Then
                p.ArribaIzda.Y = p.Punto2.Y
            End If
            If (p.Punto3.Y > p.ArribaIzda.Y) Then
                p.ArribaIzda.Y = p.Punto3.Y
            End If
            If (p.Punto4.Y > p.ArribaIzda.Y) Then
                p.ArribaIzda.Y = p.Punto4.Y
            End If


            p.AbajoDcha = p.Punto1
            If (p.Punto2.X > p.AbajoDcha.X) Then
                p.AbajoDcha.X = p.Punto2.X
            End If
            If (p.Punto3.X > p.AbajoDcha.X) Then
                p.AbajoDcha.X = p.Punto3.X
            End If
            If (p.Punto4.X > p.AbajoDcha.X) Then
                p.AbajoDcha.X = p.Punto4.X
            End If
            If (p.Punto2.Y < p.AbajoDcha.Y) Then
                p.AbajoDcha.Y = p.Punto2.Y
            End If
            If (p.Punto3.Y < p.AbajoDcha.Y) Then
                p.AbajoDcha.Y = p.Punto3.Y
            End If
            If (p.Punto4.Y < p.AbajoDcha.Y) Then
                p.AbajoDcha.Y = p.Punto4.Y
            End If
            ' Added in the same order as mapas, keeping index positions aligned.
            Me.MapaIndice1.Mapas.Add(p)
        Next
        Dim petitas As ConfTotalSingleton
        petitas = ConfTotalSingleton.GetInstance
        ' The folder text is saved only after every file has been read, so a folder that throws is
        ' not stored.
        petitas.ruta_map_indice = TextBox1.Text
        Me.MapaIndice1.Refresh()
    End Sub

    Private Sub MapasIndice_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A map image embedded in the assembly is shown until a saved index map is loaded; the
        ' coefficients below are the ones used with it.
        Me.MapaIndice1.mapa = Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("_20031110.Indice.gps"))
        Me.MapaIndice1.Size = Me.MapaIndice1.mapa.Size
        Me.A = 0.0
        Me.B = -0.73469387755102
        Me.C = 91.469387755102
        Me.D = 0.733197556008147
        Me.E = 0.0
        Me.F = -182.932790224033
        Dim conftot As ConfTotalSingleton
        conftot = ConfTotalSingleton.GetInstance
        Try
            ' The folder is reopened before the index map so that mapas is already filled when
            ' abre_map_indice rebuilds the rectangles with new coefficients. Both share one Try,
            ' so a failing folder also skips the saved map.
            If Not (conftot.ruta_map_indice.Trim.Equals("")) Then
                Me.TextBox1.Text = conftot.ruta_map_indice
                abre_Directorio(Me.TextBox1.Text)
            End If
            If Not (conftot.map_indice.Trim.Equals("")) Then
                abre_map_indice(conftot.map_indice.Trim)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, Application.ProductName)
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim ficheroMapa As New OpenFileDialog
        With ficheroMapa
            .InitialDirectory = "C:\"
            .Filter = "Mapas Zallalia (*.gps)|*.gps"
            .FilterIndex = 1
        End With
        Dim resultSelectFile As DialogResult
        Dim strSelectFile As String
        resultSelectFile = ficheroMapa.ShowDialog()
        ' Cancel leaves the current image and rectangles unchanged.
        If resultSelectFile = DialogResult.OK Then
            strSelectFile = ficheroMapa.FileName
            abre_map_indice(strSelectFile)
        Else
            Return
        End If
    End Sub
    ''' <summary>
    ''' Loads an index map image and its coefficients, then recomputes every rectangle from the
    ''' mapas already read; it does not rescan the folder.
    ''' </summary>
    Private Sub abre_map_indice(ByVal fixero As String)
        Dim fgp As New FicheroGPS
        ' A–F are copied from fgp further down, after dameposrev has been called with this path.
        fgp.dameposrev(fixero)
        Dim im As System.IO.FileStream
        im = New System.IO.FileStream(fixero, IO.FileMode.Open, IO.FileAccess.Read)
        Try
            Using img As Image = Image.FromStream(im)
                ' Copying into a new Bitmap lets the stream be closed afterwards; an Image created
                ' straight from a stream needs that stream to stay open.
                Me.MapaIndice1.mapa = New Bitmap(img)
            End Using
        Finally
            im.Close()
        End Try
        Me.MapaIndice1.Size = Me.MapaIndice1.mapa.Size
        Me.MapaIndice1.Height = Me.MapaIndice1.mapa.Height
        Me.MapaIndice1.Width = Me.MapaIndice1.mapa.Width
        Me.A = fgp.A
        Me.B = fgp.B
        Me.C = fgp.C
        Me.D = fgp.D
        Me.E = fgp.E
        Me.F = fgp.F

        ' Same inversion and bounding rectangle as in abre_Directorio, now with the coefficients
        ' just read.
        Me.MapaIndice1.Mapas.Clear()
        Dim p As PuntosCuadrado
        For Each c As CarpetasIndices In mapas
            p = New PuntosCuadrado

            Dim divisor, cx, cy As Double
            divisor = Me.A * Me.E - Me.B * Me.D

            cx = (c.Latitud4 - Me.C) * Me.E - Me.B * (c.Longitu4 - Me.F)
            cx = cx / divisor

            cy = Me.A * (c.Longitu4 - Me.F) - (c.Latitud4 - Me.C) * Me.D
            cy = cy / divisor

            p.Punto4 = New Point(Int(cx), Int(cy))


            cx = (c.Latitud3 - Me.C) * Me.E - Me.B * (c.Longitu3 - Me.F)
            cx = cx / divisor

            cy = Me.A * (c.Longitu3 - Me.F) - (c.Latitud3 - Me.C) * Me.D
            cy = cy / divisor

            p.Punto3 = New Point(Int(cx), Int(cy))


            cx = (c.Latitud2 - Me.C) * Me.E - Me.B * (c.Longitu2 - Me.F)
            cx = cx / divisor

            cy = Me.A * (c.Longitu2 - Me.F) - (c.Latitud2 - Me.C) * Me.D
            cy = cy / divisor

            p.Punto2 = New Point(Int(cx), Int(cy))


            cx = (c.Latitud1 - Me.C) * Me.E - Me.B * (c.Longitu1 - Me.F)
            cx = cx / divisor

            cy = Me.A * (c.Longitu1 - Me.F) - (c.Latitud1 - Me.C) * Me.D
            cy = cy / divisor

            p.Punto1 = New Point(Int(cx), Int(cy))


            'Bueno, ahora toca calcular el cuadrado en el que está 
            'contenido para poder hacer luego los clics
            p.ArribaIzda = p.Punto1
            If (p.Punto2.X < p.ArribaIzda.X) Then
                p.ArribaIzda.X = p.Punto2.X
            End If
            If (p.Punto3.X < p.ArribaIzda.X) Then
                p.ArribaIzda.X = p.Punto3.X
            End If
            If (p.Punto4.X < p.ArribaIzda.X) Then
                p.ArribaIzda.X = p.Punto4.X
            End If
            If (p.Punto2.Y > p.ArribaIzda.Y) Then
                p.ArribaIzda.Y = p.Punto2.Y
            End If
            If (p.Punto3.Y > p.ArribaIzda.Y) Then
                p.ArribaIzda.Y = p.Punto3.Y
            End If
            If (p.Punto4.Y > p.ArribaIzda.Y) Then
                p.ArribaIzda.Y = p.Punto4.Y
            End If


            p.AbajoDcha = p.Punto1
            If (p.Punto2.X > p.AbajoDcha.X) Then
                p.AbajoDcha.X = p.Punto2.X
            End If
            If (p.Punto3.X > p.AbajoDcha.X) Then
                p.AbajoDcha.X = p.Punto3.X
            End If
            If (p.Punto4.X > p.AbajoDcha.X) Then
                p.AbajoDcha.X = p.Punto4.X
            End If
            If (p.Punto2.Y < p.AbajoDcha.Y) Then
                p.AbajoDcha.Y = p.Punto2.Y
            End If
            If (p.Punto3.Y < p.AbajoDcha.Y) Then
                p.AbajoDcha.Y = p.Punto3.Y
            End If
            If (p.Punto4.Y < p.AbajoDcha.Y) Then
                p.AbajoDcha.Y = p.Punto4.Y
            End If


            Me.MapaIndice1.Mapas.Add(p)
        Next

        Dim petitas As ConfTotalSingleton
        petitas = ConfTotalSingleton.GetInstance
        ' Stored only after the image has loaded, so a file that fails to open is not remembered.
        petitas.map_indice = fixero

        Me.MapaIndice1.Refresh()
    End Sub

    ''' <summary>
    ''' Collects the full path of every map whose rectangle strictly contains the click, so points
    ''' on an edge miss. contador walks mapas in step with MapaIndice1.Mapas.
    ''' </summary>
    Private Sub MapaIndice1_MouseDown1(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MapaIndice1.MouseDown
        Dim contador As Integer
        contador = 0
        Dim arr As New ArrayList
        For Each p As PuntosCuadrado In Me.MapaIndice1.Mapas
            If (e.X > p.ArribaIzda.X And e.X < p.AbajoDcha.X) Then
                If (e.Y < p.ArribaIzda.Y And e.Y > p.AbajoDcha.Y) Then
                    arr.Add(CType(mapas.Item(contador), CarpetasIndices).Nombre)

                End If
            End If
            contador = contador + 1
        Next
        ' A single hit opens that map on Form1 and closes this form; several hits open
        ' FrMapasIndice so the user can choose; no hit does nothing.
        If arr.Count = 1 Then
            Me.MapaIndice1.BackgroundImage = Nothing
            Me.fr.abre_map_Zallalia(CType(arr.Item(0), String))
            Me.Close()
        ElseIf arr.Count > 0 Then
            Dim frasq As New FrMapasIndice(arr, Me.fr)
            frasq.ShowDialog(Me)
        End If
    End Sub

    Private Sub MapasIndice_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Dim conftot As ConfTotalSingleton
        conftot = ConfTotalSingleton.GetInstance
        ' Runs after the form has closed, once any ruta_map_indice and map_indice assignments made
        ' during the session are in place.
        conftot.GuardaProtocolo()
    End Sub
End Class
