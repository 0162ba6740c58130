Imports System.Drawing.Printing
Imports System.Math
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods attach with Handles clauses. Assigning another control to one of
    ''' these fields moves those handlers from the old control to the new one. Friend makes the
    ''' fields visible across the whole assembly, not just this form.
    ''' </summary>
    Friend WithEvents PanelTool1 As System.Windows.Forms.Panel
    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Friend WithEvents btnPrint As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnPreview As System.Windows.Forms.ToolBarButton
    Friend WithEvents PanelTool2 As System.Windows.Forms.Panel
    Friend WithEvents ToolBar2 As System.Windows.Forms.ToolBar
    Friend WithEvents btnBefore As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnNext As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnClose As System.Windows.Forms.ToolBarButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboMode As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboTitle As System.Windows.Forms.ComboBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cboBar1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtDati0 As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtDati3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtDati6 As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtDati7 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents cboBar2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents LabelDatf0 As System.Windows.Forms.Label
    Friend WithEvents LabelDatf1 As System.Windows.Forms.Label
    Friend WithEvents LabelDatf2 As System.Windows.Forms.Label
    Friend WithEvents LabelDatf3 As System.Windows.Forms.Label
    Friend WithEvents LabelDatf4 As System.Windows.Forms.Label
    Friend WithEvents LabelDatf5 As System.Windows.Forms.Label
    Friend WithEvents LabelDatf6 As System.Windows.Forms.Label
    Friend WithEvents LabelDatf7 As System.Windows.Forms.Label
    Friend WithEvents LabelDatf8 As System.Windows.Forms.Label
    Friend WithEvents LabelDatf9 As System.Windows.Forms.Label
    Friend WithEvents LabelDatf10 As System.Windows.Forms.Label
    Friend WithEvents LabelDatf11 As System.Windows.Forms.Label
    Friend WithEvents LabelDatf12 As System.Windows.Forms.Label
    Friend WithEvents LabelDatf13 As System.Windows.Forms.Label
    Friend WithEvents LabelDatf14 As System.Windows.Forms.Label
    Friend WithEvents LabelDatf16 As System.Windows.Forms.Label
    Friend WithEvents LabelDatf17 As System.Windows.Forms.Label
    Friend WithEvents LabelDatf15 As System.Windows.Forms.Label
    Friend WithEvents LabelDatf18 As System.Windows.Forms.Label
    Friend WithEvents PanelResult As System.Windows.Forms.Panel
    Friend WithEvents lblResf30 As System.Windows.Forms.Label
    Friend WithEvents lblResf31 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents lblResf29 As System.Windows.Forms.Label
    Friend WithEvents lblResf26 As System.Windows.Forms.Label
    Friend WithEvents lblResf28 As System.Windows.Forms.Label
    Friend WithEvents lblResf24 As System.Windows.Forms.Label
    Friend WithEvents lblResf27 As System.Windows.Forms.Label
    Friend WithEvents lblResf25 As System.Windows.Forms.Label
    Friend WithEvents lblResf23 As System.Windows.Forms.Label
    Friend WithEvents lblResf22 As System.Windows.Forms.Label
    Friend WithEvents lblResf21 As System.Windows.Forms.Label
    Friend WithEvents lblResf18 As System.Windows.Forms.Label
    Friend WithEvents lblResf20 As System.Windows.Forms.Label
    Friend WithEvents lblResf16 As System.Windows.Forms.Label
    Friend WithEvents lblResf19 As System.Windows.Forms.Label
    Friend WithEvents lblResf17 As System.Windows.Forms.Label
    Friend WithEvents lblResf15 As System.Windows.Forms.Label
    Friend WithEvents lblResf14 As System.Windows.Forms.Label
    Friend WithEvents lblResf13 As System.Windows.Forms.Label
    Friend WithEvents lblResf10 As System.Windows.Forms.Label
    Friend WithEvents lblResf12 As System.Windows.Forms.Label
    Friend WithEvents lblResf6 As System.Windows.Forms.Label
    Friend WithEvents lblResf8 As System.Windows.Forms.Label
    Friend WithEvents lblResf11 As System.Windows.Forms.Label
    Friend WithEvents lblResf9 As System.Windows.Forms.Label
    Friend WithEvents lblResf7 As System.Windows.Forms.Label
    Friend WithEvents lblResf5 As System.Windows.Forms.Label
    Friend WithEvents lblResf3 As System.Windows.Forms.Label
    Friend WithEvents LabelQLR As System.Windows.Forms.Label
    Friend WithEvents lblResf4 As System.Windows.Forms.Label
    Friend WithEvents lblResf2 As System.Windows.Forms.Label
    Friend WithEvents lblResf1 As System.Windows.Forms.Label
    Friend WithEvents lblResf0 As System.Windows.Forms.Label
    Friend WithEvents btnCalc0 As System.Windows.Forms.Button
    Friend WithEvents lblResf32 As System.Windows.Forms.Label
    Friend WithEvents lblResf33 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents PanelData As System.Windows.Forms.Panel
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents lblDatfB As System.Windows.Forms.Label
    Friend WithEvents lblDatfD As System.Windows.Forms.Label
    Friend WithEvents lblDatfQE As System.Windows.Forms.Label
    Friend WithEvents lblDatfML As System.Windows.Forms.Label
    Friend WithEvents lblDatfME As System.Windows.Forms.Label
    Friend WithEvents lblDatfQL As System.Windows.Forms.Label
    Friend WithEvents lblDatfSpan1 As System.Windows.Forms.Label
    Friend WithEvents lblResfKentei As System.Windows.Forms.Label
    Friend WithEvents LabelStr As System.Windows.Forms.Label
    Friend WithEvents LabelCurData As System.Windows.Forms.Label
    Friend WithEvents btnSection As System.Windows.Forms.Button
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents lblDatfMET As System.Windows.Forms.Label
    Friend WithEvents lblDatfNE As System.Windows.Forms.Label
    Friend WithEvents txtDati1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtDati2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtDati4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtDati5 As System.Windows.Forms.NumericUpDown

    ''' <summary>
    ''' Dim at class level declares Private fields that keep their values between calls. datf11(44)
    ''' and datf12(44) each hold 45 Singles, indexed 0 to 44, and share the same bounds.
    ''' </summary>
    Dim datf11(44) As Single
    Dim datf12(44) As Single
    ''' <summary>
    ''' Two by eight: the first index runs 0 to 1 and the second 0 to 7, giving 16 Singles in all.
    ''' </summary>
    Dim datf2(1, 7) As Single
    ''' <summary>
    ''' dati11 and dati12 each hold 14 Integers, indexed 0 to 13.
    ''' </summary>
    Dim dati11(13) As Integer
    Dim dati12(13) As Integer
    ''' <summary>
    ''' Six Integers, indexed 0 to 5, and opt below holds 16, indexed 0 to 15.
    ''' </summary>
    Dim dati2(5) As Integer
    Dim opt(15) As Integer
    ''' <summary>
    ''' resf1 and resf2 are each two by forty, 80 Singles, with the first index 0 or 1 and the
    ''' second 0 to 39.
    ''' </summary>
    Dim resf1(1, 39) As Single
    Dim resf2(1, 39) As Single
    ''' <summary>
    ''' Two Integers, indexed 0 and 1.
    ''' </summary>
    Dim ud(1) As Integer
    ''' <summary>
    ''' Eleven Integers, indexed 0 to 10.
    ''' </summary>
    Dim kei_mat(10) As Integer
    ''' <summary>
    ''' Array bounds in Visual Basic are inclusive, and these match the highest numbered control
    ''' declared above. lblResf(47) has 48 slots for lblResf0 through lblResf47, LabelDatf(33) has
    ''' 34 for LabelDatf0 through LabelDatf33, and txtDati(7) has 8 for txtDati0 through txtDati7. A
    ''' numbered control added past these suffixes needs its bound raised too, or indexing it throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Dim lblResf(47) As Label
    Dim LabelDatf(33) As Label
    Dim txtDati(7) As NumericUpDown
    ''' <summary>
    ''' This starts as Nothing, not an empty string, until something assigns it. Concatenation with
    ''' &amp; treats Nothing as empty, but calling a String method on it throws
    ''' NullReferenceException.
    ''' </summary>
    Dim title As String

    ''' <summary>
    ''' The control fields are declared without New and start as Nothing, so any setup added here
    ''' must come after InitializeComponent.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components can be Nothing, so this test keeps Dispose from throwing. Only the disposing
        ' path touches it, because when called from a finalizer (disposing False) other managed
        ' objects may already be gone.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' This runs on both paths and comes last, so the base Form still releases its own
        ' resources when components is Nothing or disposing is False.
        MyBase.Dispose(disposing)
    End Sub
End Class
