Imports Va_Map
Imports System.Math
Imports Cls_punto_geo
Imports System.ComponentModel
Imports System.Runtime.InteropServices ' nocontrol
Imports Va_Project
Imports System.Web.Mail

Partial Public Class FrameGeorr
    Inherits System.Windows.Forms.Form

#Region " Código generado por el Diseñador de Windows Forms "

    ''' <summary>
    ''' These fields are declared WithEvents so that Handles clauses in other parts of this partial
    ''' class can bind to their events. Renaming a field or changing its type breaks every Handles
    ''' clause and designer statement that still uses the old name or the old type's members.
    ''' </summary>
    Friend WithEvents TextBox40 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Because TextBox39 is Friend, any code in the same assembly, not only this form, can read its
    ''' Text or assign a different TextBox to the field, and such an assignment moves the
    ''' Handles-bound handlers onto the new box.
    ''' </summary>
    Friend WithEvents TextBox39 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' While UseMnemonic is True, a single &amp; in a Label's Text is taken as a mnemonic prefix
    ''' and underlines the next character, so "A &amp;&amp; B" is needed to show "A &amp; B".
    ''' </summary>
    Friend WithEvents Label117 As System.Windows.Forms.Label
    ''' <summary>
    ''' A TabPage appears only once it is added to a TabControl's TabPages collection, and its index
    ''' there, not the number in its name, sets where its tab is drawn.
    ''' </summary>
    Friend WithEvents TabPage16 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage15 As System.Windows.Forms.TabPage
    Friend WithEvents Label105 As System.Windows.Forms.Label
    Friend WithEvents Label104 As System.Windows.Forms.Label
    Friend WithEvents Label103 As System.Windows.Forms.Label
    Friend WithEvents Label96 As System.Windows.Forms.Label
    ''' <summary>
    ''' If a button's DialogResult property is set and the form was opened with ShowDialog, a click
    ''' runs the Click handlers first and then closes the form with that result.
    ''' </summary>
    Friend WithEvents BtSalir As System.Windows.Forms.Button
    ''' <summary>
    ''' SelectedIndex is -1 and SelectedItem is Nothing until an item is picked or assigned, so code
    ''' that reads the choice has to handle -1 before indexing into Items.
    ''' </summary>
    Friend WithEvents ComboBox22 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox27 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' A blank TextBox returns "" from Text, and CDbl("") or CInt("") throws InvalidCastException,
    ''' so any numeric read of this box needs Double.TryParse or a prior emptiness check.
    ''' </summary>
    Friend WithEvents TextBox42 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox28 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox22 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox21 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
    Friend WithEvents TabPage14 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' With no pages, SelectedIndex is -1 and SelectedTab is Nothing, and SelectedIndexChanged is
    ''' raised whether the tab is changed by the user or by code.
    ''' </summary>
    Friend WithEvents TabControl6 As System.Windows.Forms.TabControl
    ''' <summary>
    ''' CheckedChanged is raised on the button being cleared as well as on the one being set, so a
    ''' handler shared by two radio buttons runs twice for one click and has to test Checked.
    ''' </summary>
    Friend WithEvents RBUTM As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' How a typed number converts depends on the function: Val("3,5") returns 3 because Val stops
    ''' at the comma, while CDbl("3,5") gives 3.5 under a culture whose decimal separator is a comma
    ''' and 35 under one where the comma groups thousands.
    ''' </summary>
    Friend WithEvents TextBox36 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox35 As System.Windows.Forms.TextBox
    Friend WithEvents Label112 As System.Windows.Forms.Label
    Friend WithEvents Label111 As System.Windows.Forms.Label
    Friend WithEvents Label110 As System.Windows.Forms.Label
    Friend WithEvents Label109 As System.Windows.Forms.Label
    Friend WithEvents Label108 As System.Windows.Forms.Label
    ''' <summary>
    ''' With DropDownStyle set to DropDown the user may type text that matches no item, which leaves
    ''' SelectedIndex at -1 while Text is not empty, so Text and SelectedItem can disagree.
    ''' </summary>
    Friend WithEvents ComboBox24 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox34 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox23 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox33 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TextBox32 As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TextBox31 As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label107 As System.Windows.Forms.Label
    ''' <summary>
    ''' Controls on a TabPage that is not selected still exist and keep their values, so their Text
    ''' can be read before the user ever opens that tab.
    ''' </summary>
    Friend WithEvents TabPage13 As System.Windows.Forms.TabPage
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TabPage12 As System.Windows.Forms.TabPage
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label95 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label94 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label93 As System.Windows.Forms.Label
    Friend WithEvents Label86 As System.Windows.Forms.Label
    Friend WithEvents ComboBox18 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox17 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents TabPage11 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' If this TabControl sits on a page of another TabControl, it keeps its own SelectedIndex, so
    ''' switching the outer tab does not reset which inner tab is shown.
    ''' </summary>
    Friend WithEvents TabControl5 As System.Windows.Forms.TabControl
    Friend WithEvents TextBox28 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox27 As System.Windows.Forms.TextBox
    Friend WithEvents Label102 As System.Windows.Forms.Label
    Friend WithEvents Label101 As System.Windows.Forms.Label
    Friend WithEvents Label100 As System.Windows.Forms.Label
    Friend WithEvents Label99 As System.Windows.Forms.Label
    Friend WithEvents Label98 As System.Windows.Forms.Label
    Friend WithEvents ComboBox20 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox26 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox19 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox25 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox24 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox23 As System.Windows.Forms.TextBox
    Friend WithEvents Label97 As System.Windows.Forms.Label
    Friend WithEvents TabPage10 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage9 As System.Windows.Forms.TabPage
    Friend WithEvents Label85 As System.Windows.Forms.Label
    Friend WithEvents Label84 As System.Windows.Forms.Label
    Friend WithEvents Label83 As System.Windows.Forms.Label
    Friend WithEvents Label82 As System.Windows.Forms.Label
    Friend WithEvents ComboBox14 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox13 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents TabControl4 As System.Windows.Forms.TabControl
    Friend WithEvents TextBox20 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox19 As System.Windows.Forms.TextBox
    Friend WithEvents Label92 As System.Windows.Forms.Label
    Friend WithEvents Label91 As System.Windows.Forms.Label
    Friend WithEvents Label90 As System.Windows.Forms.Label
    Friend WithEvents Label89 As System.Windows.Forms.Label
    Friend WithEvents Label88 As System.Windows.Forms.Label
    Friend WithEvents ComboBox16 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox15 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents Label87 As System.Windows.Forms.Label
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents Label81 As System.Windows.Forms.Label
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Friend WithEvents ComboBox12 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox11 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TabControl3 As System.Windows.Forms.TabControl
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents ComboBox10 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox9 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Setting Visible or Enabled on a Panel applies to every control inside it, and a child
    ''' reports Enabled as False while its container is disabled, whatever its own setting.
    ''' </summary>
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label45 As System.Windows.Forms.Label
    ''' <summary>
    ''' Its Text is a String like that of any TextBox, and nothing in this declaration restricts it
    ''' to digits, so arithmetic on it needs parsing that copes with letters or an empty box.
    ''' </summary>
    Friend WithEvents textpixelestodos As System.Windows.Forms.TextBox
    ''' <summary>
    ''' A GroupBox does not scroll and clips children that extend past its bounds, so a control
    ''' placed outside its client area is hidden rather than reachable.
    ''' </summary>
    Friend WithEvents contenedor_lupa As System.Windows.Forms.GroupBox
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents ComboBox8 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox7 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox5 As System.Windows.Forms.ComboBox
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    ''' <summary>
    ''' Items keep their insertion order unless Sorted is True, and with Sorted an index saved
    ''' earlier can point at a different item after new items are added.
    ''' </summary>
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Cruceta is not namespace-qualified, so it resolves through the Imports at the top, and if
    ''' two imported namespaces both declared Cruceta the reference would become ambiguous and fail
    ''' to compile.
    ''' </summary>
    Friend WithEvents Cruceta1 As Cruceta
    ''' <summary>
    ''' The type name is qualified with its namespace, so the reference resolves to PictureGeorrefer
    ''' in _20031110 even if an imported namespace declares a type with the same name.
    ''' </summary>
    Friend WithEvents PBMapa As _20031110.PictureGeorrefer
    ''' <summary>
    ''' If AutoScroll is True, scroll bars appear once a child extends past the client area, and
    ''' AutoScrollPosition reads back negative: after scrolling 100 pixels right and 40 down it
    ''' returns (-100, -40), but it must be assigned (100, 40) to return there.
    ''' </summary>
    Friend WithEvents PanelScrlls As System.Windows.Forms.Panel
    ''' <summary>
    ''' Click is raised by PerformClick as well as by the mouse, and by Enter when the button is the
    ''' form's AcceptButton, so a handler cannot assume that a mouse click started it.
    ''' </summary>
    Friend WithEvents BtGuardar As System.Windows.Forms.Button
    ''' <summary>
    ''' RadioButton controls uncheck each other only when they share a parent container. Whether
    ''' RBMeteUTM and RBMeteLatLon also clear RBUTM and RBLatLon depends only on which panel or
    ''' group box each one sits in.
    ''' </summary>
    Friend WithEvents RBMeteUTM As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Setting Checked to True in code raises CheckedChanged just as a user click does, so handlers
    ''' run during initialization if the value is assigned then.
    ''' </summary>
    Friend WithEvents RBMeteLatLon As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' LinkClicked is raised only for clicks inside LinkArea, while Click is raised for the whole
    ''' control, and the visited color appears only when code sets LinkVisited.
    ''' </summary>
    Friend WithEvents LinkLabelayuda_calibrar As System.Windows.Forms.LinkLabel
    ''' <summary>
    ''' Child controls take their Location relative to this group, so moving the group moves all of
    ''' them without changing their Location values.
    ''' </summary>
    Friend WithEvents cal_proyeccion As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' With AutoCheck True, a click can only set a radio button, never clear it, and it is cleared
    ''' only when another button in its container is checked or when code sets Checked to False.
    ''' </summary>
    Friend WithEvents RBLatLon As System.Windows.Forms.RadioButton
    Friend WithEvents cal_nombre_mapa As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Text made only of spaces is not equal to "", so a check for a missing value needs Trim or
    ''' String.IsNullOrWhiteSpace rather than a plain comparison with "".
    ''' </summary>
    Friend WithEvents Textnombre_mapa As System.Windows.Forms.TextBox
    ''' <summary>
    ''' There is one Combo_Datum for all six sets of point controls, so the datum chosen here
    ''' applies to the whole map rather than to a single point.
    ''' </summary>
    Friend WithEvents Combo_Datum As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' The suffix 1 to 6 on TPPto, GBPto…UTM, TBUTMX, TBUTMY, TBZona, CBUtm, TBLatGr, TBLatMin,
    ''' TBLonGr, TBLonMin, CBLat, CBLon, TBX and TBY ties each control to one of the up to six
    ''' reference points. A control added or renamed for a point must keep that point's number, or
    ''' it ends up grouped with the wrong point.
    ''' </summary>
    Friend WithEvents TPPto1 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Hiding this group with Visible = False hides its text boxes too, but their Text values
    ''' remain and can still be read or validated.
    ''' </summary>
    Friend WithEvents GBPto1UTM As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' The order of these declarations has no effect on layout or keyboard order, since tab order
    ''' comes from each control's TabIndex within its parent.
    ''' </summary>
    Friend WithEvents TBUTMY1 As System.Windows.Forms.TextBox
    Friend WithEvents TBUTMX1 As System.Windows.Forms.TextBox
    Friend WithEvents CBUtm1 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Each point has its own TBZona box, so the points of one map can be entered in different UTM
    ''' zones.
    ''' </summary>
    Friend WithEvents TBZona1 As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents TPPto2 As System.Windows.Forms.TabPage
    Friend WithEvents GBPto2UTM As System.Windows.Forms.GroupBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    ''' <summary>
    ''' Changing SelectedIndex in code also raises Deselecting and Selecting, and setting e.Cancel
    ''' to True in either keeps the current tab.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TBUTMY2 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents TBUTMX2 As System.Windows.Forms.TextBox
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents CBUtm2 As System.Windows.Forms.ComboBox
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents TBZona2 As System.Windows.Forms.TextBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    ''' <summary>
    ''' TPPto5 is declared between the fields of points 2 and 3, yet its position among the tabs is
    ''' set only by its index in the TabPages collection, not by this order.
    ''' </summary>
    Friend WithEvents TPPto5 As System.Windows.Forms.TabPage
    Friend WithEvents GBPto5UTM As System.Windows.Forms.GroupBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents TBUTMY5 As System.Windows.Forms.TextBox
    Friend WithEvents TBUTMX5 As System.Windows.Forms.TextBox
    Friend WithEvents CBUtm5 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' PerformClick does nothing while the button is disabled or hidden, so disabling it blocks
    ''' programmatic clicks as well as user clicks.
    ''' </summary>
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents TBZona5 As System.Windows.Forms.TextBox
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' TBX1 to TBX6 and TBY1 to TBY6 are separate fields rather than an array, so code that walks
    ''' the points names each one or looks them up, for example with Controls.Find("TBX" &amp; i,
    ''' True), which matches the Name property, not the field name.
    ''' </summary>
    Friend WithEvents TBX5 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TBY5 As System.Windows.Forms.TextBox
    Friend WithEvents TPPto3 As System.Windows.Forms.TabPage
    Friend WithEvents GBPto3UTM As System.Windows.Forms.GroupBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents TBUTMY3 As System.Windows.Forms.TextBox
    Friend WithEvents TBUTMX3 As System.Windows.Forms.TextBox
    Friend WithEvents CBUtm3 As System.Windows.Forms.ComboBox
    Friend WithEvents TBZona3 As System.Windows.Forms.TextBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents GroupBox14 As System.Windows.Forms.GroupBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents TPPto4 As System.Windows.Forms.TabPage
    Friend WithEvents GBPto4UTM As System.Windows.Forms.GroupBox
    Friend WithEvents TBUTMY4 As System.Windows.Forms.TextBox
    Friend WithEvents TBUTMX4 As System.Windows.Forms.TextBox
    Friend WithEvents CBUtm4 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' A value such as "30T" throws InvalidCastException with CInt, while Val("30T") returns 30, so
    ''' the parsing function chosen decides whether a trailing letter is accepted or rejected.
    ''' </summary>
    Friend WithEvents TBZona4 As System.Windows.Forms.TextBox
    Friend WithEvents TPPto6 As System.Windows.Forms.TabPage
    Friend WithEvents GBPto6UTM As System.Windows.Forms.GroupBox
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents TBUTMY6 As System.Windows.Forms.TextBox
    Friend WithEvents TBUTMX6 As System.Windows.Forms.TextBox
    Friend WithEvents CBUtm6 As System.Windows.Forms.ComboBox
    Friend WithEvents TBZona6 As System.Windows.Forms.TextBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents TBX6 As System.Windows.Forms.TextBox
    Friend WithEvents TBY6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TBLonMin1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TBLatMin1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TBLonGr1 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox6 As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents CBLon1 As System.Windows.Forms.ComboBox
    Friend WithEvents TBLatGr1 As System.Windows.Forms.TextBox
    Friend WithEvents CBLat1 As System.Windows.Forms.ComboBox
    Friend WithEvents TBX1 As System.Windows.Forms.TextBox
    Friend WithEvents TBY1 As System.Windows.Forms.TextBox
    Friend WithEvents TBLonMin2 As System.Windows.Forms.TextBox
    Friend WithEvents TBLatMin2 As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TBLonGr2 As System.Windows.Forms.TextBox
    Friend WithEvents CBLon2 As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TBLatGr2 As System.Windows.Forms.TextBox
    Friend WithEvents CBLat2 As System.Windows.Forms.ComboBox
    Friend WithEvents TBX2 As System.Windows.Forms.TextBox
    Friend WithEvents TBY2 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TBLonMin3 As System.Windows.Forms.TextBox
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents TBLatMin3 As System.Windows.Forms.TextBox
    Friend WithEvents TBLonGr3 As System.Windows.Forms.TextBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents CBLon3 As System.Windows.Forms.ComboBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents TBLatGr3 As System.Windows.Forms.TextBox
    Friend WithEvents CBLat3 As System.Windows.Forms.ComboBox
    Friend WithEvents TBX3 As System.Windows.Forms.TextBox
    Friend WithEvents TBY3 As System.Windows.Forms.TextBox
    Friend WithEvents TBLonMin4 As System.Windows.Forms.TextBox
    Friend WithEvents TBLatMin4 As System.Windows.Forms.TextBox
    Friend WithEvents TBLonGr4 As System.Windows.Forms.TextBox
    Friend WithEvents CBLon4 As System.Windows.Forms.ComboBox
    Friend WithEvents TBLatGr4 As System.Windows.Forms.TextBox
    Friend WithEvents CBLat4 As System.Windows.Forms.ComboBox
    Friend WithEvents TBX4 As System.Windows.Forms.TextBox
    Friend WithEvents TBY4 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' TextChanged is raised on every keystroke and on each assignment to Text in code, including
    ''' any assignment made while the form is initialized.
    ''' </summary>
    Friend WithEvents TextBox41 As System.Windows.Forms.TextBox

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

#End Region

#Region " member "
    ''' <summary>
    ''' Holds Nothing until assigned, not an empty string. In VB, comparing it with "" using = is
    ''' True while it is Nothing, but calling a member such as Length throws.
    ''' </summary>
    Private imagn As String

#End Region
    ''' <summary>
    ''' Holds Nothing until assigned, so reading a member of lista before then throws a
    ''' NullReferenceException.
    ''' </summary>
    Private lista As vitacora.Lista_datum
    ''' <summary>
    ''' Holds 0 until assigned, since Integer fields default to zero.
    ''' </summary>
    Private numptos As Integer
End Class
