''' <summary>
''' Declares a cell-button click handler signature and a parameterless callback delegate.
''' </summary>
Public Delegate Sub DataGridCellButtonClickEventHandler(ByVal sender As Object, ByVal e As DataGridCellButtonClickEventArgs)
Public Delegate Sub delegado()
