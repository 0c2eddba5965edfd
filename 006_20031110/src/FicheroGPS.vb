' Holds one map's georeferencing: six values A to F, up to six pixel/geographic control points,
' datum, projection, zone, hemisphere and projection parameters, plus eight extra values in the
' *_ozi fields. dameposrev fills these from a file whose image bytes are followed by a text block
' that begins with a "datamap configuration" line, and it finds that line by walking backwards
' from the end of the file. creamapa writes exactly that layout: it saves the picture of the
' FrameGeorr given to the constructor, then appends the block. abreOzi reads a line-based text
' file instead, collecting four pixel corners and their latitudes and longitudes, and hands them
' to a FGeorrDelOzi form whose guardatodo result supplies the coefficients. vienedlozi records
' which of the two readers filled the instance last.
Option Strict Off
Option Explicit On 
Imports System.IO

Public Class FicheroGPS
    '----------------------------------------------------------------
    '------> Variables para el fichero de georreferenciación
    '----------------------------------------------------------------
    Public A, B, C, D, E, F As Double
    ''' <summary>
    ''' Zone value: creamapa writes it as text, dameposrev reads it back trimmed with points turned
    ''' to commas, and abreOzi copies it from guardatodo's result.
    ''' </summary>
    Public zona As Double
    ''' <summary>
    ''' Control-point count, read from the line after F in the datamap block or copied from
    ''' guardatodo's result in abreOzi.
    ''' </summary>
    Public num_ptos As Integer
    Public proyc, datum As String
    ''' <summary>
    ''' Latitude and longitude of control points 1 to 6, paired by number with the pixel coordinates
    ''' x1..y6; abreOzi reads only the first four from the file, then takes all six from guardatodo.
    ''' </summary>
    Public lat1, lon1, lat2, lon2, lat3, lon3 As Double
    Public lat4, lon4, lat5, lon5, lat6, lon6 As Double
    ''' <summary>
    ''' In abreOzi these repeat the four corner latitudes and longitudes. In dameposrev they take
    ''' the eight lines after the "......." marker, which creamapa fills with eskina1x, eskina1y
    ''' through eskina4x, eskina4y in that order, so lat1_ozi holds eskina1x and lon4_ozi holds
    ''' eskina4y.
    ''' </summary>
    Public lat1_ozi, lon1_ozi, lat2_ozi, lon2_ozi, lat3_ozi, lon3_ozi, lat4_ozi, lon4_ozi As Double
    ''' <summary>
    ''' Pixel coordinates of the control points; creamapa writes them as integers, and dameposrev
    ''' parses them without any decimal-separator swap.
    ''' </summary>
    Public x1, y1, x2, y2, x3, y3 As Double
    Public x4, y4, x5, y5, x6, y6 As Double
    Public zonas As New ArrayList
    'LCC
    Public hemisferio_norte, hemisferio_sur As Boolean
    ''' <summary>
    ''' Filled only by dameposrev. In a block written by creamapa these come from ten 0 lines, three
    ''' of which are skipped, so each of them reads back as 0.
    ''' </summary>
    Public longitud_origen, latitud_origen, paralelo1, paralelo2, factor_escala, falso_norte, falso_este As Double
    ''' <summary>
    ''' False after dameposrev, True after abreOzi.
    ''' </summary>
    Public vienedlozi As Boolean = False
    '----------------------------------------------------------------


    '----------------------------------------------------------------
    '------> Variables para el fichero de Puntos de Georreferenciación
    '----------------------------------------------------------------
    Dim FG As FrameGeorr
    ''' <summary>
    ''' Declared WithEvents so CogeDatum_Datum receives its Datum event; it is created only when
    ''' abreOzi meets a datum name it does not recognise.
    ''' </summary>
    Private WithEvents CogeDatum As EscogeDatum
    ''' <summary>
    ''' Datum index, used both into vitacora.Lista_datum's Lista and as Combo_Datum's SelectedIndex;
    ''' abreOzi sets it for known names, the EscogeDatum event sets it otherwise, and it is 0 until
    ''' then.
    ''' </summary>
    Dim datm As Integer = 0
    '----------------------------------------------------------------


    Public Sub New(ByVal FGg As FrameGeorr)
        ' creamapa saves FG.PBMapa.Image, so only an instance built through this constructor can
        ' write a map; the parameterless one leaves FG unset.
        FG = FGg
    End Sub

    ''' <summary>
    ''' Enough for the readers dameposrev and abreOzi, which never touch FG.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Lines are read one byte at a time, each ending at LF (byte 10), and Substring(0, Length - 2)
    ''' cuts the CR LF that creamapa writes. The order of reads must match creamapa's order of
    ''' writes exactly. Each line is read into aux even when its value is dropped, so that the
    ''' stream advances.
    ''' </summary>
    Public Sub dameposrev(ByVal fixero As String)
        Dim control As Integer
        Dim aux As String
        ' The stream is closed in the Finally; the StreamReader made later wraps it and is closed
        ' at the end of the Try.
        Dim fich As New FileStream(fixero, FileMode.Open, FileAccess.Read)
        Dim st As StreamReader
        Dim byteRead As Integer
        Dim metadatos As String
        vienedlozi = False
        Try

            metadatos = "datamap configuration"

            ' Starts on the byte before the last, which for a file ending in CR LF is the final
            ' CR, so the first backward read begins inside the last line.
            fich.Position = fich.Length - 2
            control = 0

            aux = ""
            ' Walks the file backwards one line per pass until a line equals the marker. Each pass
            ' builds aux from right to left, starting with the CR that ends the line, and steps
            ' back two positions per byte (one to undo ReadByte's advance, one to move left) until
            ' it reads the LF ending the previous line. There is no other exit, so the marker must
            ' be present and preceded by an LF, which creamapa's leading vbCrLf supplies.
            While Not aux.Equals(metadatos)
                aux = ""
                byteRead = fich.ReadByte
                aux = Chr(byteRead) & aux

                While byteRead <> 10
                    fich.Position = fich.Position - 2
                    byteRead = fich.ReadByte
                    aux = Chr(byteRead) & aux
                End While
                ' aux is now LF + line + CR, and this keeps only the line. Example: for the marker
                ' aux is 23 characters, and Substring(1, 21) leaves the 21-character "datamap
                ' configuration".
                aux = aux.Substring(1, aux.Length - 2)
                ' After the LF is read, the position sits on the first byte of the current line;
                ' stepping back two lands on the CR ending the previous line, where the next pass
                ' starts.
                fich.Position = fich.Position - 2
            End While

            '' La salida de 2 metadatos

            aux = ""
            ' Undoes the step back made after the marker was found, putting the position on the
            ' first byte of the marker line, which the next read consumes.
            fich.Position = fich.Position + 2
            byteRead = 1

            ' Reads past the marker line itself; the next two reads skip nombre_archivo and
            ' nombre_imagen as creamapa writes them.
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While

            aux = ""
            byteRead = 1

            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            ' The fourth line from the marker on is the datum text, taken without its CR LF.
            datum = aux.Substring(0, aux.Length - 2)


            aux = ""
            byteRead = 1

            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While

            proyc = aux.Substring(0, aux.Length - 2)



            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            ' Any config line ending in "north" marks the northern hemisphere; anything else,
            ' including an empty line, marks the southern.
            Dim auxi As String = aux.Substring(0, aux.Length - 2)
            If auxi.EndsWith("north") Then
                Me.hemisferio_norte = True
                Me.hemisferio_sur = False
            Else
                Me.hemisferio_sur = True
                Me.hemisferio_norte = False

            End If


            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            ' creamapa stores decimals with a point; swapping it for a comma lets Double.Parse
            ' read them under a culture whose decimal separator is a comma. Example: "0.5" becomes
            ' "0,5".
            A = Double.Parse(aux.Substring(0, aux.Length - 2).Replace(".", ","))


            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            B = Double.Parse(aux.Substring(0, aux.Length - 2).Replace(".", ","))


            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            C = Double.Parse(aux.Substring(0, aux.Length - 2).Replace(".", ","))

            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            D = Double.Parse(aux.Substring(0, aux.Length - 2).Replace(".", ","))

            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            E = Double.Parse(aux.Substring(0, aux.Length - 2).Replace(".", ","))

            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            F = Double.Parse(aux.Substring(0, aux.Length - 2).Replace(".", ","))

            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            ' Integer.Parse accepts the trailing CR LF as white space, so no trimming is needed
            ' here.
            num_ptos = Integer.Parse(aux)

            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            zona = Double.Parse(aux.Replace(".", ",").Trim)

            ' This read and the next skip the first two of the ten 0 lines that creamapa writes
            ' after the zone.
            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While

            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While

            '' CURIOSO PERO FONDAMENTAL
            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            ' The third of those ten lines; in a file from creamapa, this field and the next three
            ' all come out as 0.
            longitud_origen = Double.Parse(aux.Replace(".", ","))

            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            latitud_origen = Double.Parse(aux.Replace(".", ","))

            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            paralelo1 = Double.Parse(aux.Replace(".", ","))

            aux = ""
            byteRead = 1

            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            paralelo2 = Double.Parse(aux.Replace(".", ","))

            ' The seventh of the ten lines is skipped; the remaining three give factor_escala,
            ' falso_norte and falso_este.
            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While

            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            factor_escala = Double.Parse(aux.Replace(".", ","))

            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            falso_norte = Double.Parse(aux.Replace(".", ","))

            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            falso_este = Double.Parse(aux.Replace(".", ","))

            ' These two reads skip "30,30,30,30,30,30" and "reservado para futuras versiones".
            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            ' Six groups of four lines follow, x, y, lat and lon, in the order creamapa writes
            ' points 1 to 6.
            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            ' Pixel values are written as integers, so they parse without the separator swap; the
            ' trailing CR LF counts as white space.
            x1 = Double.Parse(aux)
            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            y1 = Double.Parse(aux)
            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            lat1 = Double.Parse(aux.Replace(".", ","))

            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            lon1 = Double.Parse(aux.Replace(".", ","))

            ' Proyecciony Lata y Lona

            aux = ""
       
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            x2 = Double.Parse(aux)
            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            y2 = Double.Parse(aux)
            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            lat2 = Double.Parse(aux.Replace(".", ","))

            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            lon2 = Double.Parse(aux.Replace(".", ","))

            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            x3 = Double.Parse(aux)
            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            y3 = Double.Parse(aux)
            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            lat3 = Double.Parse(aux.Replace(".", ","))

            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            lon3 = Double.Parse(aux.Replace(".", ","))

            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            x4 = Double.Parse(aux)
            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            y4 = Double.Parse(aux)
            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            lat4 = Double.Parse(aux.Replace(".", ","))

            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            lon4 = Double.Parse(aux.Replace(".", ","))

            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            x5 = Double.Parse(aux)
            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            y5 = Double.Parse(aux)
            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            lat5 = Double.Parse(aux.Replace(".", ","))

            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            lon5 = Double.Parse(aux.Replace(".", ","))

            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            x6 = Double.Parse(aux)
            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            y6 = Double.Parse(aux)
            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            lat6 = Double.Parse(aux.Replace(".", ","))

            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            lon6 = Double.Parse(aux.Replace(".", ","))

            aux = ""

            byteRead = 1


            ' These two reads skip the "Images" and "END OF GEO" lines.
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While

            aux = ""
            byteRead = 1
            While byteRead <> 10
                byteRead = fich.ReadByte
                aux = aux & Chr(byteRead)
            End While
            aux = ""


            ' The reader continues from the current stream position, so it sees only the waypoint,
            ' route and track markers and whatever follows them.
            st = New StreamReader(fich)

            ' Any non-Nothing value starts the loop; "yy" is not the marker, so the first pass
            ' only reads the first line.
            auxi = "yy"


            While Not auxi = Nothing
                '' Ozi

                If auxi.Equals(".......") Then

                    ' The eight lines after the seven-dot marker are assigned directly, and with
                    ' Option Strict Off each string converts to Double implicitly. The closing
                    ' eight-dot line is never compared, because the loop exits here.
                    Me.lat1_ozi = st.ReadLine
                    Me.lon1_ozi = st.ReadLine
                    Me.lat2_ozi = st.ReadLine
                    Me.lon2_ozi = st.ReadLine
                    Me.lat3_ozi = st.ReadLine
                    Me.lon3_ozi = st.ReadLine
                    Me.lat4_ozi = st.ReadLine
                    Me.lon4_ozi = st.ReadLine

                    Exit While
                End If

                ' ReadLine returns Nothing at the end of the stream, which ends the loop when the
                ' marker is absent and leaves the *_ozi fields unchanged.
                auxi = st.ReadLine
            End While
            st.Close()


        Finally
            fich.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Stores the index carried by EscogeDatum's Datum event; abreOzi then uses it to look up the
    ''' datum name.
    ''' </summary>
    Private Sub CogeDatum_Datum(ByVal ldbImporte As Integer) Handles CogeDatum.Datum
        datm = ldbImporte
    End Sub

    ''' <summary>
    ''' Returns the path of the map's image, or Nothing when the user gives up on a missing image or
    ''' guardatodo returns Nothing. Along the way it sets datum and datm from the datum line and
    ''' takes the projection name from a line starting "Map Pro". On the "MMPXY,1" line it reads
    ''' four pixel corners and four latitude/longitude pairs, which FGeorrDelOzi turns into the
    ''' coefficients copied back into this instance.
    ''' </summary>
    Public Function abreOzi(ByVal fixero As String) As String
        Dim aux As String
        vienedlozi = True
        Dim fich As New FileStream(fixero, FileMode.Open, FileAccess.Read)
        Dim st As StreamReader
        Dim lin As Integer
        st = New StreamReader(fich)
        Try
            ' "T" is only a non-Nothing starter. It passes through the loop as lin 1 and is too
            ' short for the prefix checks, so lin is always one more than the file's line number:
            ' lin 3 is the second line, lin 6 the fifth.
            aux = "T"
            lin = 0
            Dim isok As Boolean
            isok = False
            Dim rutaima As String
            Dim protmp As String
            While Not aux = Nothing

                lin = lin + 1
                ' The file's second line is tried first as the image path; when that file exists,
                ' the lin 4 branch is skipped and this path is the one returned.
                If lin = 3 Then
                    rutaima = aux
                    If IO.File.Exists(rutaima) Then
                        isok = True
                    End If
                ElseIf lin = 4 And Not isok Then
                    rutaima = aux
                    If Not IO.File.Exists(rutaima) Then
                        Dim mensa As String
                        mensa = "No encuentra el archivo de imagen : " & rutaima & vbCrLf
                        mensa = mensa & "Hay que buscar una nueva localización para el archivo "
                        Dim r As MsgBoxResult
                        r = MsgBox(mensa, MsgBoxStyle.YesNo, Application.ProductName)

                        If r = MsgBoxResult.Yes Then
                            Dim Dialog2 As New OpenFileDialog
                            With Dialog2
                                .Title = "Seleccione la ubicacion nueva de la imagen asociada al archivo"
                                .InitialDirectory = rutaima
                                .Filter = "Todas Imagenes (*.BMP;*.JPG;*.GIF;*.PNG;*.TIF)|*.BMP;*.JPG;*.GIF;*.PNG;*.TIF|Imagenes (*.jpg)|*.jpg|Imagenes (*.gif)|*.gif|Imagenes (*.bmp)|*.bmp|Imagenes (*.png)|*.png|Imagenes (*.tif)|*.tif|Todos archivos (*.*)|*.*"
                                .FilterIndex = 1
                            End With
                            If Dialog2.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                rutaima = Dialog2.FileName
                            Else
                                st.Close()
                                fich.Close()
                                Return Nothing
                            End If

                        ElseIf r = MsgBoxResult.No Then
                            st.Close()
                            fich.Close()
                            Return Nothing
                        End If

                    Else
                        isok = True
                    End If

                ElseIf lin = 6 Then

                    ' In the file's fifth line, the first comma-separated field names the datum.
                    ' Three names map to fixed datum text, and two of them also to a datm value;
                    ' "WGS 84" sets only the text and leaves datm as it is.
                    Dim sdat() As String
                    sdat = aux.Split(",")

                    If sdat(0).Equals("European 1950 (Spain and Portugal)") Then
                        datum = "European 1950(Portugal, Spain)"
                        datm = 75
                    ElseIf sdat(0).Equals("WGS 84") Then
                        datum = "WGS 1984(Global Definition)"
                    ElseIf sdat(0).Equals("WGS 72") Then
                        datum = "WGS 1972(Global Definition)"
                        datm = 235
                    Else

                        ' Unknown names go to the EscogeDatum dialog. Because ShowDialog is modal,
                        ' a Datum event raised while it is open has already set datm when the
                        ' lookup below runs; otherwise datm keeps its prior value.
                        CogeDatum = New EscogeDatum
                        CogeDatum.Label1.Text = "El datum del mapa que está intentando abrir es " & sdat(0) & " .Seleccione el que corresponda del siguiente desplegable."
                        CogeDatum.ShowDialog()

                        Dim frame As New vitacora.Lista_datum
                        datum = frame.Lista(datm).nombre_datum
                    End If

                End If

                ' Only lines longer than seven characters can carry the seven-character prefixes,
                ' and this guard keeps Substring(0, 7) in range.
                If aux.Length > 7 Then


                    ' The projection name is the second comma field; this line must come before
                    ' the MMPXY block, where protmp is compared.
                    If aux.Substring(0, 7).Equals("Map Pro") Then

                        Dim a2() As String
                        a2 = aux.Split(",")
                        protmp = a2(1)

                    ElseIf aux.Substring(0, 7).Equals("MMPXY,1") Then

                        ' The "MMPXY,1" line and the three lines after it give pixel corners 1 to
                        ' 4 in fields 2 and 3, and with Option Strict Off the string fields
                        ' convert to Double on assignment. Example: "MMPXY,1,0,0" gives x1 = 0 and
                        ' y1 = 0.
                        Dim a2() As String
                        a2 = aux.Split(",")
                        x1 = a2(2)
                        y1 = a2(3)
                        Dim ii As Integer
                        For ii = 0 To 2
                            aux = st.ReadLine
                            Dim a3() As String
                            a3 = aux.Split(",")
                            If ii = 0 Then
                                x2 = a3(2)
                                y2 = a3(3)
                            ElseIf ii = 1 Then
                                x3 = a3(2)
                                y3 = a3(3)
                            ElseIf ii = 2 Then
                                x4 = a3(2)
                                y4 = a3(3)
                            End If

                        Next ii

                        ' The next four lines give the geographic corners: field 2 is the
                        ' longitude and field 3 the latitude, and each is also kept in the
                        ' matching *_ozi field. Example: fields 2 and 3 of "-3.5" and "40.25" give
                        ' lon = -3.5 and lat = 40.25 once the point becomes a comma.
                        For ii = 0 To 3
                            aux = st.ReadLine
                            Dim a3() As String
                            a3 = aux.Split(",")
                            If ii = 0 Then
                                lat1 = CDbl(a3(3).Replace(".", ","))
                                lon1 = CDbl(a3(2).Replace(".", ","))
                                lat1_ozi = lat1
                                lon1_ozi = lon1

                            ElseIf ii = 1 Then
                                lat2 = CDbl(a3(3).Replace(".", ","))
                                lon2 = CDbl(a3(2).Replace(".", ","))
                                lat2_ozi = lat2
                                lon2_ozi = lon2
                            ElseIf ii = 2 Then
                                lat3 = CDbl(a3(3).Replace(".", ","))
                                lon3 = CDbl(a3(2).Replace(".", ","))
                                lat3_ozi = lat3
                                lon3_ozi = lon3
                            ElseIf ii = 3 Then
                                lat4 = CDbl(a3(3).Replace(".", ","))
                                lon4 = CDbl(a3(2).Replace(".", ","))
                                lat4_ozi = lat4
                                lon4_ozi = lon4

                            End If
                        Next ii


                        ' The form receives this instance, and its text boxes are filled here
                        ' before guardatodo is called.
                        Dim Jguar As New FGeorrDelOzi(Me)

                        Dim FIDuca As New FicheroGPS


                        Jguar.TBX1.Text = x1
                        Jguar.TBX2.Text = x2
                        Jguar.TBX3.Text = x3
                        Jguar.TBX4.Text = x4
                        Jguar.TBY1.Text = y1
                        Jguar.TBY2.Text = y2
                        Jguar.TBY3.Text = y3
                        Jguar.TBY4.Text = y4
                        ' Every latitude and longitude is handled the same way: a negative value
                        ' selects index 1 in its combo box, and its magnitude goes through GetDM
                        ' into the degree and minute boxes. A non-negative value leaves the combo
                        ' box as it is.
                        Dim jo2as As New Grados
                        jo2as.grados = lat1
                        If jo2as.grados < 0 Then
                            Jguar.CBLat1.SelectedIndex = 1
                            jo2as.grados = -jo2as.grados
                        End If
                        Dim planets As New GM
                        planets = jo2as.GetDM()
                        Jguar.TBLatGr1.Text = planets.grados
                        Jguar.TBLatMin1.Text = planets.minutos
                        jo2as.grados = lat2
                        If jo2as.grados < 0 Then
                            Jguar.CBLat2.SelectedIndex = 1
                            jo2as.grados = -jo2as.grados
                        End If
                        planets = jo2as.GetDM
                        Jguar.TBLatGr2.Text = planets.grados
                        Jguar.TBLatMin2.Text = planets.minutos
                        jo2as.grados = lat3
                        If jo2as.grados < 0 Then
                            Jguar.CBLat3.SelectedIndex = 1
                            jo2as.grados = -jo2as.grados
                        End If
                        planets = jo2as.GetDM
                        Jguar.TBLatGr3.Text = planets.grados
                        Jguar.TBLatMin3.Text = planets.minutos
                        jo2as.grados = lat4
                        If jo2as.grados < 0 Then
                            Jguar.CBLat4.SelectedIndex = 1
                            jo2as.grados = -jo2as.grados
                        End If
                        planets = jo2as.GetDM
                        Jguar.TBLatGr4.Text = planets.grados
                        Jguar.TBLatMin4.Text = planets.minutos
                        jo2as.grados = lon1
                        If jo2as.grados < 0 Then
                            Jguar.CBLon1.SelectedIndex = 1
                            jo2as.grados = -jo2as.grados
                        End If
                        planets = jo2as.GetDM
                        Jguar.TBLonGr1.Text = planets.grados
                        Jguar.TBLonMin1.Text = planets.minutos
                        jo2as.grados = lon2
                        If jo2as.grados < 0 Then
                            Jguar.CBLon2.SelectedIndex = 1
                            jo2as.grados = -jo2as.grados
                        End If
                        planets = jo2as.GetDM
                        Jguar.TBLonGr2.Text = planets.grados
                        Jguar.TBLonMin2.Text = planets.minutos
                        jo2as.grados = lon3
                        If jo2as.grados < 0 Then
                            Jguar.CBLon3.SelectedIndex = 1
                            jo2as.grados = -jo2as.grados
                        End If
                        planets = jo2as.GetDM
                        Jguar.TBLonGr3.Text = planets.grados
                        Jguar.TBLonMin3.Text = planets.minutos
                        jo2as.grados = lon4
                        If jo2as.grados < 0 Then
                            Jguar.CBLon4.SelectedIndex = 1
                            jo2as.grados = -jo2as.grados
                        End If
                        planets = jo2as.GetDM
                        Jguar.TBLonGr4.Text = planets.grados
                        Jguar.TBLonMin4.Text = planets.minutos
                        ' datm, set from the datum line above, selects the datum in the form.
                        Jguar.Combo_Datum.SelectedIndex = datm
                        ' A UTM projection switches the form to UTM and calls CambiadeLATLON; any
                        ' other projection name leaves the form in its default mode.
                        If protmp.Equals("(UTM) Universal Transverse Mercator") Then
                            Jguar.RBUTM.Checked = True
                            Jguar.CambiadeLATLON()
                        End If


                        FIDuca = Jguar.guardatodo
                        ' guardatodo has said why there is no calibration: the import stops.
                        If FIDuca Is Nothing Then Return Nothing

                        ' The form's result replaces the coefficients, the count, all six control
                        ' points, the projection and the zone of this instance; the pixel corners
                        ' and the *_ozi fields keep the values read from the file.
                        Me.A = FIDuca.A
                        Me.B = FIDuca.B
                        Me.C = FIDuca.C
                        Me.D = FIDuca.D
                        Me.E = FIDuca.E
                        Me.F = FIDuca.F

                        Me.num_ptos = FIDuca.num_ptos
                        Me.lat1 = FIDuca.lat1
                        Me.lat2 = FIDuca.lat2
                        Me.lat3 = FIDuca.lat3
                        Me.lat4 = FIDuca.lat4
                        Me.lat5 = FIDuca.lat5
                        Me.lat6 = FIDuca.lat6
                        Me.lon1 = FIDuca.lon1
                        Me.lon2 = FIDuca.lon2
                        Me.lon3 = FIDuca.lon3
                        Me.lon4 = FIDuca.lon4
                        Me.lon5 = FIDuca.lon5
                        Me.lon6 = FIDuca.lon6
                        Me.proyc = FIDuca.proyc
                        Me.zona = FIDuca.zona
                        ' hemisferio_sur is left untouched.
                        hemisferio_norte = True
                        Jguar.Close()
                    End If
                End If
                ' After the MMPXY block, reading continues here until ReadLine returns Nothing at
                ' the end of the file.
                aux = st.ReadLine

            End While
            st.Close()
            ' The path returned is whichever was accepted: the second line, the third line or the
            ' dialog's choice.
            Return rutaima
        Finally
            fich.Close()
        End Try
    End Function

    ''' <summary>
    ''' Saves the current picture of FG.PBMapa to fixero, then appends a text block in exactly the
    ''' order dameposrev reads it. A to F and zona arrive as text; A to F have their commas turned
    ''' into points, while zona and the other strings are written as given.
    ''' </summary>
    Public Sub creamapa(ByVal fixero As String, ByVal nombre_archivo As String, ByVal nombre_imagen As String, ByVal datum As String, ByVal proyeccion As String, ByVal config As String, ByVal A As String, ByVal b As String, ByVal C As String, ByVal D As String, ByVal E As String, ByVal F As String, ByVal cuantos As String, ByVal zona As String, ByVal x1 As Integer, ByVal y1 As Integer, ByVal lat1 As Double, ByVal lon1 As Double, ByVal x2 As Integer, ByVal y2 As Integer, ByVal lat2 As Double, ByVal lon2 As Double, ByVal x3 As Integer, ByVal y3 As Integer, ByVal lat3 As Double, ByVal lon3 As Double, ByVal x4 As Integer, ByVal y4 As Integer, ByVal lat4 As Double, ByVal lon4 As Double, ByVal x5 As Integer, ByVal y5 As Integer, ByVal lat5 As Double, ByVal lon5 As Double, ByVal x6 As Integer, ByVal y6 As Integer, ByVal lat6 As Double, ByVal lon6 As Double, ByVal eskina1x As Double, ByVal eskina1y As Double, ByVal eskina2x As Double, ByVal eskina2y As Double, ByVal eskina3x As Double, ByVal eskina3y As Double, ByVal eskina4x As Double, ByVal eskina4y As Double)

        ' Saving the image first creates or overwrites the file, so the block appended below
        ' always follows the image bytes.
        FG.PBMapa.Image.Save(fixero)

        ' FileMode.Append opens the file positioned at its end, after the image bytes.
        Dim fich As New FileStream(fixero, FileMode.Append)


        Dim st As New StreamWriter(fich)
        ' dameposrev reads CR LF line ends whatever the system's.
        st.NewLine = vbCrLf
        ' The leading CR LF ends whatever the image bytes end with, so the marker line is preceded
        ' by an LF and dameposrev's backward walk can find it.
        st.Write(vbCrLf & "datamap configuration" & vbCrLf)
        st.WriteLine(nombre_archivo)
        ' The file uses points as the decimal separator; dameposrev swaps them back to commas
        ' before parsing.
        A = A.Replace(",", ".")
        b = b.Replace(",", ".")
        C = C.Replace(",", ".")
        D = D.Replace(",", ".")
        E = E.Replace(",", ".")
        F = F.Replace(",", ".")

        st.WriteLine(nombre_imagen)
        st.WriteLine(datum)
        st.WriteLine(proyeccion)
        st.WriteLine(config)
        st.WriteLine(A)
        st.WriteLine(b)
        st.WriteLine(C)
        st.WriteLine(D)
        st.WriteLine(E)
        st.WriteLine(F)
        st.WriteLine(cuantos)
        st.WriteLine(zona)

        ' Ten 0 lines fill the slots that dameposrev reads as longitud_origen, latitud_origen,
        ' paralelo1, paralelo2, factor_escala, falso_norte and falso_este, plus three that it
        ' skips.
        st.WriteLine(0)
        st.WriteLine(0)
        st.WriteLine(0)
        st.WriteLine(0)
        st.WriteLine(0)
        st.WriteLine(0)
        
        st.WriteLine(0)
        st.WriteLine(0)
        st.WriteLine(0)
        st.WriteLine(0)

        ' dameposrev skips both of these lines.
        st.WriteLine("30,30,30,30,30,30")
        st.WriteLine("reservado para futuras versiones")
        st.WriteLine(x1)
        st.WriteLine(y1)
        ' Values above 10000000 are reduced by 10000000 before writing. Example: 10000040.5 is
        ' written as 40.5, while 40.5 stays as it is.
        If lat1 > 10000000 Then
            lat1 = lat1 - 10000000
        End If
        ' The value's text form is written with its comma turned into a point.
        st.WriteLine(lat1.ToString.Replace(",", "."))
        If lon1 > 10000000 Then
            lon1 = lon1 - 10000000
        End If
        st.WriteLine(lon1.ToString.Replace(",", "."))
        st.WriteLine(x2)
        st.WriteLine(y2)
        If lat2 > 10000000 Then
            lat2 = lat2 - 10000000
        End If
        st.WriteLine(lat2.ToString.Replace(",", "."))
        If lon2 > 10000000 Then
            lon2 = lon2 - 10000000
        End If
        st.WriteLine(lon2.ToString.Replace(",", "."))

        st.WriteLine(x3)
        st.WriteLine(y3)
        If lat3 > 10000000 Then
            lat3 = lat3 - 10000000
        End If
        st.WriteLine(lat3.ToString.Replace(",", "."))
        If lon3 > 10000000 Then
            lon3 = lon3 - 10000000
        End If
        st.WriteLine(lon3.ToString.Replace(",", "."))

        st.WriteLine(x4)
        st.WriteLine(y4)
        If lat4 > 10000000 Then
            lat4 = lat4 - 10000000
        End If
        st.WriteLine(lat4.ToString.Replace(",", "."))
        If lon4 > 10000000 Then
            lon4 = lon4 - 10000000
        End If
        st.WriteLine(lon4.ToString.Replace(",", "."))

        st.WriteLine(x5)
        st.WriteLine(y5)
        If lat5 > 10000000 Then
            lat5 = lat5 - 10000000
        End If
        st.WriteLine(lat5.ToString.Replace(",", "."))
        If lon5 > 10000000 Then
            lon5 = lon5 - 10000000
        End If
        st.WriteLine(lon5.ToString.Replace(",", "."))

        st.WriteLine(x6)
        st.WriteLine(y6)
        If lat6 > 10000000 Then
            lat6 = lat6 - 10000000
        End If
        st.WriteLine(lat6.ToString.Replace(",", "."))
        If lon6 > 10000000 Then
            lon6 = lon6 - 10000000
        End If
        st.WriteLine(lon6.ToString.Replace(",", "."))

        ' dameposrev skips "Images" and "END OF GEO" directly, then scans the following marker
        ' lines until it reaches the seven-dot line.
        st.WriteLine("Images")
        st.WriteLine("END OF GEO")
        st.WriteLine("startup waypoints")
        st.WriteLine("end waypoints")
        st.WriteLine("startup routes")
        st.WriteLine("end routes")
        st.WriteLine("startup tracks")
        st.WriteLine("end tracks")
        st.WriteLine("end file")

        ' The eight corner values that follow land in lat1_ozi..lon4_ozi when read back; they are
        ' written in the current culture's number format, without the comma-to-point swap.
        st.WriteLine(".......")
        st.WriteLine(eskina1x)
        st.WriteLine(eskina1y)
        st.WriteLine(eskina2x)
        st.WriteLine(eskina2y)
        st.WriteLine(eskina3x)
        st.WriteLine(eskina3y)
        st.WriteLine(eskina4x)
        st.WriteLine(eskina4y)

        ' Eight dots, distinct from the seven-dot marker; dameposrev stops reading before this
        ' line.
        st.WriteLine("........")

        ' Closing the writer flushes the appended block to the file.
        st.Close()

        fich.Close()

    End Sub
End Class
