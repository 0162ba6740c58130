''' <summary>
''' Read-only dialog; LabelBase0-11 are Friend, so code in this assembly can fill them.
''' </summary>
Public Class frmShowBase

End Class
