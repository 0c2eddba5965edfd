Imports Microsoft.Win32
Imports System
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports AxMSCommLib
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports TeltaTor.clases
Imports TeltaTor
Imports System.Collections.BitArray


'--------------------------------------------------------------
Partial Public Class Form1
    Inherits System.Windows.Forms.Form


End Class

'--------------------------------------------------------------
'--------------------------------------------------------------
