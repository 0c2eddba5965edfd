Option Strict Off
Option Explicit On
Partial Class Form1
	Inherits System.Windows.Forms.Form
	Friend WithEvents PanelEstado12 As System.Windows.Forms.Panel
	Friend WithEvents PanelEstado11 As System.Windows.Forms.Panel
	Friend WithEvents PanelEstado10 As System.Windows.Forms.Panel
	Friend WithEvents PanelEstado8 As System.Windows.Forms.Panel
	Friend WithEvents PanelEstado7 As System.Windows.Forms.Panel
	Friend WithEvents PanelEstado6 As System.Windows.Forms.Panel
	Friend WithEvents PanelEstado5 As System.Windows.Forms.Panel
	Friend WithEvents PanelEstado4 As System.Windows.Forms.Panel
	Friend WithEvents PanelEstado3 As System.Windows.Forms.Panel
	Friend WithEvents PanelEstado2 As System.Windows.Forms.Panel
	Friend WithEvents PanelEstado1 As System.Windows.Forms.Panel
	Friend WithEvents BtNavegaWp As System.Windows.Forms.Button
	Friend WithEvents BtCentraNMEA As System.Windows.Forms.Button
	Friend WithEvents BtDesconectaNMEA As System.Windows.Forms.Button
	Friend WithEvents BtConectaNMEA As System.Windows.Forms.Button
    Friend WithEvents LbLati As System.Windows.Forms.Label
    Friend WithEvents LbLongi As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
	Friend WithEvents MapaGrande As MapaGrande
	Friend WithEvents AxMSComm3 As AxMSCommLib.AxMSComm
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents BItemNavegac As TD.SandBar.ButtonItem
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents CBAutoScroll As System.Windows.Forms.CheckBox
    Friend WithEvents MItemArea As System.Windows.Forms.MenuItem
    Friend WithEvents MenuButtonItem31 As TD.SandBar.MenuButtonItem
    Friend WithEvents BItemCalculArea As TD.SandBar.ButtonItem
    Friend WithEvents BtCerrarPanel2 As System.Windows.Forms.Button
    Friend WithEvents MenuButtonItem32 As TD.SandBar.MenuButtonItem
End Class
