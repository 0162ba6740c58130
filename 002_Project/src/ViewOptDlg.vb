''' <summary>
''' データ一覧の表示設定ダイアログ (フォルダの表示と、デフォルトのデータフォルダ)
''' </summary>
Public Class ViewOptDlg
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' m_strDefaultExDir is both input and result. m_strExDir, the folder listed now, is only read,
    ''' by SetData and the current-folder button.
    ''' </summary>
    Public m_strDefaultExDir As String
    Public m_strExDir As String
    ''' <summary>
    ''' The two flags are read by SetData and written back only by the OK click, so Cancel leaves
    ''' them unchanged.
    ''' </summary>
    Public m_bShowFolder As Boolean
    Public m_bDefaultExDir As Boolean

    Friend WithEvents ChkShowFolder As CheckBox
    Friend WithEvents ChkDefaultExDir As CheckBox
    Friend WithEvents TextDefaultExDir As TextBox
    Friend WithEvents BtnCurrent As Button
    Friend WithEvents BtnOK As Button
    Friend WithEvents BtnCancel As Button

    Public Sub New()
        MyBase.New()
        ChkShowFolder = New CheckBox With {.Text = "フォルダを表示する", .Location = New Point(12, 12), .Size = New Size(300, 20)}
        ChkDefaultExDir = New CheckBox With {.Text = "起動時にデフォルトのフォルダを表示する", .Location = New Point(12, 40), .Size = New Size(300, 20)}
        ' Because the box is read-only, its path comes only from m_strDefaultExDir or from the
        ' current-folder button.
        TextDefaultExDir = New TextBox With {.Location = New Point(28, 64), .Size = New Size(300, 20), .ReadOnly = True}
        BtnCurrent = New Button With {.Text = "現在のフォルダを設定", .Location = New Point(28, 90), .Size = New Size(140, 24)}
        BtnOK = New Button With {.Text = "OK", .Location = New Point(172, 126), .Size = New Size(75, 24), .DialogResult = DialogResult.OK}
        BtnCancel = New Button With {.Text = "キャンセル", .Location = New Point(253, 126), .Size = New Size(75, 24), .DialogResult = DialogResult.Cancel}
        Controls.AddRange(New Control() {ChkShowFolder, ChkDefaultExDir, TextDefaultExDir, BtnCurrent, BtnOK, BtnCancel})
        AcceptButton = BtnOK
        CancelButton = BtnCancel
        ClientSize = New Size(340, 162)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        Text = "表示設定"
    End Sub

    ''' <summary>
    ''' Call SetData after setting the fields and before showing the dialog. In VB, a Nothing string
    ''' compares equal to "", so a Nothing m_strExDir also disables the button.
    ''' </summary>
    Public Sub SetData()
        ChkShowFolder.Checked = m_bShowFolder
        ChkDefaultExDir.Checked = m_bDefaultExDir
        TextDefaultExDir.Text = m_strDefaultExDir
        ' 一覧表示のフォルダがなければ現在のフォルダは設定できない
        BtnCurrent.Enabled = (m_strExDir <> "")
    End Sub

    ''' <summary>
    ''' The button also ticks the checkbox, so choosing the current folder turns the default folder
    ''' on.
    ''' </summary>
    Private Sub BtnCurrent_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnCurrent.Click
        TextDefaultExDir.Text = m_strExDir
        ChkDefaultExDir.Checked = True
    End Sub

    ''' <summary>
    ''' The check needs both a tick and a path. If the box is ticked but empty, m_bDefaultExDir
    ''' becomes False and the folder becomes "". If a path is shown but the box is unticked, the
    ''' path is cleared as well.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnOK.Click
        m_bShowFolder = ChkShowFolder.Checked
        ' デフォルトのフォルダを使用しない場合は空にする (次回起動時は一覧を表示しない)
        m_bDefaultExDir = ChkDefaultExDir.Checked And TextDefaultExDir.Text <> ""
        If m_bDefaultExDir Then
            m_strDefaultExDir = TextDefaultExDir.Text
        Else
            m_strDefaultExDir = ""
        End If
    End Sub

End Class
