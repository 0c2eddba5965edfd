Partial Public Class FrameGeorr
    Inherits System.Windows.Forms.Form
End Class
