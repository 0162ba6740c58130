''' <summary>
''' Read-only dialog; frmMain fills LabelBase0-11.
''' </summary>
Public Class frmShowBase

End Class
