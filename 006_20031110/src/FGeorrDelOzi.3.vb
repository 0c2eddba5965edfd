Partial Public Class FGeorrDelOzi
    Inherits System.Windows.Forms.Form
End Class
