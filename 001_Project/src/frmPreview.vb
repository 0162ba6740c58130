''' <summary>
''' 印刷プレビュー。呼び出し側が PrintPreviewControl1.Document を与える。
''' 印刷 (btnOk) は DialogResult.OK で閉じ、呼び出し側が印刷する。閉じる (btnCancel) は Cancel。
''' </summary>
Public Class frmPreview

End Class
