Imports SS = EncryptionExtension
Imports System.Math
Imports System.Drawing.Printing

Partial Public Class FrameGeorr
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

End Class
