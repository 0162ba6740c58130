''' <summary>
''' 名前の入力ダイアログ (m_Info1・m_Info2 は案内の 2 行、m_Name は入力された名前)
''' </summary>
Public Class InpNameDlg
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' SetData copies m_Info1 and m_Info2 into the two labels, so the caller sets them before
    ''' calling SetData; the constructor leaves both labels empty.
    ''' </summary>
    Public m_Info1 As String
    Public m_Info2 As String
    ''' <summary>
    ''' m_Name goes both ways: SetData puts it in the text box as the starting value, and only the
    ''' OK click writes the edited text back, so after Cancel it still holds the caller's value.
    ''' </summary>
    Public m_Name As String

    Friend WithEvents LabelInfo1 As Label
    Friend WithEvents LabelInfo2 As Label
    Friend WithEvents TextName As TextBox
    Friend WithEvents BtnOK As Button
    Friend WithEvents BtnCancel As Button

    Public Sub New()
        MyBase.New()
        LabelInfo1 = New Label With {.Location = New Point(12, 12), .Size = New Size(300, 16)}
        LabelInfo2 = New Label With {.Location = New Point(12, 32), .Size = New Size(300, 16)}
        TextName = New TextBox With {.Location = New Point(12, 56), .Size = New Size(300, 20)}
        ' A button with a DialogResult closes the modal dialog after its Click handler has run, so
        ' m_Name is already updated when ShowDialog returns OK.
        BtnOK = New Button With {.Text = "OK", .Location = New Point(156, 88), .Size = New Size(75, 24), .DialogResult = DialogResult.OK}
        BtnCancel = New Button With {.Text = "キャンセル", .Location = New Point(237, 88), .Size = New Size(75, 24), .DialogResult = DialogResult.Cancel}
        Controls.AddRange(New Control() {LabelInfo1, LabelInfo2, TextName, BtnOK, BtnCancel})
        ' Enter performs the OK button's click, so the handler that copies the name runs then too.
        AcceptButton = BtnOK
        CancelButton = BtnCancel
        ClientSize = New Size(324, 124)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        Text = "名前の入力"
    End Sub

    Public Sub SetData()
        LabelInfo1.Text = m_Info1
        LabelInfo2.Text = m_Info2
        TextName.Text = m_Name
    End Sub

    Private Sub BtnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnOK.Click
        m_Name = TextName.Text
    End Sub

End Class
