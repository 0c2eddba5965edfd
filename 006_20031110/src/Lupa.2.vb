''' <summary>
''' Overview map. The viewport rectangle and every waypoint, track and route are drawn here at
''' main-map pixels divided by Porcentaje. Dragging moves the rectangle, and releasing the mouse
''' writes its position back to MapaGrande.srcx/srcy.
''' </summary>
Public Class LupaCuadrado
    Inherits System.Windows.Forms.PictureBox
    Private fpral As Form1

    Public Sub New(ByVal f As Form1)
        MyBase.New()
        fpral = f
    End Sub
    Private dimension As Double
    Private moviendoCuadr As Boolean
    Private x, y, alto, anxo As Int32

    Private ico1, icowp, icotr As Bitmap

    ''' <summary>
    ''' Divisor between main-map pixels and overview pixels. It is used by OnPaint and all mouse
    ''' handlers. Zero gives an infinite Double that throws OverflowException when stored in the
    ''' Int32 fields.
    ''' </summary>
    Public Property Porcentaje() As Double
        Get
            Porcentaje = dimension
        End Get
        Set(ByVal Value As Double)
            dimension = Value
        End Set
    End Property

    Private destrect As Rectangle

    Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(pe)

        icowp = fpral.MapaGrande.icowp
        icotr = fpral.MapaGrande.icotr
        Dim g As Graphics = pe.Graphics
        Dim p As Object
        Dim coorde As System.Drawing.Point
        Dim Tracks As _20031110.Track
        Dim Rutas As _20031110.Waypoint
        Dim Carp As _20031110.CarpetasWp
        Dim CarpTr As _20031110.CarpetasTr
        Dim CarpRt As _20031110.CarpetasRt
        Dim wp As _20031110.Waypoint
        Dim Ltr As ArrayList
        Dim Lrt As ArrayList
        Dim coorde2 As Point

        p = New Pen(Color.Blue)

        ' While dragging, x/y/anxo/alto keep the values MouseMove set, so the rectangle follows
        ' the cursor instead of snapping back to the main map's current view.
        If moviendoCuadr = False Then
            ' Assigning to Int32 rounds to nearest, ties to even. Example with srcx 400,
            ' Panel4.Width 600, dimension 4 and Zoom 2: x = 100, anxo = (250 - 100) / 2 = 75.
            x = (fpral.MapaGrande.srcx / dimension)
            y = (fpral.MapaGrande.srcy / dimension)
            anxo = (fpral.MapaGrande.srcx + fpral.Panel4.Width) / dimension
            anxo -= x
            anxo = (anxo / fpral.MapaGrande.Zoom)
            alto = (fpral.MapaGrande.srcy + fpral.Panel4.Height) / dimension
            alto -= y
            alto = (alto / fpral.MapaGrande.Zoom)
        End If

        g.DrawRectangle(p, New Rectangle(x, y, anxo, alto))
        Dim i, j, k As Integer
        Dim pt As Point
        Dim cadena As System.Drawing.Font
        Dim interiorTexto As SolidBrush
        ' Each Form1.TodasCarpetas item must be a CarpetasWp whose loswp holds Waypoint objects,
        ' or the cast throws.
        For j = 0 To Form1.TodasCarpetas.Count - 1

            Carp = CType(Form1.TodasCarpetas(j), _20031110.CarpetasWp)
            For i = 0 To Carp.loswp.Count - 1
                wp = CType(Carp.loswp.Item(i), _20031110.Waypoint)
                pt = wp.pixeles
                pt = New Point(pt.X / dimension, pt.Y / dimension) 'se corrije el punto para "adaptarlo" al cuadrado del mapa pequeño

                coorde2 = pt
                'CARGO UN TIPO DE letra y cojo para el texto del nombre del waypoint
                cadena = New System.Drawing.Font("Arial", 6.25, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, 0)
                interiorTexto = New SolidBrush(System.Drawing.Color.Red)

                ' The icon is 21x21 with its corner 7 px up-left of the point. The label starts 10
                ' px to its right.
                g.DrawImage(icowp, CInt(coorde2.X - 7), coorde2.Y - 7, 21, 21)
                g.DrawString(wp.Nombre, cadena, interiorTexto, CInt(coorde2.X + 10), coorde2.Y - 4)
                interiorTexto.Dispose()
                cadena.Dispose()


            Next
        Next j
        p.Color = Color.Blue


        'RECORRIDO Y DIBUJO DE LOS TRACK



        For j = 0 To Form1.TodasCarpTr.Count - 1

            ' Each lostr item must be a LosTracks. Its ListaTrack is read in list order, and
            ' consecutive points are joined in blue.
            CarpTr = CType(Form1.TodasCarpTr(j), _20031110.CarpetasTr)
            For i = 0 To CarpTr.lostr.Count - 1
                Ltr = CType(CarpTr.lostr(i), _20031110.LosTracks).ListaTrack
                For k = 0 To Ltr.Count - 1
                    Tracks = CType(Ltr(k), _20031110.Track)
                    pt = Tracks.pixeles
                    pt = New Point(pt.X / dimension, pt.Y / dimension) 'se corrije el punto para "adaptarlo" al cuadrado del mapa pequeño
                    coorde = pt
                    ' The first point has no predecessor, so it gets only its icon. A one-point
                    ' track draws no line.
                    If k <> 0 Then
                        Tracks = CType(Ltr(k - 1), _20031110.Track)
                        pt = Tracks.pixeles
                        pt = New Point(pt.X / dimension, pt.Y / dimension) 'se corrije el punto para "adaptarlo" al cuadrado del mapa pequeño
                        coorde2 = pt
                        g.DrawLine(p, coorde2.X, coorde2.Y, coorde.X, coorde.Y)
                    End If
                    g.DrawImage(icotr, coorde.X - 7, coorde.Y - 7, 15, 15)
                Next

            Next i

        Next j

        ' Routes use the same scheme in red, with the waypoint icon at 15x15.
        p.Color = Color.Red


        'RECORRIDO Y DIBUJO DE LAS RUTAS


        For j = 0 To Form1.TodasCarpRt.Count - 1

            ' Each lasRt item must be a LasRutas whose ListaRutas holds Waypoint objects.
            CarpRt = CType(Form1.TodasCarpRt(j), _20031110.CarpetasRt)
            For i = 0 To CarpRt.lasRt.Count - 1
                Lrt = CType(CarpRt.lasRt(i), _20031110.LasRutas).ListaRutas
                For k = 0 To Lrt.Count - 1
                    Rutas = CType(Lrt(k), _20031110.Waypoint)
                    pt = Rutas.pixeles
                    pt = New Point(pt.X / dimension, pt.Y / dimension) 'se corrije el punto para "adaptarlo" al cuadrado del mapa pequeño
                    coorde = pt
                    If k <> 0 Then
                        Rutas = CType(Lrt(k - 1), _20031110.Waypoint)
                        pt = Rutas.pixeles
                        pt = New Point(pt.X / dimension, pt.Y / dimension) 'se corrije el punto para "adaptarlo" al cuadrado del mapa pequeño
                        coorde2 = pt
                        g.DrawLine(p, coorde2.X, coorde2.Y, coorde.X, coorde.Y)
                    End If
                    g.DrawImage(icowp, coorde.X - 7, coorde.Y - 7, 15, 15)
                Next

            Next i

        Next j

        p.Dispose()
    End Sub

    ''' <summary>
    ''' Rebuilds the rectangle from the main map before dragging starts, so the drag begins from the
    ''' current view even if the main map moved since the last paint. Only the left button drags: the
    ''' right one opens the size menu, and under Mono its release comes after the new size.
    ''' </summary>
    Private Sub LupaCuadrado_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        If e.Button <> MouseButtons.Left Then Exit Sub
        Me.Cursor = System.Windows.Forms.Cursors.Hand
        moviendoCuadr = True
        x = (fpral.MapaGrande.srcx / dimension)
        y = (fpral.MapaGrande.srcy / dimension)
        anxo = (fpral.MapaGrande.srcx + fpral.Panel4.Width) / dimension
        anxo -= x
        anxo = (anxo / fpral.MapaGrande.Zoom)
        alto = (fpral.MapaGrande.srcy + fpral.Panel4.Height) / dimension
        alto -= y
        alto = (alto / fpral.MapaGrande.Zoom)
    End Sub

    ''' <summary>
    ''' Converts the overview position back to main-map pixels. For example, x 100 with dimension 4
    ''' gives srcx 400. Zoom and the rectangle size are not written back.
    ''' </summary>
    Private Sub LupaCuadrado_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        If e.Button <> MouseButtons.Left Then Exit Sub
        Dim y1, x1 As Int32
        moviendoCuadr = False
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        y1 = y * dimension
        x1 = x * dimension
        fpral.MapaGrande.srcx = x1
        fpral.MapaGrande.srcy = y1

        fpral.MapaGrande.Refresh()
    End Sub

    ''' <summary>
    ''' Centers the rectangle on the cursor: with e.X 120 and anxo 75, x = 120 - 37.5, rounded to
    ''' 82.
    ''' </summary>
    Private Sub LupaCuadrado_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        If moviendoCuadr = True Then
            y = e.Y - alto / 2
            x = e.X - anxo / 2
            Dim bbb As Object = x + anxo
            bbb = y + alto
            Me.Refresh()
        End If
    End Sub

End Class

''' <summary>
''' Row and column of a clicked button cell, as reported by DataGrid.HitTest.
''' </summary>
Public Class DataGridCellButtonClickEventArgs
    Inherits System.EventArgs
    Private _row As Integer
    Private _col As Integer

    Public Sub New(ByVal row As Integer, ByVal col As Integer)
        _row = row
        _col = col
    End Sub

    Public ReadOnly Property RowIndex() As Integer
        Get
            Return _row
        End Get
    End Property

    Public ReadOnly Property ColIndex() As Integer
        Get
            Return _col
        End Get
    End Property
End Class

''' <summary>
''' Paints each cell of this column as a bitmap button carrying the cell text. The column does not
''' subscribe to grid mouse events itself; the grid's MouseDown/MouseUp must be forwarded to
''' HandleMouseDown/HandleMouseUp.
''' </summary>
Public Class DataGridButtonColumn
    Inherits System.Windows.Forms.DataGridTextBoxColumn

    Public Event CellButtonClicked As DataGridCellButtonClickEventHandler

    Private _buttonFace As Bitmap
    Private _buttonFacePressed As Bitmap
    Private _columnNum As Integer
    ''' <summary>
    ''' -1 means no button is held down. Paint draws the pressed face only for the row stored here.
    ''' </summary>
    Private _pressedRow As Integer

    ''' <summary>
    ''' colNum must be this column's index in the grid, because it is used for hit tests and for
    ''' reading the cell text. The faces come from embedded resources. If loading fails, the message
    ''' is shown and any face not yet loaded stays Nothing.
    ''' </summary>
    Public Sub New(ByVal colNum As Integer)
        _columnNum = colNum
        _pressedRow = -1
        Try
            Dim Stream As System.IO.Stream

            Stream = Me.GetType().Assembly.GetManifestResourceStream("_20031110.fullbuttonface.bmp")
            _buttonFace = New Bitmap(Stream)
            Stream = Me.GetType().Assembly.GetManifestResourceStream("_20031110.fullbuttonfacepressed.bmp")
            _buttonFacePressed = New Bitmap(Stream)
        Catch ee As Exception
            MsgBox("hola" & ee.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Stretches the bitmap over the whole cell and centers the text on it. The text is skipped
    ''' when it is taller than the cell. The pressed face shifts the text 1 px right.
    ''' </summary>
    Private Sub DrawButton(ByVal g As Graphics, ByVal bm As Bitmap, ByVal bounds As Rectangle, ByVal row As Integer)
        Dim dataGrid As DataGrid = Me.DataGridTableStyle.DataGrid
        Dim cellText As String = dataGrid(row, _columnNum).ToString()
        ' Measured 4 px narrower than the cell. Math.Max keeps the left edge inside the cell when
        ' the text is wider than it.
        Dim textSize As SizeF = g.MeasureString(cellText, dataGrid.Font, bounds.Width - 4, StringFormat.GenericTypographic)
        Dim textLeft As Integer = CInt(bounds.Left + Math.Max(0, (bounds.Width - textSize.Width) / 2))

        g.DrawImage(bm, bounds, 0, 0, bm.Width, bm.Height, GraphicsUnit.Pixel)
        If textSize.Height < bounds.Height Then
            Dim textTop As Integer = CInt(bounds.Top + (bounds.Height - textSize.Height) / 2)
            If _buttonFacePressed Is bm Then
                textLeft += 1
            End If
            Dim textBrush As New SolidBrush(dataGrid.ForeColor)
            g.DrawString(cellText, dataGrid.Font, textBrush, textLeft, textTop)
            textBrush.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Left empty so clicking a cell never opens the text box editor.
    ''' </summary>
    Protected Overrides Sub Edit(ByVal source As System.Windows.Forms.CurrencyManager, ByVal rowNum As Integer, ByVal bounds As System.Drawing.Rectangle, ByVal [readOnly] As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
        ' Prevent edit mode since we're a Button control.
    End Sub

    ''' <summary>
    ''' Every mouse-up clears _pressedRow. The event is raised only when the release lands in the
    ''' button area of this column. The release row need not match the press row. Errors are
    ''' swallowed.
    ''' </summary>
    Public Sub HandleMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' We have to determine if a button was pushed and act accordingly, 
        ' painting the button back out.
        Try
            Dim buttonPushed As Boolean
            Dim cellBounds As Rectangle
            Dim dataGrid As DataGrid = Me.DataGridTableStyle.DataGrid
            Dim hti As DataGrid.HitTestInfo = dataGrid.HitTest(New Point(e.X, e.Y))

            ' Row > -1 excludes header and empty-area hits.
            buttonPushed = (hti.Column = _columnNum And hti.Row > -1)
            _pressedRow = -1
            cellBounds = New Rectangle(0, 0, 0, 0)
            If buttonPushed Then
                ' The button is drawn stretched over the whole cell, so the whole cell is its area.
                cellBounds = dataGrid.GetCellBounds(hti.Row, hti.Column)
                buttonPushed = cellBounds.Contains(e.X, e.Y)
            End If

            If buttonPushed Then
                ' A button was pushed, draw the button as 'normal.'
                Dim g As Graphics = Graphics.FromHwnd(dataGrid.Handle)
                Me.DrawButton(g, _buttonFace, cellBounds, hti.Row)
                g.Dispose()

                ' Raise the CellButtonClicked event to anyone who has handled it.
                RaiseEvent CellButtonClicked(Me, New DataGridCellButtonClickEventArgs(hti.Row, hti.Column))
            End If
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' _pressedRow is set only on a hit in the button area, so a repaint of that row keeps the
    ''' pressed face until mouse-up.
    ''' </summary>
    Public Sub HandleMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Check if a button was clicked, and if it was, draw the pressed
        ' button.  Change the _pressed flag as well.
        ' The DrawButton method uses the _pressed member variable as well
        ' to draw a 'pressed' button.
        Try
            Dim buttonPushed As Boolean
            Dim cellBounds As Rectangle
            Dim dataGrid As DataGrid = Me.DataGridTableStyle.DataGrid
            Dim hti As DataGrid.HitTestInfo = dataGrid.HitTest(New Point(e.X, e.Y))

            buttonPushed = (hti.Column = _columnNum And hti.Row > -1)
            cellBounds = New Rectangle(0, 0, 0, 0)
            If buttonPushed Then
                ' The button is drawn stretched over the whole cell, so the whole cell is its area.
                cellBounds = dataGrid.GetCellBounds(hti.Row, hti.Column)
                buttonPushed = cellBounds.Contains(e.X, e.Y)
            End If

            If buttonPushed Then
                ' A button was pushed, draw the button as 'pushed.'
                Dim g As Graphics = Graphics.FromHwnd(dataGrid.Handle)
                Me.DrawButton(g, _buttonFacePressed, cellBounds, hti.Row)
                g.Dispose()
                _pressedRow = hti.Row
            End If
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' A cell counts as selected when its row is selected or when the current cell is this column
    ''' on this row. The background is filled before the button is drawn.
    ''' </summary>
    Protected Overrides Sub Paint(ByVal g As System.Drawing.Graphics, ByVal bounds As System.Drawing.Rectangle, ByVal source As System.Windows.Forms.CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As System.Drawing.Brush, ByVal foreBrush As System.Drawing.Brush, ByVal alignToRight As Boolean)
        Dim dataGrid As DataGrid = Me.DataGridTableStyle.DataGrid
        Dim selected As Boolean = dataGrid.IsSelected(rowNum) Or (dataGrid.CurrentRowIndex = rowNum And dataGrid.CurrentCell.ColumnNumber = _columnNum)
        Dim _backColor As Color
        If selected Then
            _backColor = dataGrid.SelectionBackColor
        Else
            _backColor = dataGrid.BackColor
        End If

        Dim _foreColor As Color
        If selected Then
            _foreColor = dataGrid.SelectionForeColor
        Else
            _foreColor = dataGrid.ForeColor
        End If

        Dim cellBackBrush As New SolidBrush(_backColor)
        g.FillRectangle(cellBackBrush, bounds)
        cellBackBrush.Dispose()

        Dim cellText As String = Me.GetColumnValueAtRow(source, rowNum).ToString()

        Dim bm As Bitmap
        If _pressedRow = rowNum Then
            ' Draw the cell in the 'pressed' state.
            bm = _buttonFacePressed
        Else
            ' Draw the cell in the 'normal' state.
            bm = _buttonFace
        End If

        Me.DrawButton(g, bm, bounds, rowNum)

    End Sub

End Class
