' Converts a point between degree-minute-second, degree-minute, decimal-degree and UTM forms,
' using the datum name passed to the constructor. The convert button reads the selected input tab
' and validates and normalises its text boxes. It then derives unsigned latitude and longitude
' plus a hemisphere selection. It builds a vitacora.geografica with the signed values and reads
' UTM output from it; for the UTM tab it first goes through vitacora.utm to get geographic values.
' Results live in the public fields, and Muestra writes them out in the format chosen by
' DisplayGMS, which the menu items change and redisplay without recomputing.
Imports System.Text.RegularExpressions

Partial Public Class FrmConversor

    ''' <summary>
    ''' The datum name is kept so each conversion can pick the matching entry from
    ''' vitacora.Lista_datum by nombre_datum.
    ''' </summary>
    Public Sub New(ByVal datunm As String)
        MyBase.New()

        datum = datunm
        'Llamada necesaria para el Diseñador de Windows Forms.
        InitializeComponent()

    End Sub

    Private datum As String

    ''' <summary>
    ''' Results shared between Buttonconvierte_Click and Muestra; after a conversion Latitud and
    ''' longitud hold magnitudes, with the sign kept in the result combo boxes.
    ''' </summary>
    Public Latitud As Double
    Public longitud As Double
    Public utmx As Double
    Public utmy As Double
    Public zon As Integer
    ''' <summary>
    ''' 0 shows decimal degrees, 1 shows degrees and decimal minutes, and any other value shows
    ''' degrees, minutes and seconds.
    ''' </summary>
    Public DisplayGMS As Integer = 0

    ''' <summary>
    ''' Accepts only unsigned digits with at most one comma, e.g. "40", "40,5" or "3,". A minus
    ''' sign, a second comma or a letter fails, so hemispheres must come from the combo boxes.
    ''' </summary>
    Private r As Regex = New Regex("(^\d*\,?\d*[0-9]+\d*$)|(^[0-9]+\d*\,\d*$)") 'añado un regular ex

    Private Sub Buttonconvierte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttonconvierte.Click
        Dim h_utm As vitacora.utm
        Dim dato_n As Integer
        Dim dato_i As Integer
        Dim actualiza_datum As New vitacora.Lista_datum
        Dim dia As Double
        Dim mes As Double
        Dim validoo As Control
        If TabControlGMSNS.SelectedIndex = 0 Then
            For Each validoo In Me.Panel1.Controls

                If TypeOf (validoo) Is TextBox Then

                    ' Dots become commas so either separator passes the pattern, and the changed
                    ' text is written back into the box. Empty boxes become "0", so a missing
                    ' minute or second field counts as zero.
                    validoo.Text = validoo.Text.Replace(".", ",")
                    If validoo.Text.Equals("") Then
                        validoo.Text = "0"
                    Else
                        Dim m As Match = r.Match(validoo.Text)
                        If Not m.Success Then

                            ' Leaves before any field or result changes, though boxes already
                            ' visited in the panel keep their normalised text.
                            MsgBox("Compruebe sus datos de entrada")
                            Exit Sub

                        End If
                    End If

                End If
            Next
            dia = Double.Parse(Me.TextBoxGMSSEGLAT.Text) / 60
            mes = Double.Parse(Me.TextBoxGMSMINLAT.Text) + dia
            mes = mes / 60
            dia = Me.TextBoxGMSLATG.Text + mes
            Latitud = dia
            mes = Double.Parse(Me.TextBoxGMSLONSEG.Text) / 60
            dia = Double.Parse(Me.TextBoxGMSMINLON.Text) + mes
            dia = dia / 60
            dia = Me.TextBoxGMSLONG.Text + dia
            longitud = dia
            ' Latitud and longitud hold unsigned magnitudes; the hemisphere is carried over by
            ' copying the combo selection to the result boxes.
            Me.ComboBoxresns.SelectedIndex = Me.ComboBox1.SelectedIndex
            Me.ComboBoxresew.SelectedIndex = Me.ComboBoxGMSEW.SelectedIndex

        ElseIf TabControlGMSNS.SelectedIndex = 1 Then

            For Each validoo In Me.Panel2.Controls

                If TypeOf (validoo) Is TextBox Then

                    validoo.Text = validoo.Text.Replace(".", ",")
                    If validoo.Text.Equals("") Then
                        validoo.Text = "0"
                    Else
                        Dim m As Match = r.Match(validoo.Text)
                        If Not m.Success Then

                            MsgBox("Compruebe sus datos de entrada")
                            Exit Sub

                        End If
                    End If

                End If
            Next
            ' Degrees plus decimal minutes: 40º 30,6' gives 30.6/60=0.51, so 40.51.
            mes = Double.Parse(Me.TextBoxLatGMMIN.Text) / 60
            Latitud = Me.TextBoxlatGM.Text + mes
            dia = Double.Parse(Me.TextBoxlonGMMIN.Text) / 60
            longitud = dia + Me.TextBoxlonGM.Text
            Me.ComboBoxresns.SelectedIndex = Me.ComboBoxGMNS.SelectedIndex
            Me.ComboBoxresew.SelectedIndex = Me.ComboBoxGMEW.SelectedIndex

        ElseIf TabControlGMSNS.SelectedIndex = 2 Then
            For Each validoo In Me.Panel3.Controls

                If TypeOf (validoo) Is TextBox Then

                    validoo.Text = validoo.Text.Replace(".", ",")
                    If validoo.Text.Equals("") Then
                        validoo.Text = "0"
                    Else
                        Dim m As Match = r.Match(validoo.Text)
                        If Not m.Success Then

                            MsgBox("Compruebe sus datos de entrada")
                            Exit Sub

                        End If
                    End If

                End If
            Next


            ' Decimal degrees are taken as typed, converted implicitly from the text.
            Latitud = Me.TextBoxsologradoslat.Text
            longitud = Me.TextBoxsologrlon.Text
            Me.ComboBoxresns.SelectedIndex = Me.ComboBox6.SelectedIndex
            Me.ComboBoxresew.SelectedIndex = Me.ComboBox5.SelectedIndex
        ElseIf TabControlGMSNS.SelectedIndex = 3 Then
            For Each validoo In Me.Panel4.Controls

                If TypeOf (validoo) Is TextBox Then

                    validoo.Text = validoo.Text.Replace(".", ",")
                    If validoo.Text.Equals("") Then
                        ' Unlike the other tabs, an empty UTM box is rejected rather than treated
                        ' as zero.
                        MsgBox("Compruebe sus datos de entrada")
                        Exit Sub
                    Else
                        Dim m As Match = r.Match(validoo.Text)
                        If Not m.Success Then

                            MsgBox("Compruebe sus datos de entrada")
                            Exit Sub

                        End If
                    End If

                End If
            Next

            Dim utm As New vitacora.utm

            utm.x = Double.Parse(Me.TextBoxXUTM.Text)
            utm.y = Double.Parse(Me.TextBoxYUTM.Text)
            utm.zona = CInt(Me.TextBoxzona.Text)
            ' Index 1 of ComboBoxUTMIN marks the southern hemisphere; any other selection is
            ' northern.
            If Me.ComboBoxUTMIN.SelectedIndex = 1 Then
                utm.norte = False
            Else
                utm.norte = True
            End If
            dato_n = 0
            ' Picks the entry whose nombre_datum equals the constructor's datum. With duplicates
            ' the last one wins, and with no match index 0 is used.
            For dato_i = 0 To actualiza_datum.Lista.Length - 1
                Dim p_datum As vitacora.datum = actualiza_datum.Lista(dato_i)
                If p_datum.nombre_datum.Equals(datum) Then
                    dato_n = dato_i


                End If
            Next
            utm.Datum = actualiza_datum.Lista(dato_n)

            Dim vator As vitacora.geografica
            vator = utm.dame_geografica
            Latitud = vator.latitud
            longitud = vator.longitud
        End If
        Dim puntero As New vitacora.geografica

        ' The results keep magnitudes, and the N/S and E/W boxes give the sign.
        If TabControlGMSNS.SelectedIndex = 3 Then
            ' The geographic values from utm are signed, so the sign moves into the combo boxes
            ' and only magnitudes are kept. This matches the other tabs before the sign is
            ' reapplied below.
            Me.ComboBoxresns.SelectedIndex = IIf(Latitud < 0, 1, 0) : Latitud = Math.Abs(Latitud)
            Me.ComboBoxresew.SelectedIndex = IIf(longitud < 0, 1, 0) : longitud = Math.Abs(longitud)
        End If
        ' Index 1 in the N/S or E/W result box negates the value, e.g. 40.51 with the second N/S
        ' entry selected goes in as -40.51.
        puntero.latitud = IIf(Me.ComboBoxresns.SelectedIndex = 1, -Latitud, Latitud)
        puntero.longitud = IIf(Me.ComboBoxresew.SelectedIndex = 1, -longitud, longitud)
        puntero.altura = 0
        dato_n = 0
        For dato_i = 0 To actualiza_datum.Lista.Length - 1
            Dim p_datum As vitacora.datum = actualiza_datum.Lista(dato_i)
            If p_datum.nombre_datum.Equals(datum) Then
                dato_n = dato_i


            End If
        Next
        puntero.Datum = actualiza_datum.Lista(dato_n)

        h_utm = puntero.dame_utm
        utmx = h_utm.x
        utmy = h_utm.y
        zon = h_utm.zona
        ' Index 0 is shown for a northern result and 1 for a southern one, the same convention as
        ' ComboBoxUTMIN.
        Me.ComboBoxUTMOUT.SelectedIndex = IIf(h_utm.norte, 0, 1)
        Call Muestra()

    End Sub

    ''' <summary>
    ''' Redisplays the stored fields only, so it can follow a change of DisplayGMS without repeating
    ''' the conversion; before any conversion it shows zeros.
    ''' </summary>
    Public Sub Muestra()

        If Me.DisplayGMS = 0 Then
            Me.TextBoxresgrlat.Text = Me.Latitud.ToString
            Me.TextBoxreslongd.Text = Me.longitud.ToString
        ElseIf DisplayGMS = 1 Then
            Dim valorlat As Double
            Dim valorlon As Double
            Dim minutolat As Double
            Dim minutolon As Double

            ' Int rounds down, which splits cleanly because conversion leaves non-negative values:
            ' 40.51 gives 40 and 0.51*60=30.6 minutes.
            valorlat = Int(Latitud)
            minutolat = Latitud - valorlat
            minutolat = minutolat * 60
            Me.TextBoxresgrlat.Text = valorlat & " º " & minutolat & " ' "

            valorlon = Int(longitud)

            minutolon = longitud - valorlon

            minutolon = minutolon * 60

            Me.TextBoxreslongd.Text = valorlon & " º " & minutolon & " ' "


        Else
            Dim valorlat As Double
            Dim valorlon As Double
            Dim minutos As Double
            Dim minuto As Double
            Dim segundo As Double
            ' 40.51 gives 40º and 30.6 minutes, then 30' and 0.6*60=36 seconds.
            valorlat = Int(Latitud)
            minutos = Latitud - valorlat
            minutos = minutos * 60
            minuto = Int(minutos)
            segundo = minutos - minuto
            segundo = segundo * 60
            Me.TextBoxresgrlat.Text = valorlat & " º " & minuto & " ' " & segundo & Chr(34)


            valorlon = Int(longitud)
            minutos = longitud - valorlon
            minutos = minutos * 60
            minuto = Int(minutos)
            segundo = minutos - minuto
            segundo = segundo * 60
            Me.TextBoxreslongd.Text = valorlon & " º " & minuto & " ' " & segundo & Chr(34)

        End If

        ' The UTM output is written the same way whatever DisplayGMS holds.
        Me.TextBoxresxUTM.Text = Me.utmx.ToString
        Me.TextBoxRESYUTM.Text = Me.utmy.ToString
        Me.TextBox1.Text = Me.zon.ToString

    End Sub

    Private Sub Buttoncierra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttoncierra.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Each menu item sets the display format and redraws the stored results at once.
    ''' </summary>
    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Me.DisplayGMS = 2
        Call Muestra()
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Me.DisplayGMS = 1
        Call Muestra()
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        Me.DisplayGMS = 0
        Call Muestra()
    End Sub

    ''' <summary>
    ''' Every combo starts from a selection, so the index copies and the index-1 tests in
    ''' Buttonconvierte_Click work on a set value.
    ''' </summary>
    Private Sub FrmConversor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ComboBox1.SelectedIndex = 0
        Me.ComboBox5.SelectedIndex = 0
        Me.ComboBox6.SelectedIndex = 0
        Me.ComboBoxGMEW.SelectedIndex = 0
        Me.ComboBoxGMNS.SelectedIndex = 0
        Me.ComboBoxGMSEW.SelectedIndex = 0
        Me.ComboBoxresew.SelectedIndex = 0
        Me.ComboBoxUTMIN.SelectedIndex = 0
        Me.ComboBoxUTMOUT.SelectedIndex = 0
        Me.ComboBoxresns.SelectedIndex = 0
    End Sub



    Private Sub TextBoxresgrlat_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxresgrlat.TextChanged

    End Sub

    Private Sub TextBoxreslongd_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxreslongd.TextChanged

    End Sub

End Class
