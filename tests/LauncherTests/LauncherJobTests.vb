''' <summary>
''' The launcher's jobs L1-L8 through frmMain, then the rules and refusals they rest on.
''' Needs test.sh's setting: LAUNCHER_APP (stand-in program folder), the xdg-open stand-in on PATH,
''' libshell32.so on LD_LIBRARY_PATH, MONO_IOMAP=all and an X display.
''' </summary>
Public Class LauncherJobTests

    <Fact>
    Public Sub L1_StartShowsVersionsDefaultFolderAndNews()
        Using t As New Launcher
            ' Path1 and BEW1 both name the program folder, DefFolder names the data folder, and
            ' Auto is the update setting.
            t.Open("Path1", t.App, "BEW1", t.App, "DefFolder", t.Data, "Auto", 1)
            Assert.Equal("Ver.5.1.03", t.Ctl(Of Label)("LabelVerBE").Text)
            Assert.Equal("Ver.5.1.03", t.Ctl(Of Label)("LabelVerBEW").Text)
            Assert.Equal(t.Data, t.Ctl(Of Label)("LabelExDir").Text)
            ' Both .ble and .blw files are listed, along with the subfolder. Ordinal order gives
            ' a, b, sub, w.
            Assert.Equal({"a", "b", "sub", "w"}, t.Names().OrderBy(Function(s) s, StringComparer.Ordinal))
            Assert.True(t.Ctl(Of CheckBox)("ChkAutoUpdate").Checked)
        End Using
    End Sub

    <Fact>
    Public Sub L1_FreshStartCreatesTheKeyAndWithoutBeWDisablesItsLink()
        Using t As New Launcher
            ' No values are written here, so the key the assertion finds must come from the form
            ' itself.
            t.Open()
            Assert.NotNull(Microsoft.Win32.Registry.CurrentUser.OpenSubKey(Launcher.KEY))
            ' With no BEW1 entry, its link is disabled and its version shows "-". With no
            ' DefFolder entry, the list stays empty.
            Assert.False(t.Ctl(Of LinkLabel)("LinkBldEditW").Enabled)
            Assert.Equal("-", t.Ctl(Of Label)("LabelVerBEW").Text)
            Assert.Empty(t.Names())
        End Using
    End Sub

    <Fact>
    Public Sub L1_ListShowsNoBlwWithoutBeWNoFoldersWithShowFolder0AndNothingForAVanishedDefault()
        Using t As New Launcher
            ' Without BEW1, w.blw is left out. With ShowFolder 0, the sub folder is left out.
            t.Open("Path1", t.App, "DefFolder", t.Data, "ShowFolder", 0)
            Assert.Equal({"a", "b"}, t.Names().OrderBy(Function(s) s))
        End Using
        Using t As New Launcher
            ' When DefFolder names a folder that does not exist, strExDir stays Nothing and
            ' nothing is listed.
            t.Open("Path1", t.App, "DefFolder", Path.Combine(t.Root, "gone"))
            Assert.Null(t.Field("strExDir"))
            Assert.Empty(t.Names())
        End Using
    End Sub

    <Fact>
    Public Sub L2_StartsEachProgramAndTheSamplesInTheEditor()
        Using t As New Launcher
            t.Open("Path1", t.App, "BEW1", t.App)
            For Each link In {"LinkBldEdit", "LinkBldXml", "LinkChartCnv", "LinkE2C", "LinkBldEditW", "LinkUpdate", "LinkOpenRC", "LinkOpenS"}
                t.Click(link)
            Next
            ' Each of the eight clicks starts one program, which writes one log line.
            Dim lines = t.Lines(8)
            Assert.Empty(t.Messages)
            For Each expected In {"BldEdit51.Exe", "BldXml.Exe", "ChartCnv.Exe", "E2C.Exe", "BldEditW.exe", "wiseupdt.exe", "Sample_RC.ble", "Sample_S.ble"}
                Assert.Contains(lines, Function(l) l.Contains(expected))
            Next
            ' The RC sample opens in the editor program itself.
            Assert.Contains(lines, Function(l) l.Contains("BldEdit51.Exe") AndAlso l.Contains("Sample_RC.ble"))
        End Using
    End Sub

    <Fact>
    Public Sub L2_MissingProgramsGiveTheirMessages()
        Using t As New Launcher
            ' Root holds none of the programs or samples, so each link fails.
            t.Open("Path1", t.Root)
            For Each link In {"LinkBldEdit", "LinkBldXml", "LinkE2C", "LinkUpdate", "LinkOpenRC", "LinkOpenS"}
                t.Click(link)
            Next
            ' The messages follow the click order. The first three links give a message with no
            ' file name, and the others name the missing file.
            Assert.Equal({"ファイルが見つかりません", "ファイルが見つかりません", "ファイルが見つかりません",
                          "ファイル wiseupdt.exe が見つかりません", "ファイル Sample_RC.ble が見つかりません",
                          "ファイル Sample_S.ble が見つかりません"}, t.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub L3_MissingDocumentsGiveTheirMessages()
        Using t As New Launcher
            t.Open("Path1", t.Root)
            ' There are four clicks but only three messages: LinkHelp adds none here.
            For Each link In {"LinkInfo", "LinkTutrial", "LinkHistory", "LinkHelp"}
                t.Click(link)
            Next
            Assert.Equal({"ファイル About.htm が見つかりません", "ファイル Tutrial.pdf が見つかりません",
                          "ファイル History.htm が見つかりません"}, t.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub L4_ChooseGoUpRefreshAndViewOptions()
        Using t As New Launcher
            t.Open("Path1", t.App)
            ' Pick answers the folder dialog with the data folder.
            t.Click("LinkNewFolder", t.Pick(t.Data))
            Assert.Equal({"a", "b", "sub"}, t.Names().OrderBy(Function(s) s))
            ' Going up from the data folder shows its parent, Root.
            t.Click("LinkUpperFolder")
            Assert.Equal(t.Root, t.Ctl(Of Label)("LabelExDir").Text)
            t.Click("LinkNewFolder", t.Pick(t.Data))
            ' A file created after listing appears only after the refresh.
            File.WriteAllText(Path.Combine(t.Data, "n.ble"), "n")
            t.Click("LinkRefreshEx")
            Assert.Contains("n", t.Names())
            ' In the options dialog, the test hides folders, makes the current folder the default,
            ' and confirms with OK. Both settings are then read back from the key.
            t.Click("LinkViewOpt", Sub(f)
                                       Launcher.Ctl(Of CheckBox)(f, "ChkShowFolder").Checked = False
                                       Launcher.Ctl(Of Button)(f, "BtnCurrent").PerformClick()
                                       Launcher.Ctl(Of Button)(f, "BtnOK").PerformClick()
                                   End Sub)
            Assert.DoesNotContain("sub", t.Names())
            Assert.Equal(0, t.Reg("ShowFolder"))
            Assert.Equal(t.Data, t.Reg("DefFolder"))
        End Using
    End Sub

    <Fact>
    Public Sub L4_GoingUpIsRefusedNearTheRoot()
        Using t As New Launcher
            t.Open("Path1", t.App)
            ' "/tmp" is one level below the file system root, and going up from there is refused.
            t.Field("strExDir") = "/tmp"
            t.Click("LinkUpperFolder")
            Assert.Equal({"上位のフォルダを表示できません"}, t.Messages)
            ' strExDir stays unchanged when the move up is refused.
            Assert.Equal("/tmp", t.Field("strExDir"))
        End Using
    End Sub

    <Fact>
    Public Sub L4_SortsByKindNameAndDateBothWays()
        Using t As New Launcher
            t.Open("Path1", t.App, "BEW1", t.App, "DefFolder", t.Data)
            ' ImageIndex stands for the kind, and the list first comes sorted by kind ascending.
            Dim kinds = t.List.Items.Cast(Of ListViewItem)().Select(Function(x) x.ImageIndex).ToArray()
            Assert.Equal(kinds.OrderBy(Function(k) k), kinds)
            ' Clicking the same column again reverses the order. Here the kind column is clicked
            ' once after the initial kind sort, and the order comes back descending.
            t.ColumnClick(0)
            Assert.Equal(kinds.Reverse(), t.List.Items.Cast(Of ListViewItem)().Select(Function(x) x.ImageIndex))
            t.ColumnClick(1)
            Assert.Equal({"a", "b", "sub", "w"}, t.Names())
            t.ColumnClick(1)
            Assert.Equal({"w", "sub", "b", "a"}, t.Names())
            ' These times make the order by date a, b, w, sub, with a keeping its older time from
            ' the Launcher constructor.
            File.SetLastWriteTime(Path.Combine(t.Data, "b.ble"), New DateTime(2021, 1, 1))
            File.SetLastWriteTime(Path.Combine(t.Data, "w.blw"), New DateTime(2022, 1, 1))
            Directory.SetLastWriteTime(Path.Combine(t.Data, "sub"), New DateTime(2023, 1, 1))
            t.Click("LinkRefreshEx")
            t.ColumnClick(2)
            Assert.Equal({"a", "b", "w", "sub"}, t.Names())
            t.ColumnClick(2)
            Assert.Equal({"sub", "w", "b", "a"}, t.Names())
        End Using
    End Sub

    <Fact>
    Public Sub L5_RunsBleInTheEditorBlwInBeWAndOpensFolders()
        Using t As New Launcher
            ' This folder is used to check that a name with a dot is not cut at the dot.
            Directory.CreateDirectory(Path.Combine(t.Data, "sub", "v1.2"))
            t.Open("Path1", t.App, "BEW1", t.App, "DefFolder", t.Data)
            t.SelectNames("a")
            t.Click("LinkRun")
            t.SelectNames("w")
            t.Click("LinkRun")
            ' Two launches: a.ble in the editor and w.blw in BEW1.
            Dim lines = t.Lines(2)
            Assert.Contains(lines, Function(l) l.Contains("BldEdit51.Exe") AndAlso l.Contains("a.ble"))
            Assert.Contains(lines, Function(l) l.Contains("BldEditW.exe") AndAlso l.Contains("w.blw"))
            t.SelectNames("sub")
            t.Click("LinkRun")
            ' Running a folder opens it in the list.
            Assert.EndsWith("sub", t.Ctl(Of Label)("LabelExDir").Text)
            ' A folder name keeps its part after a dot
            t.SelectNames("v1.2")
            t.Click("LinkRun")
            Assert.EndsWith("v1.2", t.Ctl(Of Label)("LabelExDir").Text)
            Assert.Empty(t.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub L5_NoneOrSeveralSelectedGiveTheWarning()
        Using t As New Launcher
            t.Open("Path1", t.App, "DefFolder", t.Data)
            ' With nothing selected, the first warning appears. With two items selected, the
            ' second one appears.
            t.Click("LinkRun")
            t.SelectNames("a", "b")
            t.Click("LinkRun")
            Assert.Equal({"項目を選択してください", "項目を一つだけ選択してください"}, t.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub L6_CopiesMovesAndDeletesToTheTrash()
        Using t As New Launcher
            Dim dest = Directory.CreateDirectory(Path.Combine(t.Root, "dest")).FullName
            t.Open("Path1", t.App, "DefFolder", t.Data)
            ' The sub folder is selected too, but only the files are checked, and no message is
            ' expected.
            t.SelectNames("a", "b", "sub")
            t.Click("LinkCopy", t.Pick(dest))
            Assert.True(File.Exists(Path.Combine(dest, "a.ble")) And File.Exists(Path.Combine(dest, "b.ble")))
            Assert.True(File.Exists(Path.Combine(t.Data, "a.ble")))
            ' The copy of a.ble in dest is removed first, so the move does not find a file already
            ' there.
            File.Delete(Path.Combine(dest, "a.ble"))
            t.SelectNames("a")
            t.Click("LinkMove", t.Pick(dest))
            Assert.True(File.Exists(Path.Combine(dest, "a.ble")))
            Assert.DoesNotContain("a", t.Names())
            t.SelectNames("b")
            ' The deleted file goes to the trash under XDG_DATA_HOME. Its content is kept in
            ' files/, and info/ records the original path.
            t.Click("LinkDelete")
            Assert.False(File.Exists(Path.Combine(t.Data, "b.ble")))
            Assert.Equal("b", File.ReadAllText(Path.Combine(t.Root, "xdg", "Trash", "files", "b.ble")))
            Assert.Contains("Path=" & t.Data & "/b.ble", File.ReadAllText(Path.Combine(t.Root, "xdg", "Trash", "info", "b.ble.trashinfo")))
            ' After a has been moved and b deleted, only sub is left.
            Assert.Equal({"sub"}, t.Names())
            Assert.Empty(t.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub L6_CopyOrMoveIntoTheSameFolderOrWithNoBleIsRefused()
        Using t As New Launcher
            t.Open("Path1", t.App, "DefFolder", t.Data)
            t.SelectNames("a")
            t.Click("LinkCopy", t.Pick(t.Data))
            t.SelectNames("a")
            t.Click("LinkMove", t.Pick(t.Data))
            t.SelectNames("sub")
            ' Deleting a folder gives no message, and the folder stays.
            t.Click("LinkDelete")
            Assert.Equal({"コピー先とコピー元が同じになっています", "移動先と移動元が同じになっています"}, t.Messages)
            Assert.True(Directory.Exists(Path.Combine(t.Data, "sub")) And File.Exists(Path.Combine(t.Data, "a.ble")))
            ' A subfolder opened from the list is the same folder as the one the dialog gives
            Dim inSub = Path.Combine(t.Data, "sub", "s.ble")
            File.WriteAllText(inSub, "s")
            t.SelectNames("sub")
            t.Click("LinkRun")
            ' The messages are cleared so the assertion below counts only the two refusals.
            t.Messages.Clear()
            For Each link In {"LinkCopy", "LinkMove"}
                t.SelectNames("s")
                ' The dialog returns the folder as Path.Combine builds it, and this must compare
                ' equal to the folder opened from the list.
                t.Click(link, t.Pick(Path.Combine(t.Data, "sub")))
            Next
            Assert.Equal({"コピー先とコピー元が同じになっています", "移動先と移動元が同じになっています"}, t.Messages)
            Assert.Equal("s", File.ReadAllText(inSub))
        End Using
    End Sub

    <Fact>
    Public Sub L7_RenamesABleAndMakesAFolder()
        Using t As New Launcher
            t.Open("Path1", t.App, "DefFolder", t.Data)
            t.SelectNames("a")
            ' The name is entered without an extension, and the file becomes r.ble.
            t.Click("LinkRename", Sub(f)
                                      Launcher.Ctl(Of TextBox)(f, "TextName").Text = "r"
                                      Launcher.Ctl(Of Button)(f, "BtnOK").PerformClick()
                                  End Sub)
            Assert.True(File.Exists(Path.Combine(t.Data, "r.ble")))
            Assert.False(File.Exists(Path.Combine(t.Data, "a.ble")))
            t.Click("LinkMakeDir", Sub(f)
                                       Launcher.Ctl(Of TextBox)(f, "TextName").Text = "nd"
                                       Launcher.Ctl(Of Button)(f, "BtnOK").PerformClick()
                                   End Sub)
            Assert.True(Directory.Exists(Path.Combine(t.Data, "nd")))
            Assert.Equal({"b", "nd", "r", "sub"}, t.Names().OrderBy(Function(s) s))
            Assert.Empty(t.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub L7_RenamingAFolderAnExistingFolderAndNoCurrentFolderAreRefused()
        Using t As New Launcher
            t.Open("Path1", t.App, "DefFolder", t.Data)
            t.SelectNames("sub")
            ' With no Answer, a rename dialog would be cancelled. The only entry recorded here is
            ' the refusal message.
            t.Click("LinkRename")
            ' Making a folder named like an existing one is refused.
            t.Click("LinkMakeDir", Sub(f)
                                       Launcher.Ctl(Of TextBox)(f, "TextName").Text = "sub"
                                       Launcher.Ctl(Of Button)(f, "BtnOK").PerformClick()
                                   End Sub)
            ' An empty strExDir means there is no current folder.
            t.Field("strExDir") = ""
            t.Click("LinkMakeDir")
            Assert.Equal({"フォルダの名前を変更することはできません", "同名のフォルダがすでに存在します",
                          "現在のフォルダが指定されていません"}, t.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub L8_CloseEndsTheWindowAndSavesAutoUpdate()
        Using t As New Launcher
            t.Open("Path1", t.App, "Auto", 1)
            ' Unchecking the box and then closing writes Auto as 0, and the form ends up disposed.
            t.Ctl(Of CheckBox)("ChkAutoUpdate").Checked = False
            t.Click("LinkClose")
            Assert.True(t.Form.IsDisposed)
            Assert.Equal(0, t.Reg("Auto"))
        End Using
    End Sub

End Class
