' Declares a Windows Forms dialog that derives from Form and holds the controls and state for six
' numbered sets of coordinate entries. Each set has a zone text box, a combo box, X and Y text
' boxes, two group boxes and a tab page. Sets 5 and 6 also have degree and minute inputs for
' latitude and longitude. The form also holds two pairs of radio buttons, the Combo_Datum combo
' box, buttons and four non-control fields. No methods are declared here, so every field starts as
' Nothing (or 0) until other members of the class assign it.
Partial Public Class FGeorrDelOzi
    Inherits System.Windows.Forms.Form

#Region " Código generado por el Diseñador de Windows Forms "

    ''' <summary>
    ''' Holds a String that stays Nothing until assigned, so any code that reads it must allow for
    ''' Nothing. It sits inside the designer region, but a #Region only folds text in the editor and
    ''' has no effect on compilation.
    ''' </summary>
    Private imagn As String
    ''' <summary>
    ''' Holds a FicheroGPS reference that is Nothing until assigned, because no New appears here. It
    ''' is declared without WithEvents, so events raised by that object cannot be bound with Handles
    ''' clauses.
    ''' </summary>
    Private fixeroGPS As FicheroGPS

    ''' <summary>
    ''' Friend makes each control field reachable anywhere in the assembly. WithEvents means that
    ''' when a new control is assigned to the field, handlers bound with Handles are detached from
    ''' the old instance and attached to the new one. Replacing a control must therefore go through
    ''' the field, or its handlers stop firing.
    ''' </summary>
    Friend WithEvents CBUtm4 As System.Windows.Forms.ComboBox
    Friend WithEvents TBZona4 As System.Windows.Forms.TextBox
    Friend WithEvents GBPto4 As System.Windows.Forms.GroupBox
    Friend WithEvents TPPto6 As System.Windows.Forms.TabPage
    Friend WithEvents cal_nombre_mapa As System.Windows.Forms.GroupBox
    Friend WithEvents GBPto6UTM As System.Windows.Forms.GroupBox
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    ''' <summary>
    ''' RBLatLon and RBUTM form one pair, and RBMeteLatLon and RBMeteUTM form another. With the
    ''' default AutoCheck, checking a radio button unchecks only its siblings in the same parent
    ''' container. Each pair stays mutually exclusive only while both of its buttons share a parent.
    ''' </summary>
    Friend WithEvents RBLatLon As System.Windows.Forms.RadioButton
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    ''' <summary>
    ''' TBUTMX6 and TBUTMY6 follow the same naming as the X/Y pairs for sets 1 to 5. Code that loops
    ''' over the sets by number depends on that suffix matching the set's zone box and combo box.
    ''' </summary>
    Friend WithEvents TBUTMY6 As System.Windows.Forms.TextBox
    Friend WithEvents RBUTM As System.Windows.Forms.RadioButton
    Friend WithEvents TBUTMX6 As System.Windows.Forms.TextBox
    Friend WithEvents CBUtm6 As System.Windows.Forms.ComboBox
    Friend WithEvents TBZona6 As System.Windows.Forms.TextBox
    Friend WithEvents GBPto6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Textnombre_mapa As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents cal_proyeccion As System.Windows.Forms.GroupBox
    Friend WithEvents TBUTMY2 As System.Windows.Forms.TextBox
    Friend WithEvents TBUTMX2 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents CBUtm2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents TBZona2 As System.Windows.Forms.TextBox
    Friend WithEvents GBPto2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents TBUTMX4 As System.Windows.Forms.TextBox
    Friend WithEvents Combo_Datum As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents LinkLabelayuda_calibrar As System.Windows.Forms.LinkLabel
    Friend WithEvents TBUTMY4 As System.Windows.Forms.TextBox
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents BtSalir As System.Windows.Forms.Button
    Friend WithEvents GBPto4UTM As System.Windows.Forms.GroupBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TPPto4 As System.Windows.Forms.TabPage
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents GBPto2UTM As System.Windows.Forms.GroupBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents TPPto1 As System.Windows.Forms.TabPage
    Friend WithEvents RBMeteLatLon As System.Windows.Forms.RadioButton
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    ''' <summary>
    ''' The degree (Gr) and minute (Min) boxes for set 6 are separate text boxes. Any combined angle
    ''' has to be built from two text values, and an empty box holds an empty string rather than a
    ''' number.
    ''' </summary>
    Friend WithEvents TBLonMin6 As System.Windows.Forms.TextBox
    Friend WithEvents TBLatMin6 As System.Windows.Forms.TextBox
    Friend WithEvents TBLonGr6 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox14 As System.Windows.Forms.GroupBox
    Friend WithEvents RBMeteUTM As System.Windows.Forms.RadioButton
    Friend WithEvents GBPto1UTM As System.Windows.Forms.GroupBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents CBLon6 As System.Windows.Forms.ComboBox
    Friend WithEvents TBLatGr6 As System.Windows.Forms.TextBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents BtGuardar As System.Windows.Forms.Button
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents TBUTMY1 As System.Windows.Forms.TextBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents PanelScrlls As System.Windows.Forms.Panel
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TBUTMX1 As System.Windows.Forms.TextBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents GBPto3 As System.Windows.Forms.GroupBox
    Friend WithEvents TBZona3 As System.Windows.Forms.TextBox
    Friend WithEvents CBUtm3 As System.Windows.Forms.ComboBox
    Friend WithEvents TBUTMX3 As System.Windows.Forms.TextBox
    Friend WithEvents TBUTMY3 As System.Windows.Forms.TextBox
    Friend WithEvents contenedor_lupa As System.Windows.Forms.GroupBox
    Friend WithEvents CBUtm1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents textpixelestodos As System.Windows.Forms.TextBox
    Friend WithEvents TBZona1 As System.Windows.Forms.TextBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents GBPto3UTM As System.Windows.Forms.GroupBox
    Friend WithEvents TPPto3 As System.Windows.Forms.TabPage
    Friend WithEvents Label45 As System.Windows.Forms.Label
    ''' <summary>
    ''' TBX5 and TBY5 are separate from TBUTMX5 and TBUTMY5, so set 5 has two distinct pairs of X/Y
    ''' text boxes.
    ''' </summary>
    Friend WithEvents TBY5 As System.Windows.Forms.TextBox
    Friend WithEvents TBX5 As System.Windows.Forms.TextBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents GBPto1 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents CBLat5 As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TBLatGr5 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CBLon5 As System.Windows.Forms.ComboBox
    Friend WithEvents TBLonGr5 As System.Windows.Forms.TextBox
    Friend WithEvents TBLatMin5 As System.Windows.Forms.TextBox
    Friend WithEvents TBLonMin5 As System.Windows.Forms.TextBox
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents GBPto5 As System.Windows.Forms.GroupBox
    Friend WithEvents TBZona5 As System.Windows.Forms.TextBox
    Friend WithEvents CBUtm5 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents TBUTMX5 As System.Windows.Forms.TextBox
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TBUTMY5 As System.Windows.Forms.TextBox
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents GBPto5UTM As System.Windows.Forms.GroupBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents TPPto2 As System.Windows.Forms.TabPage
    Friend WithEvents TPPto5 As System.Windows.Forms.TabPage
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

#End Region
    ''' <summary>
    ''' A Dim at class level in a class is Private by default. This vitacora.Lista_datum reference
    ''' is Nothing until assigned and, unlike the controls, is declared outside the designer region.
    ''' </summary>
    Dim lista As vitacora.Lista_datum
    ''' <summary>
    ''' An Integer field starts at 0 when the form is constructed and keeps its value for the life
    ''' of the form instance.
    ''' </summary>
    Dim numptos As Integer

End Class
