' Form that lists the places found by a search and, when one is chosen, renders a road map centred
' on it at the given scale, with one pushpin, into the big map of the owning VControlF3. haelegio
' remembers the index last rendered (-2 for none or after a failure). Accepting the entry already
' shown by a double-click therefore closes the form without a second map request. Option Strict
' Off lets Object values, such as the selected list item, be assigned without casts.
Option Strict Off
Option Explicit On
Public Class VCiudades
    Private frutas As VControlF3
    Private fResults As MPNet.FindResults
    ''' <summary>
    ''' Index of the entry whose map was last rendered; -2 never equals a list index, so the next
    ''' Accept always renders.
    ''' </summary>
    Dim haelegio As Integer = -2
    Private eskala As Long
    Public Sub New(ByVal f As MPNet.FindResults, ByVal ff As VControlF3, ByVal escala As Long)
        MyBase.New()
        fResults = f
        frutas = ff
        eskala = escala

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

    End Sub

    Private Sub Candidatos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim item As MPNet.FindResult
        ' Items are added in result order, so a list index is also an index into fResults.Results,
        ' which elige relies on.
        For Each item In fResults.Results()
            ListBox1.Items.Add(item.FoundLocation.Entity.DisplayName)
        Next
    End Sub


    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub BtAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptar.Click
        If ListBox1.SelectedItem Is Nothing Then
            MsgBox("Debe elegir un candidato para poder seguir ", MsgBoxStyle.Information, Application.ProductName)
            Exit Sub
        End If
        ' Renders only if this entry is not the one already shown; elige resets haelegio to -2 on
        ' failure, so the test after it keeps the form open in that case.
        If haelegio <> ListBox1.SelectedIndex Then
            haelegio = ListBox1.SelectedIndex
            elige()
            If haelegio <> ListBox1.SelectedIndex Then Exit Sub
        End If
        Me.Close()
    End Sub
    Private Sub elige()

        Dim SplashForm1 As New VentanaEmergente
        SplashForm1.Visible = True
        SplashForm1.TopMost = True
        SplashForm1.ProgressBar1.Increment(30)
        SplashForm1.ProgressBar1.Show()
        SplashForm1.Label1.Text = "Obteniendo mapa"
        SplashForm1.Label1.Refresh()

        Dim vistaAnterior As Object = Nothing
        Dim vistaCambiada As Boolean = False
        Try
            Dim confServer As ConfTotalSingleton
            confServer = ConfTotalSingleton.GetInstance()
            Dim pos As Integer = ListBox1.SelectedIndex
            Dim lugar As New MPNet.LatLong
            lugar = fResults.Results(pos).FoundLocation.LatLong

            ' View 0 of the shared view array is replaced with one centred on the place; the
            ' previous view is kept so the catch can put it back.
            vistaAnterior = frutas.VistaCentral(0)
            vistaCambiada = True
            frutas.VistaCentral(0) = New MPNet.ViewByScale
            frutas.VistaCentral(0).CenterPoint = lugar
            frutas.VistaCentral(0).MapScale = eskala
            Dim SMapPinsI(0) As MPNet.Pushpin
            SMapPinsI(0) = New MPNet.Pushpin
            SMapPinsI(0).LatLong = lugar
            SMapPinsI(0).IconDataSource = "MapPoint.Icons"
            SMapPinsI(0).IconName = "176"
            Dim MapSpec As New MPNet.MapSpecification
            MapSpec.DataSourceName = "MapPoint.EU"
            MapSpec.Options = New MPNet.MapOptions
            MapSpec.Options.Format = New MPNet.ImageFormat
            MapSpec.Options.Format.Height = confServer.Tam_mapy
            MapSpec.Options.Format.Width = confServer.Tam_mapx
            MapSpec.Pushpins = SMapPinsI
            MapSpec.Options.Style = MPNet.MapStyle.Road
            MapSpec.Options.FontSize = MPNet.MapFontSize.Medium
            MapSpec.Options.ReturnType = MPNet.MapReturnType.ReturnImage
            ' The request uses the whole VistaCentral array, so any other views it holds are sent
            ' as well.
            MapSpec.Views = frutas.VistaCentral

            SplashForm1.ProgressBar1.Increment(30)
            ' Call the GetMap method passing the requested information.
            Dim mapImages As MPNet.MapImage() = frutas.renderService.GetMap(MapSpec)
            SplashForm1.ProgressBar1.Increment(30)
            frutas.frPral.MapaGrande.DibujaBM = False
            ' The first returned image's bytes are decoded into the big map. Several controls on
            ' the owning form are then enabled, and both stored positions are set to the chosen
            ' place.
            frutas.frPral.MapaGrande.Image = New System.Drawing.Bitmap(New System.IO.MemoryStream(mapImages(0).MimeData.Bits))
            frutas.BtPOIS.Enabled = True
            frutas.CheckedListBox1.Enabled = True
            frutas.tbLugar.Text = ListBox1.SelectedItem
            frutas.BtAddR.Enabled = True
            frutas.latlon = lugar
            frutas.latlon2 = lugar
        Catch ex As Exception
            If vistaCambiada Then frutas.VistaCentral(0) = vistaAnterior
            haelegio = -2
            MsgBox("Error en la petición de mapa", MsgBoxStyle.Information, Application.ProductName)
        Finally
            ' The progress window closes whether the request succeeded or failed.
            SplashForm1.Close()
        End Try

    End Sub

    ''' <summary>
    ''' A double-click renders the entry but keeps the form open; haelegio is set before the call,
    ''' so Accept on the same entry just closes.
    ''' </summary>
    Private Sub ListBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick
        haelegio = ListBox1.SelectedIndex
        elige()
    End Sub
End Class
