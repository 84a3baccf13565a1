''' <summary>
''' Holds the object a caller passed when showing a toast, so a click handler gets it back unchanged
''' and read-only.
''' </summary>
Public Class ToastSelectEventArgs
 Inherits EventArgs
 Private ReadOnly _toastArgs As Object
 Public Sub New(ByVal ToastArgs As Object)
  _toastArgs = ToastArgs
 End Sub
 Public ReadOnly Property ToastArgs() As Object
  Get
   Return _toastArgs
  End Get
 End Property
End Class
