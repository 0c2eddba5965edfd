' Constructor for a form that keeps the supplied FicheroGPS object, builds the designer controls,
' fills a datum combo box from a Lista_datum and picks default entries in every latitude,
' longitude and UTM combo. It then puts six point groups into lat/lon entry mode: each lat/lon
' group box's controls are enabled and each matching UTM group box's controls are disabled.
' InitializeComponent must run before any control is touched.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Partial Public Class FGeorrDelOzi
    Inherits System.Windows.Forms.Form

#Region " Código generado por el Diseñador de Windows Forms "

    Public Sub New(ByVal fix As FicheroGPS)
        MyBase.New()

        Me.Visible = False

        fixeroGPS = fix
        'Llamada necesaria para el Diseñador de Windows Forms.
        InitializeComponent()
        ' Datum names are added in array order, so combo index i corresponds to lista.Lista(i).
        lista = New vitacora.Lista_datum
        'añade los datum a los combo

        Dim i As Integer = 0

        For i = 0 To lista.Lista.Length - 1
            Combo_Datum.Items.Add(lista.Lista(i).nombre_datum)
        Next

        ' Both radio buttons start on lat/lon, matching the enable pattern set below.
        RBLatLon.Checked = True
        RBMeteLatLon.Checked = True
        ' Setting SelectedIndex to 0 throws ArgumentOutOfRangeException on an empty combo, so each
        ' of these combos must already hold items from the designer.
        CBLat1.SelectedIndex = 0
        CBLat2.SelectedIndex = 0
        CBLat3.SelectedIndex = 0
        CBLat4.SelectedIndex = 0

        CBLon1.SelectedIndex = 0
        CBLon2.SelectedIndex = 0
        CBLon3.SelectedIndex = 0
        CBLon4.SelectedIndex = 0

        ' Likewise needs lista.Lista to hold at least one datum.
        Combo_Datum.SelectedIndex = 0

        CBUtm1.SelectedIndex = 0
        CBUtm2.SelectedIndex = 0
        CBUtm4.SelectedIndex = 0
        CBUtm3.SelectedIndex = 0

        Dim elem As Control

        ' Only direct child controls of each group box are switched; controls nested deeper keep
        ' their own Enabled value.
        For Each elem In GBPto1.Controls
            elem.Enabled = True
        Next

        For Each elem In GBPto1UTM.Controls
            elem.Enabled = False
        Next

        For Each elem In GBPto4.Controls
            elem.Enabled = True
        Next
        For Each elem In GBPto2UTM.Controls
            elem.Enabled = False
        Next

        For Each elem In GBPto2.Controls
            elem.Enabled = True
        Next

        For Each elem In GBPto3UTM.Controls
            elem.Enabled = False
        Next

        For Each elem In GBPto3.Controls
            elem.Enabled = True
        Next

        For Each elem In GBPto4UTM.Controls
            elem.Enabled = False
        Next

        For Each elem In GBPto5UTM.Controls
            elem.Enabled = False
        Next

        For Each elem In GBPto5.Controls
            elem.Enabled = True
        Next


        For Each elem In GBPto6UTM.Controls
            elem.Enabled = False
        Next

        For Each elem In GBPto6.Controls
            elem.Enabled = True
        Next


    End Sub
    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The component container is released only on explicit disposal, before the base form
        ' cleans up.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Puede modificarse utilizando el Diseñador de Windows Forms. 
    'No lo modifique con el editor de código.

#End Region
End Class
