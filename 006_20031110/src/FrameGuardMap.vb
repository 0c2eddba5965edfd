' Saves the main form's large map bitmap to a .gps file the user chooses, then reopens the same
' file and appends a text block of map settings after the image bytes. The block holds a fixed
' header, the six values of the main form's FixGPS, two corner coordinates from PideMapas, and the
' map's pixel size from ConfTotalSingleton, padded with zero lines and closed by end markers. The
' main form passed to the constructor is kept in fr and read when saving. Cancelling either the
' form or the dialog only closes the form.
Option Strict Off
Option Explicit On 
Public Class FrameGuardMap
    Dim fr As Form1

    Public Sub New(ByVal framepral As Form1)
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        fr = framepral
        InitializeComponent()

        'Agregue cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    Private Sub BtGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtGuardar.Click
        Dim savedia As New SaveFileDialog

        With savedia
            .InitialDirectory = "C:\"
            .Filter = "Archivos de mapa (*.gps)|*.gps"
            .FilterIndex = 1
        End With
        Dim myStream As System.IO.FileStream
        Dim mystreamw As System.IO.StreamWriter
        Dim dres As DialogResult
        dres = savedia.ShowDialog()
        If dres = DialogResult.OK Then
            'creamos el fichero
            Dim datum, regis As String
            datum = "Lat/Lon"
            regis = "0"

            ' The image must be written first, since Save creates or overwrites the file; done
            ' after the text block, it would wipe the appended lines.
            fr.MapaGrande.bm.Save(savedia.FileName)
            ' Append mode puts the writer at the end of the image data just written, so the bitmap
            ' bytes are left intact.
            myStream = New System.IO.FileStream(savedia.FileName, IO.FileMode.Append)
            mystreamw = New System.IO.StreamWriter(myStream)

            ' The leading line break separates the binary image from the text block, and "datamap
            ' configuration" marks where that block begins.
            mystreamw.Write("" + Chr(13) + Chr(10) + "datamap configuration" + Chr(13) + Chr(10))
            mystreamw.WriteLine(savedia.FileName)
            mystreamw.WriteLine(savedia.FileName)
            mystreamw.WriteLine("WGS 1984(Global Definition)")
            mystreamw.WriteLine(datum)
            mystreamw.WriteLine("0north")
            ' Each value takes one line in a fixed order, so adding or removing any line here or
            ' below shifts every later field in the block.
            mystreamw.WriteLine(fr.FixGPS.A.ToString)
            mystreamw.WriteLine(fr.FixGPS.B.ToString)
            mystreamw.WriteLine(fr.FixGPS.C.ToString)
            mystreamw.WriteLine(fr.FixGPS.D.ToString)
            mystreamw.WriteLine(fr.FixGPS.E.ToString)
            mystreamw.WriteLine(fr.FixGPS.F.ToString)
            mystreamw.WriteLine("2") 'pixels/cm
            mystreamw.WriteLine(regis) 'registration error in pixels
            mystreamw.WriteLine("0")
            mystreamw.WriteLine("0")
            mystreamw.WriteLine("0")
            mystreamw.WriteLine("0")
            mystreamw.WriteLine("0")
            mystreamw.WriteLine("0")
            mystreamw.WriteLine("0")
            mystreamw.WriteLine("0")
            mystreamw.WriteLine("0")
            mystreamw.WriteLine("0")
            mystreamw.WriteLine("30,30,30,30,30,30")
            mystreamw.WriteLine("reservado para futuras versiones")
            mystreamw.WriteLine("0")
            mystreamw.WriteLine("0")
            ' ToString follows the current culture, so the decimal separator written here depends
            ' on the machine's regional settings.
            mystreamw.WriteLine(PideMapas.latitud1.ToString) 'latitud superior izquierda
            mystreamw.WriteLine(PideMapas.longitud1.ToString) 'longitud superior izquierda
            Dim dd As ConfTotalSingleton
            dd = ConfTotalSingleton.GetInstance()

            ' The map size is read from the shared ConfTotalSingleton instance, not from the
            ' bitmap itself.
            mystreamw.WriteLine(dd.Tam_mapx.ToString) 'x size of map in pixels
            mystreamw.WriteLine(dd.Tam_mapy.ToString) 'y size of map in pixels
            mystreamw.WriteLine(PideMapas.latitud2.ToString)
            mystreamw.WriteLine(PideMapas.longitud2.ToString)
            mystreamw.WriteLine("0")
            mystreamw.WriteLine("0")
            mystreamw.WriteLine("0")
            mystreamw.WriteLine("0")
            mystreamw.WriteLine("0")
            mystreamw.WriteLine("0")
            mystreamw.WriteLine("0")
            mystreamw.WriteLine("0")
            mystreamw.WriteLine("0")
            mystreamw.WriteLine("0")
            mystreamw.WriteLine("0")
            mystreamw.WriteLine("0")
            mystreamw.WriteLine("0")
            mystreamw.WriteLine("0")
            mystreamw.WriteLine("0")
            mystreamw.WriteLine("0")
            mystreamw.WriteLine("imagenes")
            mystreamw.WriteLine("END OF GEO")
            mystreamw.WriteLine("end tracks")
            mystreamw.WriteLine("end file")
            ' Closing the writer flushes its buffered text to the file; skipping it could leave
            ' the appended block incomplete.
            mystreamw.Close()
            myStream.Close()

        End If
        ' The form closes whether the file was saved or the dialog was cancelled.
        Me.Close()
    End Sub

    Private Sub BtCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancelar.Click
        Me.Close()
    End Sub

End Class
