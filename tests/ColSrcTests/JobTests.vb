Imports System.Linq
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' 001 のテスト共通: サンプル (stubs/colsrc)、Main と同じ順の取込み、プログラムの起動、モーダル画面の処理。
''' </summary>
Public Module Col
    ''' <summary>
    ''' The folder is found once, when the module is first used. The samples and the path to
    ''' Project.exe both come from it.
    ''' </summary>
    Public ReadOnly Stubs As String = FindStubs()

    Private Function FindStubs() As String
        Dim d As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(d, "stubs", "colsrc"))
            ' The loop walks up one parent at a time. TrimEnd makes a trailing slash count:
            ' GetDirectoryName of "/a/b/" returns "/a/b" itself, while that of "/a/b" returns
            ' "/a".
            d = Path.GetDirectoryName(d.TrimEnd("/"c))
        Loop
        Return Path.Combine(d, "stubs", "colsrc")
    End Function

    ''' <summary>
    ''' A Nothing target looks up a static method on Project.ColSRC in the program's assembly. No
    ''' parameter types are given, so the name must not be overloaded. An exception from the callee
    ''' arrives wrapped in TargetInvocationException.
    ''' </summary>
    Public Function Priv(target As Object, name As String, ParamArray args() As Object) As Object
        Dim t As Type = If(target Is Nothing, GetType(ColEnv).Assembly.GetType("Project.ColSRC"), target.GetType())
        Return t.GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Static Or BindingFlags.Instance).Invoke(target, args)
    End Function

    ''' <summary>Main の calc_stat 0 と同じ順で exp を新しい作業ファイル (番号 1) に取り込む。</summary>
    Public Sub OpenImported(Optional exp As String = Nothing)
        Priv(Nothing, "ext_def")
        ' mode, FilExp, FilWrk and counter are the program's shared variables, which col_import
        ' and frmMain read.
        mode = 0
        FilExp = If(exp, Path.Combine(Stubs, "exp_col.txt"))
        ' GetTempFileName creates the file. Deleting it leaves a unique path with nothing there,
        ' so the work file starts new.
        FilWrk = Path.GetTempFileName()
        File.Delete(FilWrk)
        OpenWork()
        ' The return of col_import becomes counter, as it does in Main.
        counter = Priv(Nothing, "col_import")
    End Sub

    ''' <summary>
    ''' VB のファイル番号はアセンブリごとなので、Main の FileOpen(1, FilWrk, …) と同じく
    ''' Project の番号 1 で作業ファイルを開く (開いていたものは閉じる)。
    ''' </summary>
    Public Sub OpenWork()
        Dim asm As Assembly = GetType(ColEnv).Assembly
        Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Static
        ' The runtime's non-public overloads take the owning assembly. The public FileOpen would
        ' open number 1 for the test assembly, where the program's code would never see it.
        GetType(FileSystem).GetMethod("CloseAllFiles", flags, Nothing, {GetType(Assembly)}, Nothing).Invoke(Nothing, {asm})
        ' The work file is opened in binary mode with read-write access, default sharing and
        ' record length -1, the default.
        GetType(FileSystem).GetMethod("vbIOOpenFile", flags).Invoke(Nothing, {asm, 1, FilWrk, OpenMode.Binary, OpenAccess.ReadWrite, OpenShare.Default, -1})
    End Sub

    Public Function StartProgram(dir As String, ParamArray args() As String) As Process
        ' Project.exe is reached two folders above the samples folder, that is, from the
        ' repository root.
        Dim exe As String = Path.Combine(Stubs, "..", "..", "001_Project", "src", "bin", "Debug", "net48", "Project.exe")
        ' Each argument is quoted, so paths that contain spaces arrive as one argument.
        Dim psi As New ProcessStartInfo("mono", """" & exe & """ " & String.Join(" ", args.Select(Function(a) """" & a & """")))
        psi.UseShellExecute = False
        psi.WorkingDirectory = dir
        ' Without MONO_IOMAP, Mono keeps backslashes literally, so a name such as c:\temp\col2.wrk
        ' becomes a file of that name in the working folder, which C3 relies on.
        psi.EnvironmentVariables.Remove("MONO_IOMAP")
        Return Process.Start(psi)
    End Function

    ''' <summary>
    ''' ToolBarButton has no PerformClick, so the form's private handler is called with the button's
    ''' toolbar and new event args.
    ''' </summary>
    Public Sub Click(f As frmMain, b As ToolBarButton)
        Priv(f, "ToolBar2_ButtonClick", b.Parent, New ToolBarButtonClickEventArgs(b))
    End Sub

    ''' <summary>act の間に開いたモーダル画面を handle に渡し (メッセージは閉じ)、その文を返す。</summary>
    Public Function Dialogs(act As Action, Optional handle As Action(Of Form) = Nothing) As List(Of String)
        ' done keeps a form from being handled twice across ticks; seen keeps the texts in the
        ' order the forms were found.
        Dim seen As New List(Of String), done As New HashSet(Of Form)
        ' A Forms timer ticks on the UI thread only while messages are pumped. That happens inside
        ' the modal loop that act enters, which is why the forms opened by act are caught there.
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each fm As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                   ' Non-modal forms such as frmMain are skipped, and so are forms
                                   ' already seen.
                                   If Not fm.Modal OrElse Not done.Add(fm) Then Continue For
                                   ' The private msgbox_text field marks the program's message
                                   ' form; its text is recorded instead of the title.
                                   Dim m As FieldInfo = fm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                   seen.Add(If(m Is Nothing, fm.Text, CStr(m.GetValue(fm))))
                                   ' BeginInvoke lets the tick return before handle runs inside
                                   ' the dialog's own loop. A handler must end or close the
                                   ' dialog, or act never returns.
                                   If m IsNot Nothing OrElse handle Is Nothing Then fm.Close() Else fm.BeginInvoke(handle, fm)
                               Next
                           End Sub
        t.Start()
        Try
            act()
        Finally
            ' Dispose in Finally stops the timer even when act throws, so it cannot tick during
            ' later tests.
            t.Dispose()
        End Try
        Return seen
    End Function
End Module

''' <summary>
''' The tests run one at a time because they share the program's module variables and its file
''' number 1.
''' </summary>
Public Class ColSrcJobs

    <Fact>
    Sub C1_BatchWritesOneRecordPerMember()
        Dim wrk As String = Path.GetTempFileName()
        File.Delete(wrk)
        ' The arguments "0", a work file and an export file make the program run in batch mode and
        ' exit without showing a window.
        Dim p As Process = StartProgram(Stubs, "0", wrk, Path.Combine(Stubs, "exp_col.txt"))
        Assert.True(p.WaitForExit(60000))
        Assert.Equal(0, p.ExitCode)
        ' The sample export holds 5 members, so the work file must be 5 records of DATA_BYTE.
        Assert.Equal(5 * DATA_BYTE, New FileInfo(wrk).Length)
    End Sub

    <Fact>
    Sub C3_DebugStartsImportTheFixedExportFileOrOpenANewWorkFile()
        ' c:\temp\… are files of those very names in the folder the program is started from.
        For Each stat As String In {"2", "3"}
            Dim dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
            ' The export is copied under the literal name the program opens in its working folder.
            File.Copy(Path.Combine(Stubs, "exp_col.txt"), Path.Combine(dir, "c:\temp\exp_col024.txt"))
            Dim p As Process = StartProgram(dir, stat)
            Try
                ' If the process is still running after 5 seconds, it opened its window instead of
                ' exiting. Stat 2 imports all 5 members; stat 3 leaves a new, empty work file.
                Threading.Thread.Sleep(5000)
                Assert.False(p.HasExited)
                Assert.Equal(If(stat = "2", 5 * DATA_BYTE, 0), New FileInfo(Path.Combine(dir, "c:\temp\col2.wrk")).Length)
            Finally
                ' The process is killed in Finally, so a failed assertion does not leave a window
                ' running.
                If Not p.HasExited Then p.Kill()
            End Try
        Next
    End Sub

    <Fact>
    Sub C11_SettingsFileChangesTheCheck()
        Dim ini As String = Path.GetTempFileName(), snow As String = Path.GetTempFileName(), exp As String = Path.GetTempFileName()
        File.WriteAllLines(ini, {"hi_bar=KH785 D13,14,1.27,0,5900"})
        ' The two settings files differ only in snow_case=1, so any change in the result comes
        ' from that line.
        File.WriteAllLines(snow, {"snow_case=1", "hi_bar=KH785 D13,14,1.27,0,5900"})
        ' 1C1 の帯筋を高強度筋 (hi_bar の 1 行目 = 帯筋径 11) にする
        Dim lines() As String = File.ReadAllLines(Path.Combine(Stubs, "exp_col.txt"))
        lines(6) = lines(6).Replace(" 5 0 5 5 ", " 5 11 5 5 ")
        ' 積雪時の力 (柱頭・柱脚) の MLx を曲げの不足になるほど大きく
        lines(11) = "200 200 8 5 4 50 60 30 50 55 28 0 0 0 0"
        lines(12) = lines(11)
        ' 4 header lines plus 11 lines per member: taking 4 + 11 keeps only member 1, and C5's 4 +
        ' 4 × 11 = 48 keeps four members.
        File.WriteAllLines(exp, lines.Take(4 + 11))
        Dim ratio As Func(Of String(), Single) =
            Function(a)
                FilWrk = Path.GetTempFileName()
                File.Delete(FilWrk)
                ' The settings file follows the three batch arguments. WaitForExit has no timeout
                ' here.
                Dim p As Process = StartProgram(Stubs, {"0", FilWrk, exp}.Concat(a).ToArray())
                p.WaitForExit()
                ' The work file is reopened so that col_ref reads it as number 1 of the program's
                ' assembly.
                OpenWork()
                Dim f11(Dn1max), f12(Dn1max), f2(1, 7), r1(1, Rn), r2(1, Rn) As Single
                Dim i11(Sn1max), i12(Sn1max), i2(5), o(Optmax), u(1), k(10) As Integer
                col_ref(f11, f12, f2, i11, i12, i2, o, r1, r2, u, "", k, 1, 1)
                ' The Replace silently changes nothing if the pattern is absent; o(7) = 11 proves
                ' the edited hoop value was read.
                Assert.Equal(11, o(7))
                Return r1(0, 23)
            End Function
        ' 積雪時は短期の曲げの検定比 (resf 23) を求めない
        Assert.NotEqual(0!, ratio({ini}))
        ' The snow run is the last call, so the err_index checked next holds what its col_ref
        ' left.
        Assert.Equal(0!, ratio({snow}))
        ' 積雪時も曲げの不足は err_index(0) (警告は「曲げ耐力が不足」)、せん断は足りる
        Assert.True(err_index(0) > 0 And err_index(1) = 0)
    End Sub

    <Fact>
    Sub C2_WindowShowsMemberOne()
        ' The shared state is filled before frmMain is created, because the form reads it when
        ' shown.
        OpenImported()
        Using f As New frmMain
            f.Show()
            Assert.Equal("1 / 5", f.LabelCurData.Text)
            Assert.Equal("1C2 X2-Y1 円形柱", f.cboTitle.Items(1))
            Assert.Equal("800", f.LabelDatf0.Text)
            Assert.Equal("H-600x300x12x25", f.LabelSteel0.Text)
            Assert.Equal("なし", f.lblWarning.Text)
            ' A filled result label shows that the check ran as soon as the window was shown.
            Assert.NotEqual("", f.lblResf16.Text)
        End Using
    End Sub

    <Fact>
    Sub C4_BrowseSavesTheShownMember()
        OpenImported()
        Using f As New frmMain
            f.Show()
            Assert.False(f.btnBefore.Enabled)
            ' The value is edited and then the test moves away; C4 relies on a move saving the
            ' member being shown.
            f.txtDati0.Value = 7
            Click(f, f.btnNext)
            Assert.Equal("2 / 5", f.LabelCurData.Text)
            ' Picking a title jumps straight to that member, here member 5, the last, so Next is
            ' disabled.
            f.cboTitle.SelectedIndex = 4
            Assert.Equal("5 / 5", f.LabelCurData.Text)
            Assert.False(f.btnNext.Enabled)
            Click(f, f.btnBefore)
            Assert.Equal("4 / 5", f.LabelCurData.Text)
            f.cboTitle.SelectedIndex = 0
            ' Member 1 shows 7 again, which proves the edit was saved when the test moved away
            ' from it.
            Assert.Equal(7, f.txtDati0.Value)
        End Using
    End Sub

    <Fact>
    Sub C5_NgModeListsOnlyFailingMembers()
        OpenImported()
        Using f As New frmMain
            f.Show()
            ' Index 1 lists only failing members; of the five, only 2C1 fails.
            f.cboMode.SelectedIndex = 1
            Assert.Equal(1, f.cboTitle.Items.Count)
            Assert.Equal("2C1 X1-Y1 NG", f.cboTitle.Items(0))
            Assert.Equal("1 / 1", f.LabelCurData.Text)
            f.cboMode.SelectedIndex = 0
            Assert.Equal(5, f.cboTitle.Items.Count)
        End Using
        ' NG 部材がなければメッセージを出して全部材に戻り、次の移動で表示中の部材 (1C1) を保存する
        Dim passing As String = Path.GetTempFileName()
        ' The first 48 lines hold four members, none of them failing, since 2C1 is the fifth.
        File.WriteAllLines(passing, File.ReadAllLines(Path.Combine(Stubs, "exp_col.txt")).Take(4 + 4 * 11))
        OpenImported(passing)
        Using f As New frmMain
            f.Show()
            ' After the message, both the combo and mode fall back to 0.
            Assert.Equal({"NG部材はありません"}, Dialogs(Sub() f.cboMode.SelectedIndex = 1))
            Assert.Equal(0, f.cboMode.SelectedIndex)
            Assert.Equal(0, mode)
            Click(f, f.btnNext)
            Click(f, f.btnBefore)
            Assert.Equal("1 / 4", f.LabelCurData.Text)
            Assert.False(f.LinkShowBase.Enabled)
        End Using
    End Sub

    <Fact>
    Sub C6_EditAndRecalculate()
        OpenImported()
        Using f As New frmMain
            f.Show()
            ' Member 5 is shown with a ratio of 1.62, in red.
            f.cboTitle.SelectedIndex = 4
            Assert.Equal(System.Drawing.Color.Red, f.lblResf16.ForeColor)
            Assert.Equal("  1.62", f.lblResf16.Text)
            ' The bar values are raised and recalculated; the ratio drops to 0.53 and turns black.
            f.txtDati0.Value = 10
            f.txtDati6.Value = 10
            f.cboBar1.SelectedIndex = 10
            f.btnCalc0.PerformClick()
            Assert.Equal("  0.53", f.lblResf16.Text)
            Assert.Equal(System.Drawing.Color.Black, f.lblResf16.ForeColor)
            ' 円形柱 1C2 の柱頭だけを 8 本未満に: メッセージが出て、結果も記録もそのまま
            f.cboTitle.SelectedIndex = 1
            Dim shown As String = f.lblResf16.Text
            f.txtDati0.Value = 6
            f.txtDati3.Value = 6
            Assert.Equal({"円形柱の最低鉄筋本数は8本です"}, Dialogs(Sub() f.btnCalc0.PerformClick()))
            ' A rejected calculation leaves the shown ratio unchanged.
            Assert.Equal(shown, f.lblResf16.Text)
            ' Dialogs closes any message that moving raises; the move itself still happens.
            Dialogs(Sub() Click(f, f.btnNext))
            Assert.Equal("2 / 5", f.LabelCurData.Text)
        End Using
    End Sub

    <Fact>
    Sub C7_SectionChangeAndItsMessages()
        OpenImported()
        Using f As New frmMain
            f.Show()
            Dim entry As String = ""
            ' The handler fills both shape boxes and presses OK. If the dialog rejects the entry
            ' and stays open, the handler closes it so that act can return.
            Dim enter As Action(Of Form) = Sub(d)
                                               Dim s As frmSection = d
                                               s.txtShape0.Text = entry
                                               s.txtShape1.Text = entry
                                               s.btnOk.PerformClick()
                                               If s.DialogResult <> DialogResult.OK Then s.Close()
                                           End Sub
            entry = "500*250*6.5*20"
            Dialogs(Sub() f.btnSection.PerformClick(), enter)
            Assert.Equal("H-500x250x6.5x20", f.LabelSteel0.Text)
            ' 開き直した画面は値のままを示し、そのままの OK は何も変えない
            Dialogs(Sub() f.btnSection.PerformClick(), Sub(d)
                                                          entry = CType(d, frmSection).txtShape0.Text
                                                          CType(d, frmSection).btnOk.PerformClick()
                                                      End Sub)
            Assert.Equal("500*250*6.5*20", entry)
            Assert.Equal("H-500x250x6.5x20", f.LabelSteel1.Text)
            For Each bad As String In {"", "500*250"}
                entry = bad
                ' Contains is used because seen also records the section dialog's own title along
                ' with the message.
                Assert.Contains("断面寸法の入力に誤りがあります", Dialogs(Sub() f.btnSection.PerformClick(), enter))
                Assert.Equal("H-500x250x6.5x20", f.LabelSteel1.Text)
            Next
        End Using
    End Sub

    <Fact>
    Sub C8_ColumnBaseData()
        OpenImported()
        Using f As New frmMain
            f.Show()
            ' Member 1 has no column-base data; member 4 (index 3) has it.
            Assert.False(f.LinkShowBase.Enabled)
            f.cboTitle.SelectedIndex = 3
            Assert.True(f.LinkShowBase.Enabled)
            Dim shown As String = ""
            ' The private link handler is called directly with Nothing as its event args.
            Dialogs(Sub() Priv(f, "LinkShowBase_LinkClicked", f.LinkShowBase, Nothing),
                    Sub(d)
                        Dim b As frmShowBase = d
                        shown = b.LabelBase0.Text & " " & b.LabelBase1.Text & " " & b.LabelBase8.Text
                        b.Close()
                    End Sub)
            Assert.Equal("埋込み型 700 1.50", shown)
        End Using
    End Sub
End Class
