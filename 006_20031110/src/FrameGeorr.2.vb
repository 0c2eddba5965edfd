Imports vitacora


Partial Public Class FrameGeorr
    Inherits System.Windows.Forms.Form

    ' Se comento el siguiente try catch y se agrego al parametro string img
    ' en el constructor del sub new para probar una referencia externa a la imagen
    Public Sub New(ByVal img As String)

        Me.imagn = img

        Me.Text = "Herramienta de calibración --- " & img

        InitializeComponent()

        Dim unaImagen As Image
        ' Image.FromFile throws if the path is missing or the file is not a readable image;
        ' nothing here catches it, so New fails and no form is shown. The file also stays locked
        ' while the image is in use.
        unaImagen = Image.FromFile(img)

        PBMapa.Height = unaImagen.Height
        PBMapa.Width = unaImagen.Width
        ' Cruceta1 and PBMapa hold the same Image object, so disposing or changing it through one
        ' affects the other.
        Cruceta1.bm = unaImagen
        PBMapa.Image = unaImagen
        PBMapa.pinta1 = False
        PBMapa.pinta2 = False
        PBMapa.pinta3 = False
        PBMapa.pinta4 = False
        PBMapa.pinta5 = False
        PBMapa.pinta6 = False
        'Configura la variable de la record set de la clase h tipo vitacora.

        lista = New Lista_datum
        'Listar los datums predefinidos en el combo combo_Datum
        Dim i As Integer
        i = 0
        ' Datums are added in array order, so combo index i is always entry i of lista.Lista and
        ' SelectedIndex can index the array directly.
        For i = 0 To lista.Lista.Length - 1
            Combo_Datum.Items.Add(lista.Lista(i).nombre_datum)
        Next i
        'UTM. o lat lon
        RBLatLon.Checked = True
        RBMeteLatLon.Checked = True
        'Activar las cordenadas en latlon

        CBLat1.SelectedIndex = 0
        CBLat2.SelectedIndex = 0
        CBLat3.SelectedIndex = 0
        CBLat4.SelectedIndex = 0

        CBLon1.SelectedIndex = 0
        CBLon2.SelectedIndex = 0
        CBLon3.SelectedIndex = 0
        CBLon4.SelectedIndex = 0


        'Activar coodernadas utm

        Combo_Datum.SelectedIndex = 0

        ' The UTM combos get a valid choice now, although disabled below, so switching to UTM
        ' entry never shows an empty hemisphere.
        CBUtm1.SelectedIndex = 0
        CBUtm2.SelectedIndex = 0
        CBUtm4.SelectedIndex = 0
        CBUtm3.SelectedIndex = 0
        ' Matches the lat/lon default above: lat/lon inputs are enabled and each UTM group's
        ' children are disabled. Only the child controls change; the containers keep their own
        ' Enabled state.
        Dim Cntrl As Control
        For Each Cntrl In TabControl2.Controls
            Cntrl.Enabled = True
        Next

        For Each Cntrl In GBPto1UTM.Controls
            Cntrl.Enabled = False
        Next

        For Each Cntrl In TabControl5.Controls
            Cntrl.Enabled = True
        Next

        For Each Cntrl In GBPto2UTM.Controls
            Cntrl.Enabled = False
        Next

        For Each Cntrl In TabControl3.Controls
            Cntrl.Enabled = True
        Next

        For Each Cntrl In GBPto3UTM.Controls
            Cntrl.Enabled = False
        Next

        For Each Cntrl In TabControl4.Controls
            Cntrl.Enabled = True
        Next

        For Each Cntrl In GBPto4UTM.Controls
            Cntrl.Enabled = False
        Next

        For Each Cntrl In GBPto5UTM.Controls
            Cntrl.Enabled = False
        Next

        For Each Cntrl In TabControl7.Controls
            Cntrl.Enabled = True
        Next

        For Each Cntrl In GBPto6UTM.Controls
            Cntrl.Enabled = False
        Next


        For Each Cntrl In TabControl7.Controls
            Cntrl.Enabled = True
        Next

    End Sub
    'Form reemplaza a Dispose para limpiar la lista de los componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' When called from the finalizer (disposing False), the managed components are left alone,
        ' since they may already be finalized.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base form must always be disposed, whatever the value of disposing.
        MyBase.Dispose(disposing)
    End Sub


#Region " Windows Form Designer generated code "

#End Region

End Class
