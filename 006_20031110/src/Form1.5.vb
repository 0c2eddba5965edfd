' Initializes the main form when it loads, then recomputes stored items on request. The load
' handler creates the FTP helper and loads saved folders. It makes sure a Zallalia waypoint folder
' exists and sets up the default GPS settings and map bitmap. It then draws a blank map, opens a
' .gps file passed as the program argument, and shows the download areas in the status bar. The
' recalcula methods walk every waypoint, route and track folder and pass each point to the
' matching desgeo routine, in the order waypoints, routes, tracks.
Imports System.Drawing
Imports System.Web.HttpServerUtility
Imports System.data
Imports MSCommLib
Imports System.math

Imports System.Drawing.Imaging.ImageFormat


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '----- FTP


    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ftpc = New ftp()


        ' Saved folders must be loaded first so the check below sees them and does not add a
        ' second Zallalia folder.
        CargaArchivosXML()


        ' bool_tmp turns True once any loaded folder is named Zallalia; with no folders the loop
        ' body never runs and the folder is always added.
        Dim bool_tmp As Boolean = False
        Dim c As Integer
        For c = 0 To TodasCarpetas.Count - 1
            ' The name match is exact and case-sensitive; the Zallalia folder is added only when no
            ' folder has that name.
            If (CType(TodasCarpetas(c), CarpetasWp)).Nombre.Equals("Zallalia") Then bool_tmp = True
        Next

        If bool_tmp = False Then TodasCarpetas.Add(New CarpetasWp("Zallalia"))

        ' The default GPS settings are Lat/Lon on WGS 1984 with fixed coefficients A to F, and the
        ' datum name set here is what the Lista_datum lookup below searches for.
        FixGPS = New FicheroGPS
        FixGPS.proyc = "Lat/Lon"
        FixGPS.datum = "WGS 1984(Global Definition)"
        FixGPS.A = 0
        FixGPS.B = -0.2569593147751606
        FixGPS.C = 114.21841541755889
        FixGPS.D = 0.2568493150684932
        FixGPS.E = 0
        FixGPS.F = -191.8664383561644

        Me.MapaGrande.bm = New Bitmap(1500, 797)
        LbDatum.Text = FixGPS.datum


        Dim lsd As New vitacora.Lista_datum
        Dim esd As Integer = 0
        ' Finds the first datum entry whose name equals FixGPS.datum; if no entry matches, esd
        ' stays 0 and the first list entry becomes datum_mapa.
        For i As Integer = 0 To lsd.Lista.Length - 1
            Dim d_e As vitacora.datum = lsd.Lista(i)
            If (d_e.nombre_datum.Equals(FixGPS.datum)) Then
                esd = i
                Exit For
            End If
        Next
        Me.datum_mapa = lsd.Lista(esd)

        LBProyeccion.Text = FixGPS.proyc

        MapaGrande.Width = Panel4.Width
        MapaGrande.Height = Panel4.Height
        MapaGrande.Zoom = 1
        MapaGrande.Refresh()


        MenuButtonItem5.Enabled = False

        ' The four area checkboxes are saved and forced to Waypoints, Routes and Tracks on with
        ' Visual off while MapaBlnco draws, then restored so the user's choices survive.
        Dim bool_rt As Boolean = MBIAreaRts.Checked
        Dim bool_tr As Boolean = MBIAreaTrks.Checked
        Dim bool_vs As Boolean = MBIAreaVisual.Checked
        Dim bool_wp As Boolean = MBIAreaWpt.Checked

        MBIAreaWpt.Checked = True
        MBIAreaRts.Checked = True
        MBIAreaTrks.Checked = True
        MBIAreaVisual.Checked = False

        MapaBlnco()
        MBIAreaWpt.Checked = bool_wp
        MBIAreaTrks.Checked = bool_tr
        MBIAreaRts.Checked = bool_rt
        MBIAreaVisual.Checked = bool_vs


        ' Without nodemo the title gets the demo suffix and registration stays enabled; otherwise
        ' the registration item is disabled.
        If Not SplashScreen.nodemo Then

            Me.Text = Application.ProductName & " Demo Version "

            MBItemRegistra.Enabled = True
        Else
            MBItemRegistra.Enabled = False
        End If

        Me.MapaGrande.copiaaAnterior()

        ' Lee el argumento del programa

        If Not SplashScreen.Argumento.Equals("") AndAlso SplashScreen.Argumento.EndsWith(".gps") Then
            ' Only a non-empty argument ending exactly in .gps, a case-sensitive test, is opened
            ' as a map.
            Abre_mapa(SplashScreen.Argumento)
        End If


        ' Los mapas descargados de internet se descargarán de las siguientes áreas :

        Dim texto1 As String

        ' Each checked area appends its name padded with spaces, so Waypoints and Tracks checked
        ' yields the text followed by " Waypoints  Tracks " with a double space between names.
        texto1 = "Los mapas descargados de internet se descargarán de las siguientes áreas :"

        If MBIAreaWpt.Checked Then
            texto1 = texto1 + " Waypoints "
        End If

        If MBIAreaRts.Checked Then
            texto1 = texto1 + " Rutas "
        End If

        If MBIAreaTrks.Checked Then
            texto1 = texto1 + " Tracks "
        End If

        If MBIAreaVisual.Checked Then
            texto1 = texto1 + " Mapa Visual "
        End If


        StatusBarPanel2.Text = texto1

    End Sub

    Public Sub recalculaWP()

        For i As Integer = 0 To TodasCarpetas.Count - 1
            Dim lwp As ArrayList = CType(TodasCarpetas(i), CarpetasWp).loswp
            For ww As Integer = 0 To lwp.Count - 1
                ' Each waypoint is passed along with its folder index i and its position ww inside
                ' that folder.
                desgeoWAYS(CType(lwp(ww), Waypoint), i, ww)
            Next
        Next

    End Sub

    Public Sub recalculaRt()

        ' Every point of every route in every route folder is passed to desgeoRUTS with False as
        ' the second argument.
        For c As Integer = 0 To TodasCarpRt.Count - 1
            Dim ca_rt As CarpetasRt = TodasCarpRt(c)

            For rt As Integer = 0 To ca_rt.lasRt.Count - 1
                Dim r As LasRutas = ca_rt.lasRt(rt)
                For h As Integer = 0 To r.ListaRutas.Count - 1
                    Dim rp As Waypoint = r.ListaRutas(h)
                    rp = desgeoRUTS(rp, False)
                Next
            Next
        Next
    End Sub

    Public Sub recalculaTr()

        ' Tracks follow the same nested walk as routes, passing each track point to desgeoTRACKS
        ' with False.
        For c As Integer = 0 To TodasCarpTr.Count - 1
            Dim ca_tr As CarpetasTr = TodasCarpTr(c)

            For tr As Integer = 0 To ca_tr.lostr.Count - 1
                Dim t As LosTracks = ca_tr.lostr(tr)
                For h As Integer = 0 To t.ListaTrack.Count - 1
                    Dim rp As Track = t.ListaTrack(h)
                    rp = desgeoTRACKS(rp, False)
                Next
            Next
        Next
    End Sub

    Public Sub recalcula()
        recalculaWP()
        recalculaRt()
        recalculaTr()
    End Sub


End Class
