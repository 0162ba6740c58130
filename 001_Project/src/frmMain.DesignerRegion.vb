Imports System.Drawing.Printing
Imports System.Windows.Forms

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form のデザイナで生成されたコード "

#End Region

End Class
