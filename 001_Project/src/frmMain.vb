Imports System.Drawing.Printing
Imports System.Math
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each control field is declared Friend WithEvents, so code anywhere in the assembly can reach
    ''' it, and handlers bound with Handles clauses move to whatever control is later assigned to
    ''' the field; every field is Nothing until something assigns it.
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
    ''' <summary>
    ''' The numeric inputs run from txtDati0 to txtDati7 but are declared out of order (txtDati1, 2,
    ''' 4 and 5 appear near the end of the list), so find them by name rather than by position.
    ''' </summary>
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
    ''' <summary>
    ''' LabelDatf0 to LabelDatf18 are not declared in numeric order (16 and 17 come before 15), so a
    ''' missing or duplicated number is easy to overlook here.
    ''' </summary>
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
    ''' <summary>
    ''' The lblResf0 to lblResf33 labels are declared in scattered order; they are separate fields
    ''' from the lblResf array below, and that array reaches none of them until its elements are
    ''' assigned.
    ''' </summary>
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
    ''' <summary>
    ''' With PrintDocument1 and PrintDialog1 declared WithEvents, handlers such as one for PrintPage
    ''' can be bound with a Handles clause instead of AddHandler.
    ''' </summary>
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents lblDatfMET As System.Windows.Forms.Label
    Friend WithEvents lblDatfNE As System.Windows.Forms.Label
    Friend WithEvents txtDati1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtDati2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtDati4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtDati5 As System.Windows.Forms.NumericUpDown

    ''' <summary>
    ''' Visual Basic array bounds are inclusive, so datf11 and datf12 each hold Dn1max + 1 Singles,
    ''' indexed 0 through Dn1max, and every element starts at 0.
    ''' </summary>
    Dim datf11(Dn1max) As Single
    Dim datf12(Dn1max) As Single
    ''' <summary>
    ''' datf2 is a 2 by 8 grid: 16 Singles, indexed datf2(0 to 1, 0 to 7).
    ''' </summary>
    Dim datf2(1, 7) As Single
    ''' <summary>
    ''' dati11 and dati12 each hold Sn1max + 1 Integers, indexed 0 through Sn1max, all starting at
    ''' 0.
    ''' </summary>
    Dim dati11(Sn1max) As Integer
    Dim dati12(Sn1max) As Integer
    ''' <summary>
    ''' dati2 holds six Integers, dati2(0) to dati2(5).
    ''' </summary>
    Dim dati2(5) As Integer
    ''' <summary>
    ''' opt holds Optmax + 1 Integers, indexed 0 through Optmax.
    ''' </summary>
    Dim opt(Optmax) As Integer
    ''' <summary>
    ''' resf1 and resf2 are each two rows of Rn + 1 Singles; for an upper bound n, each array holds
    ''' 2 × (n + 1) cells, so any loop over the second index must run to Rn inclusive.
    ''' </summary>
    Dim resf1(1, Rn) As Single
    Dim resf2(1, Rn) As Single
    ''' <summary>
    ''' ud holds exactly two Integers, ud(0) and ud(1).
    ''' </summary>
    Dim ud(1) As Integer
    ''' <summary>
    ''' kei_mat holds 11 Integers, indexed 0 through 10.
    ''' </summary>
    Dim kei_mat(10) As Integer
    ''' <summary>
    ''' lblResf holds MAX_RESF + 1 Label references, all Nothing at first; reading a property
    ''' through an element before it is assigned throws a NullReferenceException.
    ''' </summary>
    Dim lblResf(MAX_RESF) As Label
    ''' <summary>
    ''' LabelDatf holds MAX_DATF + 1 Label references that start as Nothing, like lblResf above.
    ''' </summary>
    Dim LabelDatf(MAX_DATF) As Label
    ''' <summary>
    ''' txtDati holds MAX_DATI + 1 NumericUpDown references that start as Nothing, so an element
    ''' must be assigned before its Value can be read.
    ''' </summary>
    Dim txtDati(MAX_DATI) As NumericUpDown
    ''' <summary>
    ''' title starts as Nothing, the default for a String field, until it is assigned.
    ''' </summary>
    Dim title As String

    ''' <summary>
    ''' InitializeComponent is the first call, so any code added to this constructor that touches
    ''' the control fields belongs after it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on the explicit Dispose path, which is the only path where
        ' managed objects such as the component container should be released; the IsNot Nothing
        ' test covers a form whose container was never created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs whether disposing is True or False, so the form always releases its
        ' own resources after its component container.
        MyBase.Dispose(disposing)
    End Sub
End Class
