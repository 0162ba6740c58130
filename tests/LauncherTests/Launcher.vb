Imports System.Reflection
Imports Microsoft.Win32
Imports Project

''' <summary>
''' frmMain を作って表示し (Load まで)、非公開のハンドラを呼ぶ。その間に開くモーダルな窓は
''' タイマーが処理する: メッセージボックスは文面を Messages に記録して閉じ、他は Answer に渡す。
''' データのフォルダ Data には a.ble (古い)、b.ble、w.blw、sub\ を置く。
''' </summary>
Friend Class Launcher
    Implements IDisposable

    ''' <summary>
    ''' The form reads its startup values from this per-user key. Open writes to it, Reg reads from
    ''' it, and both the constructor and Dispose delete it.
    ''' </summary>
    Public Const KEY As String = "Software\SampleVendor\BuildingEditor5\Startup"
    ''' <summary>
    ''' These flags let reflection reach private members of frmMain as well as public ones.
    ''' </summary>
    Private Const ALL As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    ''' <summary>
    ''' A random folder under the temp path gives each instance its own files, and Dispose deletes
    ''' the whole tree.
    ''' </summary>
    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Public ReadOnly Data As String = Path.Combine(Root, "data")
    Public ReadOnly App As String = Environment.GetEnvironmentVariable("LAUNCHER_APP")
    ''' <summary>
    ''' The LAUNCHER_STUB_LOG variable points the started programs at this file. Lines polls it for
    ''' the lines they write.
    ''' </summary>
    Public ReadOnly Log As String = Path.Combine(Root, "stubs.log")
    Public Form As frmMain
    Public Messages As New List(Of String)
    Public Answer As Action(Of Form)
    ''' <summary>
    ''' Every 50 ms this timer answers whatever modal window is open (see Tick_Tick).
    ''' </summary>
    Private WithEvents Tick As New Timer With {.Interval = 50}

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(Data, "sub"))
        File.WriteAllText(Path.Combine(Data, "a.ble"), "a")
        File.WriteAllText(Path.Combine(Data, "b.ble"), "b")
        File.WriteAllText(Path.Combine(Data, "w.blw"), "w")
        File.SetLastWriteTime(Path.Combine(Data, "a.ble"), New DateTime(2020, 1, 2, 3, 4, 0))
        Environment.SetEnvironmentVariable("LAUNCHER_STUB_LOG", Log)
        ' The trash then lands under Root/xdg, where the delete test reads Trash/files and
        ' Trash/info.
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(Root, "xdg"))
        ' Passing False means there is no error when the key is missing, so values left from an
        ' earlier run are cleared.
        Registry.CurrentUser.DeleteSubKeyTree(KEY, False)
        Tick.Start()
    End Sub

    ''' <summary>Writes the startup values (when any are given) and opens the window.</summary>
    Public Sub Open(ParamArray values() As Object)
        ' values alternate name, value, name, value. An odd count reads past the end of the array.
        If values.Length > 0 Then
            Using k = Registry.CurrentUser.CreateSubKey(KEY)
                For i = 0 To values.Length - 1 Step 2
                    k.SetValue(CStr(values(i)), values(i + 1))
                Next
            End Using
        End If
        Form = New frmMain
        Form.Show()
        Ctl(Of TabControl)("TabControl1").SelectedIndex = 1
        ' This lets the Load and tab-change handlers finish before the test inspects the form.
        Application.DoEvents()
    End Sub

    Public Function Reg(name As String) As Object
        Using k = Registry.CurrentUser.OpenSubKey(KEY)
            Return k.GetValue(name)
        End Using
    End Function

    ''' <summary>
    ''' Controls are looked up as properties by name, because VB exposes WithEvents controls as
    ''' properties.
    ''' </summary>
    Public Shared Function Ctl(Of T)(o As Object, name As String) As T
        Return CType(o.GetType().GetProperty(name, ALL).GetValue(o), T)
    End Function

    Public Function Ctl(Of T)(name As String) As T
        Return Ctl(Of T)(Form, name)
    End Function

    ''' <summary>
    ''' This reads or writes a private field of the form, such as strExDir, so a test can force a
    ''' state the UI would not reach.
    ''' </summary>
    Public Property Field(name As String) As Object
        Get
            Return GetType(frmMain).GetField(name, ALL).GetValue(Form)
        End Get
        Set(value As Object)
            GetType(frmMain).GetField(name, ALL).SetValue(Form, value)
        End Set
    End Property

    ''' <summary>Calls a handler such as "LinkRun" (LinkRun_LinkClicked) the way its event does.</summary>
    Public Sub Click(link As String, Optional answer As Action(Of Form) = Nothing)
        ' Answer is set before the handler runs so that the timer can answer a dialog the handler
        ' opens modally.
        Me.Answer = answer
        ' The handler gets Nothing for both sender and event arguments.
        GetType(frmMain).GetMethod(link & "_LinkClicked", ALL).Invoke(Form, New Object() {Nothing, Nothing})
        Application.DoEvents()
    End Sub

    Public Sub ColumnClick(column As Integer)
        GetType(frmMain).GetMethod("ListViewEx_ColumnClick", ALL).Invoke(Form, New Object() {Nothing, New ColumnClickEventArgs(column)})
    End Sub

    ''' <summary>An answer for the folder dialog: picks the folder and presses OK.</summary>
    Public Function Pick(folder As String) As Action(Of Form)
        ' Setting DialogResult on a modal form closes it with OK, and the handler then reads the
        ' selected path.
        Return Sub(f)
                   Ctl(Of FolderBrowserDialog)("FolderBrowserDialog1").SelectedPath = folder
                   f.DialogResult = DialogResult.OK
               End Sub
    End Function

    Public ReadOnly Property List As ListView
        Get
            Return Ctl(Of ListView)("ListViewEx")
        End Get
    End Property

    Public Function Names() As String()
        ' Column 1 holds the name without its extension, so "a.ble" is listed as "a".
        Return List.Items.Cast(Of ListViewItem)().Select(Function(x) x.SubItems(1).Text).ToArray()
    End Function

    Public Sub SelectNames(ParamArray names() As String)
        For Each x As ListViewItem In List.Items
            ' Every item is assigned, so selections left from a previous call are cleared.
            x.Selected = names.Contains(x.SubItems(1).Text)
        Next
    End Sub

    ''' <summary>Waits for the stand-ins to record n lines.</summary>
    Public Function Lines(n As Integer) As String()
        Dim ret As String() = {}
        ' This waits up to 300 × 50 ms = 15 s. It returns whatever lines exist when the wait ends,
        ' which may be fewer than n.
        For i = 1 To 300
            If File.Exists(Log) Then ret = File.ReadAllLines(Log)
            If ret.Length >= n Then Exit For
            Threading.Thread.Sleep(50)
        Next
        Return ret
    End Function

    Private Sub Tick_Tick(sender As Object, e As EventArgs) Handles Tick.Tick
        ' The forms are copied into a list first, because closing a form changes OpenForms during
        ' the loop.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f Is Form OrElse Not f.Visible OrElse Not f.Modal Then Continue For
            ' A form with a msgbox_text field is the program's own message box. Its text is
            ' recorded and the box is closed with OK.
            Dim text = f.GetType().GetField("msgbox_text", ALL)
            If text IsNot Nothing Then
                Messages.Add(CStr(text.GetValue(f)))
                f.DialogResult = DialogResult.OK
            ElseIf Answer IsNot Nothing Then
                Answer(f)
            Else
                ' If no answer is given, any other dialog is cancelled, so no test waits on it
                ' forever.
                f.DialogResult = DialogResult.Cancel
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Tick.Stop()
        ' The form may already be closed, as it is after LinkClose.
        If Form IsNot Nothing AndAlso Not Form.IsDisposed Then Form.Close()
        Registry.CurrentUser.DeleteSubKeyTree(KEY, False)
        Directory.Delete(Root, True)
    End Sub

End Class
