' Drives a launcher form that starts the editor and its tools, opens documents and web pages, and
' browses one data folder at a time. Load reads the startup settings from the user registry into
' fields, and the close event and the view-options dialog write some of them back. SearchFiles
' fills three parallel lists from the current folder, and InitExList turns them into list-view
' rows. The list's image index then tells run, rename and the file operations what each row is.
' Each delete, move, rename or folder change rebuilds the whole list through SearchFiles.
Option Explicit On

Imports System.Drawing
Imports System.IO
Imports Microsoft.Win32

Public Class frmMain

    '定数の定義
    Private Const KEY_START As String = "Software\SampleVendor\BuildingEditor5\Startup" ' スタートアップ設定用のレジストリキー
    Private Const PATH_CHAR As String = "\"
    Private Const ERR_MSG1 As String = "項目を選択してください"
    Private Const ERR_MSG2 As String = "ファイルが見つかりません"

    Private Const VAL_DIR As String = "Dir"
    Private Const VAL_PATH As String = "Path1"
    Private Const MAIN_EXE As String = "BldEdit51.Exe" ' Building Editor実行モジュール

    Private Const VAL_FOLDER As String = "ShowFolder" ' フォルダを表示するかどうか
    Private Const VAL_DEFAULT_FOLDER As String = "DefFolder" ' デフォルトのデータフォルダ
    Private Const VAL_AUTO_UPDATE As String = "Auto"

    ''' <summary>
    ''' Kind code for folder rows. Files use 1 for the main data extension and 3 for the second one;
    ''' InitExList shows each code minus one as the row's image index.
    ''' </summary>
    Private Const FOLDER_INDEX As Integer = 4


    Private Const VIEWER_EXE As String = "BldView.Exe" ' 建物形状表示プログラム
    Private Const XML_EXE As String = "BldXml.Exe" ' XML 変換プログラム
    Private Const CNV_EXE As String = "ChartCnv.Exe" ' チャート変換プログラム
    Private Const E2C_EXE As String = "E2C.Exe" ' EditorToChart プログラム
    Private Const HELP_FILE As String = "BE5.CHM" ' ヘルプファイル名
    Private Const DIR_TOOLS As String = "Tools\" ' ツールの格納フォルダ
    Private Const DIR_DOCS As String = "Docs\" ' 関連文書の格納フォルダ
    Private Const DIR_SAMPLES As String = "Samples\" ' サンプルデータの格納フォルダ

    ''' <summary>
    ''' Data file extensions without the dot; SearchFile adds "*." and the path builders add ".".
    ''' </summary>
    Private Const EXT_BE As String = "ble"
    Private Const VAL_BEW1 As String = "BEW1"
    Private Const BEW1_EXE As String = "BldEditW.exe"
    Private Const EXT_BEW1 As String = "blw"

    ' 変数の定義

    Private strApp As String ' プログラムが格納されているフォルダ名
    Private strHelp As String ' ヘルプファイル名

    Private strDefaultDir As String ' Be5 データのデフォルトのフォルダ名
    Private strProgramPath As String ' Be5パスの変更 plus
    Private strMyDoc As String
    Private strBEW1 As String ' Be/W プログラム名

    Private strExDir As String ' 一覧表示の対象のフォルダ名
    Private strDefaultExDir As String ' デフォルトの一覧表示のフォルダ名

    ''' <summary>
    ''' strExIndex, strExName and strExTime stay parallel: SearchFile and SearchFolder add one entry
    ''' to each per item, and InitExList reads all three at the same position.
    ''' </summary>
    Private strExIndex As ArrayList = New ArrayList ' 一覧表示のデータに対する設定
    Private strExName As ArrayList = New ArrayList ' 一覧表示のデータに対する設定
    Private strExTime As ArrayList = New ArrayList ' 一覧表示のデータに対する設定
    ''' <summary>
    ''' Holds only file names, without folders, of the selected rows that SetExSel accepts; the file
    ''' operations put strExDir in front of each.
    ''' </summary>
    Private strExSel As ArrayList = New ArrayList ' 一覧表示の選択されたデータの設定

    Private ColumnSort As Integer ' 昇順・降順かどうか(0:無し、1:昇順、2:降順)

    Private SortContents As Integer ' 分類の昇順・降順かどうか(0:昇順、1:降順)

    ''' <summary>
    ''' Starts at -1 so the first click on the column raises it to 0, ascending; after that the
    ''' value toggles between 0 and 1.
    ''' </summary>
    Private SortName As Integer ' 名前の昇順・降順かどうか(-1:無し、0・1:昇順・降順)

    Private SortTime As Integer ' 時刻の昇順・降順かどうか(-1:無し、0・1:昇順・降順)

    ''' <summary>
    ''' Loaded from registry value ShowFolder, where 0 means False and any other value means True;
    ''' also decides whether LinkMakeDir refreshes the list.
    ''' </summary>
    Private bShowFolder As Boolean '表示するファイルの種類(True:フォルダを表示 False:ファイルのみ)
    Private bDefaultExDir As Boolean ' 一覧表示のデフォルトのフォルダを使用するか(True:使用する False:使用しない)

    Public Sub New()
        MyBase.New()

        '        この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        '        InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub


    ''' <summary>
    ''' Setup order matters: program and data paths come from the registry before the help file and
    ''' version labels are checked, and strBEW1 is settled before SearchFiles decides whether to
    ''' list the second file type. If no path value is stored, strProgramPath falls back to the
    ''' folder holding this executable.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strProduct, strFile, strVersion As String
        Dim nFolder, nAutoUpdate As Integer
        Dim regStart As RegistryKey
        Dim verBE As FileVersionInfo

        'プログラムの格納フォルダの調査
        strApp = Application.ExecutablePath
        strApp = Path.GetDirectoryName(strApp)
        ' Every path field keeps a trailing backslash, so later code can append file and folder
        ' names directly.
        If Strings.Right(strApp, 1) <> PATH_CHAR Then
            strApp = strApp & PATH_CHAR
        End If

        'レジストリの調査
        'まずスタートアップ設定用のレジストリキーが存在しているかを検査し、なければ生成
        Try
            ' When the key is missing, OpenSubKey returns Nothing and Close raises an exception;
            ' the Catch then creates the key, so the OpenSubKey below always finds one.
            Dim regMain As RegistryKey = Registry.CurrentUser.OpenSubKey(KEY_START, True)
            regMain.Close()
        Catch
            Dim regMain As RegistryKey = Registry.CurrentUser.CreateSubKey(KEY_START)
            regMain.Close()
        End Try

        'スタートアップ用レジストリを読み込み
        regStart = Registry.CurrentUser.OpenSubKey(KEY_START, True)

        'Building Editorのパスの設定
        strProduct = regStart.GetValue(VAL_PATH, "")
        ' An empty value means none is stored; only then is the launcher's own folder used as the
        ' program path.
        If strProduct <> "" Then
            If Strings.Right(strProduct, 1) <> PATH_CHAR Then
                strProduct = strProduct & PATH_CHAR
            End If
            strProgramPath = strProduct
        Else
            strProgramPath = strApp
        End If
        'Building Editorデータのデフォルトのフォルダの設定
        strDefaultDir = regStart.GetValue(VAL_DIR, "")
        '起動時に最新情報を取得するかどうかの設定
        nAutoUpdate = regStart.GetValue(VAL_AUTO_UPDATE, 0)

        'ヘルプファイル名の設定
        strHelp = strProgramPath & HELP_FILE
        ' An empty strHelp marks missing help, so LinkHelp_LinkClicked does nothing.
        If Not File.Exists(strHelp) Then
            strHelp = ""
        End If

        'データの一覧で表示するものの設定
        nFolder = regStart.GetValue(VAL_FOLDER, 1)
        If nFolder = 0 Then
            bShowFolder = False
        Else
            bShowFolder = True
        End If

        'データの一覧で表示するデータのデフォルトのフォルダの設定
        bDefaultExDir = False
        strProduct = regStart.GetValue(VAL_DEFAULT_FOLDER, "")
        ' A stored default list folder is used only if it still exists; otherwise the list starts
        ' empty and strExDir stays unset.
        If strProduct <> "" And Directory.Exists(strProduct) Then
            strDefaultExDir = strProduct
            bDefaultExDir = True
        End If

        'バージョン情報の設定
        strProduct = strProgramPath & MAIN_EXE
        If (File.Exists(strProduct)) Then
            verBE = FileVersionInfo.GetVersionInfo(strProduct)
            strVersion = "Ver." & verBE.FileMajorPart & "." & verBE.FileMinorPart
            ' Build numbers below 100 get a leading zero: 5.1.7 shows as Ver.5.1.07 and 5.1.123 as
            ' Ver.5.1.123. Two-digit builds also get the zero, so 5.1.42 shows as Ver.5.1.042.
            If verBE.FileBuildPart < 100 Then
                strVersion = strVersion & ".0" & verBE.FileBuildPart
            Else
                strVersion = strVersion & "." & verBE.FileBuildPart
            End If
            LabelVerBE.Text = strVersion
        End If

        'Building Editor/W の場所の設定
        strProduct = regStart.GetValue(VAL_BEW1, "")
        If strProduct <> "" Then
            If Strings.Right(strProduct, 1) <> PATH_CHAR Then
                strProduct = strProduct & PATH_CHAR
            End If
            strFile = strProduct & BEW1_EXE
            If File.Exists(strFile) Then
                strBEW1 = strFile
                'バージョン
                verBE = FileVersionInfo.GetVersionInfo(strBEW1)
                strVersion = "Ver." & verBE.FileMajorPart & "." & verBE.FileMinorPart
                ' Same build-number formatting as the main editor's label, written as one
                ' expression.
                strVersion = strVersion & If(verBE.FileBuildPart < 100, ".0", ".") & verBE.FileBuildPart
                LabelVerBEW.Text = strVersion
            End If
        End If
        ' strBEW1 stays empty unless the stored folder holds the executable. That disables this
        ' link, and SearchFiles then skips the second file type.
        If strBEW1 = "" Then
            LinkBldEditW.Enabled = False
        End If

        'レジストリを閉じる
        regStart.Close()

        '自分のドキュメントのパスを取得
        strMyDoc = Environment.GetFolderPath(Environment.SpecialFolder.Personal)

        '一覧表の設定

        With ListViewEx
            ' Column order is fixed: 0 is the kind, 1 the name and 2 the time. ColumnClick,
            ' RunFromEx and the file operations rely on these positions.
            .Columns.Add("種類", 120, HorizontalAlignment.Left)
            .Columns.Add("名前", 180, HorizontalAlignment.Left)
            .Columns.Add("更新日時", 110, HorizontalAlignment.Left)
        End With
        ' These start values match what InitExList expects: kind ascending, with no name or time
        ' order yet.
        SortContents = 0 ' 分類の昇順・降順 : 昇順
        SortName = -1 ' 名前の昇順・降順 : 無し
        SortTime = -1 ' 時刻の昇順・降順 : 無し

        'データの一覧において、デフォルトのフォルダが設定されていれば一覧表をリスト
        If bDefaultExDir Then
            ' 一覧表示するフォルダをデフォルトのフォルダにする
            strExDir = strDefaultExDir
            ' データの検索
            SearchFiles()
        End If

        '最新情報の表示
        If nAutoUpdate > 0 Then
            ' Registry value Auto greater than 0 restores the checkbox and loads the info page
            ' now; FormClosed writes the checkbox back.
            ChkAutoUpdate.Checked = True
            UpdateBrowser()
        End If

    End Sub


    ''' <summary>
    ''' Saves only the auto-update choice, as 1 or 0; the other settings are written by
    ''' LinkViewOpt_LinkClicked. The key exists because Load created it.
    ''' </summary>
    Private Sub frmMain_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        Dim regStart As RegistryKey
        Dim nAuto As Integer

        'スタートアップ用レジストリを読み込み
        regStart = Registry.CurrentUser.OpenSubKey(KEY_START, True)

        '起動時に最新情報を自動的に取得するか
        If ChkAutoUpdate.Checked Then
            nAuto = 1
        Else
            nAuto = 0
        End If
        regStart.SetValue(VAL_AUTO_UPDATE, nAuto)

        'レジストリを閉じる
        regStart.Close()
    End Sub


    ''' <summary>
    ''' Product codes: 0 is the main editor, 1 the XML tool, 2 the chart tool, 4 the program at
    ''' strBEW1, and any other code, such as 5, the E2C tool. strParam, when given, is passed as one
    ''' quoted argument.
    ''' </summary>
    Private Sub RunExe(ByVal nProduct As Integer, ByVal strParam As String)
        Dim strFile As String = "" ' xmlファイル名
        Dim strExe As String ' 実行モジュール名
        Dim Result As Integer

        Select Case nProduct
            Case 0
                strExe = strProgramPath & MAIN_EXE
            Case 1
                strExe = strProgramPath & DIR_TOOLS & XML_EXE
            Case 2
                strExe = strProgramPath & DIR_TOOLS & CNV_EXE
            Case 3
            Case 4
                strExe = strBEW1
            Case Else
                strExe = strProgramPath & DIR_TOOLS & E2C_EXE
        End Select

        If File.Exists(strExe) Then
            ' Quoting keeps paths with spaces as one token for Shell. For example, C:\Data\a b.ble
            ' becomes "C:\Data\a b.ble".
            strExe = """" & strExe & """"
            If strFile <> "" Then strExe = strExe & " " & strFile
            If strParam <> "" Then
                strParam = """" & strParam & """"
                strExe = strExe & " " & strParam
            End If
            Try
                ' Shell returns the started process's ID, but it is not used; a start failure
                ' raises an exception, and the message box covers that.
                Result = Shell(strExe, AppWinStyle.NormalFocus)
            Catch
                MsgBox("プログラムの起動に失敗しました", MsgBoxStyle.Critical, "エラー")
                Exit Sub
            End Try
        Else
            ' A missing executable only shows ERR_MSG2; nothing is started.
            MsgBox(ERR_MSG2, MsgBoxStyle.Critical, "エラー")
        End If
    End Sub


    ''' <summary>
    ''' Builds a file-dialog filter entry, for example "Data" and "ble" give "Data(.ble)|*.ble".
    ''' </summary>
    Private Function GetFilterName(ByVal strName As String, _
                     ByVal strExt As String) As String

        Return strName & "(." & strExt & ")|*." & strExt

    End Function

    Private Sub LinkUpdate_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkUpdate.LinkClicked
        Dim strExe As String

        'パラメータの設定
        strExe = strProgramPath & "wiseupdt.exe"
        If Not File.Exists(strExe) Then
            MsgBox("ファイル wiseupdt.exe が見つかりません", MsgBoxStyle.Critical, "エラー")
            Exit Sub
        End If
        System.Diagnostics.Process.Start(strExe)

    End Sub

    Private Function GetShortPath(ByVal PathName As String) As String
        Dim ret As String

        If PathName.StartsWith(strMyDoc) Then
            If PathName = strMyDoc Then
                ret = PathName
            Else
                ' Substring(0, 3) keeps the drive part such as "C:\", and Replace changes every
                ' place the documents path occurs.
                ret = PathName.Replace(strMyDoc, strMyDoc.Substring(0, 3) & "...")
            End If
        Else
            ret = PathName
        End If

        Return ret
    End Function

    Private Sub LinkInfo_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkInfo.LinkClicked
        Dim strExe As String

        'パラメータの設定
        strExe = strProgramPath & DIR_DOCS & "About.htm"
        If Not File.Exists(strExe) Then
            MsgBox("ファイル About.htm が見つかりません", MsgBoxStyle.Critical, "エラー")
            Exit Sub
        End If
        System.Diagnostics.Process.Start(strExe)

    End Sub

#Region " データの一覧取得 "

    ''' <summary>
    ''' Adds one entry per file matching the extension in strExDir, with nIndex as its kind code.
    ''' The time is stored as text, and InitExList parses it back with CDate.
    ''' </summary>
    Private Sub SearchFile(ByVal strExt As String, _
                           ByVal nIndex As Integer)

        Dim strFiles() As String
        Dim strFile As String

        ' Directory.GetFiles raises an exception if strExDir is empty or does not exist;
        ' SearchFiles checks for that before calling here.
        strFiles = Directory.GetFiles(strExDir, "*." & strExt)
        For Each strFile In strFiles
            strExIndex.Add(CStr(nIndex))
            strExName.Add(Path.GetFileName(strFile))
            strExTime.Add(CStr(File.GetLastWriteTime(strFile)))
        Next strFile

    End Sub

    ''' <summary>
    ''' Same as SearchFile but for subfolders of strExDir. Entries keep their full folder name,
    ''' since InitExList strips extensions only from file rows.
    ''' </summary>
    Private Sub SearchFolder(ByVal nIndex As Integer)

        Dim strFiles() As String
        Dim strFile As String

        strFiles = Directory.GetDirectories(strExDir)
        For Each strFile In strFiles
            strExIndex.Add(CStr(nIndex))
            strExName.Add(Path.GetFileName(strFile))
            ' File.GetLastWriteTime on a directory path gives that folder's last write time.
            strExTime.Add(CStr(File.GetLastWriteTime(strFile)))
        Next strFile

    End Sub

    ''' <summary>
    ''' Rebuilds the lists for strExDir: data files of the first type, then of the second type when
    ''' its program was found, then folders when bShowFolder is set. If the folder no longer exists,
    ''' strExDir, the label and all lists are cleared, so the later code sees an empty strExDir and
    ''' skips work.
    ''' </summary>
    Private Sub SearchFiles()

        If Not Directory.Exists(strExDir) Then
            strExDir = ""
            LabelExDir.Text = ""
            strExIndex.Clear()
            strExName.Clear()
            strExTime.Clear()
            ListViewEx.Items.Clear()
            Exit Sub
        End If

        ' Only the label shows the shortened path; strExDir keeps the full path for file access.
        LabelExDir.Text = GetShortPath(strExDir)

        strExIndex.Clear()
        strExName.Clear()
        strExTime.Clear()

        ' *.ble のファイルを検索
        SearchFile(EXT_BE, 1)
        ' *.blw のファイルを検索
        If strBEW1 <> "" Then
            ' Files of the second type are listed only when its program is known, since running
            ' them needs strBEW1.
            SearchFile(EXT_BEW1, 3)
        End If
        ' フォルダの検索
        If bShowFolder Then
            SearchFolder(FOLDER_INDEX)
        End If

        ' A fresh search always starts in ascending kind order.
        SortContents = 0 ' 分類の昇順・降順 : 昇順
        InitExList()

    End Sub


    ''' <summary>
    ''' Rows are built straight from the parallel lists, in the order they were added, which groups
    ''' items by kind. With SortContents at 1 the lists are read backwards, so with three entries i
    ''' = 0,1,2 reads n = 2,1,0.
    ''' </summary>
    Private Sub InitExList()
        Dim strKind As String
        Dim i, n, nIdx As Integer
        Dim itmX As ListViewItem
        Dim subTM As DateTime
        Dim strTime As String

        ' The sorter is cleared first, so adding rows keeps list order instead of the previous
        ' name or time sort.
        ListViewEx.ListViewItemSorter = Nothing

        ListViewEx.Items.Clear()

        For i = 0 To strExName.Count - 1
            If SortContents = 0 Then
                n = i
            Else
                n = strExName.Count - 1 - i
            End If
            ' データの種類の表示
            nIdx = CInt(strExIndex(n))
            If nIdx = 1 Then
                strKind = "Building Editor"
            ElseIf nIdx = 2 Then
                strKind = "概要書の作成"
            ElseIf nIdx = 3 Then
                strKind = "Building Editor/W"
            ElseIf nIdx = FOLDER_INDEX Then
                strKind = ""
            End If
            ' データ名の表示
            subTM = CDate(strExTime(n))
            strTime = Format(subTM, "yyyy/MM/dd HH:mm")
            ' The image index is the kind code minus one: 0 for the first file type, 2 for the
            ' second, 3 for folders. RunFromEx, SetExSel and LinkRename_LinkClicked tell rows
            ' apart by this index.
            itmX = New ListViewItem(strKind, nIdx - 1)
            ListViewEx.Items.Add(itmX)
            ' File rows show the name without extension, and the path builders add it back from
            ' the row's kind; folder rows keep the full name.
            itmX.SubItems.Add(If(nIdx = FOLDER_INDEX, strExName(n), Path.GetFileNameWithoutExtension(strExName(n))))
            itmX.SubItems.Add(strTime)
        Next i

        ' Rebuilding loses any name or time sort, so the next click on those columns starts again
        ' from ascending.
        SortName = -1 ' 名前の昇順・降順 : 無し
        SortTime = -1 ' 時刻の昇順・降順 : 無し

    End Sub

    ''' <summary>
    ''' The kind column rebuilds rows in list order, either forward or reversed. The name and time
    ''' columns hand sorting to ListViewItemComparer with the column and a 0 or 1 order flag;
    ''' setting ListViewItemSorter re-sorts the rows.
    ''' </summary>
    Private Sub ListViewEx_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles ListViewEx.ColumnClick
        Dim selColumn As Integer = e.Column

        If selColumn = 0 Then
            ' *** 種類の情報でソート ***
            ListViewEx.ListViewItemSorter = Nothing
            ' Toggles 0 and 1: ascending, then descending, then ascending again.
            SortContents = (SortContents + 1) Mod 2
            InitExList()
        ElseIf selColumn = 1 Then
            ' *** 名前でソート ***
            SortName += 1
            ' From -1 the first click gives 0; after that the value alternates 1, 0, 1.
            SortName = SortName Mod 2 ' 昇順・降順を切り替え
            ListViewEx.ListViewItemSorter = New ListViewItemComparer(selColumn, SortName)
        ElseIf selColumn = 2 Then
            ' *** 日付でソート ***
            SortTime += 1
            SortTime = SortTime Mod 2 ' 昇順・降順を切り替え
            ListViewEx.ListViewItemSorter = New ListViewItemComparer(selColumn, SortTime)
        End If
    End Sub

    Private Sub ShowWarning(ByVal strMessage As String)

        MsgBox(strMessage, MsgBoxStyle.Exclamation, "警告")
    End Sub

    ''' <summary>
    ''' Returns the single selected row's index, or -1 after a warning when none or more than one
    ''' row is selected. Callers leave on -1.
    ''' </summary>
    Private Function GetSelIndex() As Integer
        Dim SelectCount, ret As Integer

        'ListView1で一つの項目が選択されたインデックスを取得
        SelectCount = ListViewEx.SelectedItems.Count
        If SelectCount = 0 Then
            ShowWarning(ERR_MSG1)
            ret = -1 '選択されていない場合は-1を返す
        ElseIf SelectCount > 1 Then
            ShowWarning("項目を一つだけ選択してください")
            ret = -1
        Else
            ret = ListViewEx.SelectedIndices(0)
        End If

        Return ret
    End Function

    ' 一覧表より実行する
    Private Sub RunFromEx()
        ' Acts on the one selected row by its image index: the first file type opens in the main
        ' editor, the second in its own program, and a folder row opens that folder in the list.
        ' Kind 2 rows are recognised but do nothing.
        Dim ToBldFile, strName As String
        Dim nSel As Integer

        nSel = GetSelIndex()
        If nSel = -1 Then Exit Sub

        strName = ListViewEx.Items(nSel).SubItems(1).Text
        ' The file path is rebuilt from strExDir, the shown name and the extension for the row's
        ' kind, because the row holds only the base name.
        If ListViewEx.Items(nSel).ImageIndex = 0 Then
            ' 建物データの場合
            ToBldFile = strExDir & PATH_CHAR & strName & "." & EXT_BE
            RunExe(0, ToBldFile)
        ElseIf ListViewEx.Items(nSel).ImageIndex = 1 Then
            ' 概要書作成用データの場合
        ElseIf ListViewEx.Items(nSel).ImageIndex = 2 Then
            ' Be/W データの場合
            ToBldFile = strExDir & PATH_CHAR & strName & "." & EXT_BEW1
            RunExe(4, ToBldFile)
        Else
            'フォルダの場合
            'フォルダを開く
            strExDir = Path.Combine(strExDir, strName)
            ' Opening a folder changes strExDir and re-lists it. The Clear below then runs on the
            ' new rows.
            SearchFiles()
        End If

        ' 選択項目をキャンセルする
        ListViewEx.SelectedItems.Clear()

    End Sub

    Private Sub LinkRun_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkRun.LinkClicked
        RunFromEx()
    End Sub

    Private Sub ListViewEx_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewEx.DoubleClick
        RunFromEx()
    End Sub

    ''' <summary>
    ''' Lets the user pick any folder to list, starting at the current one; cancelling leaves the
    ''' list unchanged.
    ''' </summary>
    Private Sub LinkNewFolder_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkNewFolder.LinkClicked
        Dim strNew As String

        FolderBrowserDialog1.Description = "表示するフォルダを選択してください"
        ' An empty strExDir just opens the dialog with no preset folder.
        FolderBrowserDialog1.SelectedPath = strExDir
        If FolderBrowserDialog1.ShowDialog() <> DialogResult.OK Then
            Exit Sub
        End If

        strNew = FolderBrowserDialog1.SelectedPath
        If Strings.Right(strNew, 1) = PATH_CHAR Then
        End If

        strExDir = strNew
        SearchFiles()

    End Sub

    ''' <summary>
    ''' Moves the list to the parent folder, but not to a drive root. For example, the parent of
    ''' C:\Data is "C:\", only 3 characters, so it is refused; the parent of "C:\" is Nothing, which
    ''' VB treats as equal to "".
    ''' </summary>
    Private Sub LinkUpperFolder_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkUpperFolder.LinkClicked
        Dim strNew As String

        If strExDir = "" Then Exit Sub

        strNew = Path.GetDirectoryName(strExDir)
        ' OrElse skips the Length check when strNew is Nothing, which would otherwise raise an
        ' exception.
        If strNew = "" OrElse strNew.Length <= 3 Then
            ShowWarning("上位のフォルダを表示できません")
            Exit Sub
        End If

        strExDir = strNew
        SearchFiles()

    End Sub

    ''' <summary>
    ''' Re-lists the current folder, which also restores kind order and drops any name or time sort.
    ''' </summary>
    Private Sub LinkRefreshEx_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkRefreshEx.LinkClicked
        If strExDir <> "" Then
            SearchFiles()
        End If

    End Sub

    ''' <summary>
    ''' Copies the settings into the dialog, and after OK reads back and saves the default folder,
    ''' folder visibility and the default-folder flag. The folder currently shown is not changed.
    ''' </summary>
    Private Sub LinkViewOpt_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkViewOpt.LinkClicked
        Dim dlgViewOpt As ViewOptDlg
        Dim regStart As RegistryKey
        Dim nFolder As Integer
        Dim bOldFolder As Boolean

        dlgViewOpt = New ViewOptDlg
        bOldFolder = bShowFolder

        dlgViewOpt.m_strDefaultExDir = strDefaultExDir
        dlgViewOpt.m_strExDir = strExDir
        dlgViewOpt.m_bShowFolder = bShowFolder
        dlgViewOpt.m_bDefaultExDir = bDefaultExDir

        ' SetData must run after the m_ fields are set, so the dialog shows the values copied
        ' above.
        dlgViewOpt.SetData()
        If dlgViewOpt.ShowDialog() = DialogResult.OK Then
            strDefaultExDir = dlgViewOpt.m_strDefaultExDir
            bShowFolder = dlgViewOpt.m_bShowFolder
            bDefaultExDir = dlgViewOpt.m_bDefaultExDir
            'スタートアップ用レジストリを読み込み
            regStart = Registry.CurrentUser.OpenSubKey(KEY_START, True)

            'データの一覧で表示するものの設定
            If bShowFolder Then
                nFolder = 1
            Else
                nFolder = 0
            End If
            regStart.SetValue(VAL_FOLDER, nFolder)
            'データの一覧で表示するデータのデフォルトのフォルダの設定
            regStart.SetValue(VAL_DEFAULT_FOLDER, strDefaultExDir)
            regStart.Close()
            ' Only a change in folder visibility changes what the current folder shows, so only
            ' then is the list rebuilt.
            If bOldFolder <> bShowFolder Then
                SearchFiles()
            End If
        End If
        dlgViewOpt.Dispose()

    End Sub

#End Region

#Region " ファイル操作 "
    ''' <summary>
    ''' Fills strExSel with the file names of the selected rows of the first file type (image index
    ''' 0); folder and other rows are ignored. Returns False after a warning when nothing is
    ''' selected, and returns False with no warning when rows are selected but none of that type.
    ''' </summary>
    Private Function SetExSel() As Boolean
        Dim i, SelectCount, SelIdx, cnt As Integer
        Dim ToBldFile As String

        'チェックリストの選択されたインデックスを取得
        SelectCount = ListViewEx.SelectedItems.Count
        If SelectCount = 0 Then
            ShowWarning(ERR_MSG1)
            Return False
        End If

        cnt = 0
        strExSel.Clear()
        For i = 0 To SelectCount - 1
            SelIdx = ListViewEx.SelectedItems(i).Index
            ' Only rows of the first data type are acted on, so folders and other file types are
            ' never deleted, copied or moved here.
            If ListViewEx.Items(SelIdx).ImageIndex = 0 Then
                ToBldFile = strExDir & PATH_CHAR & ListViewEx.Items(SelIdx).SubItems(1).Text & "." & EXT_BE
                strExSel.Add(Path.GetFileName(ToBldFile))
                cnt = cnt + 1
            End If
        Next i
        If cnt > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Deletes the selected first-type files through the shell, then re-lists the folder even if
    ''' nothing was deleted.
    ''' </summary>
    Private Sub LinkDelete_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkDelete.LinkClicked
        Dim strDelete As String
        Dim shFileOp As NativeMethods.SHFILEOPSTRUCT
        Dim i, Result As Integer

        If SetExSel() Then

            'ファイルの削除

            strDelete = ""
            ' Each full path ends with a null character, because the shell file API reads pFrom as
            ' a list of null-separated paths.
            For i = 0 To strExSel.Count - 1
                strDelete = strDelete & strExDir & PATH_CHAR
                strDelete = strDelete & strExSel(i) & Chr(0)
            Next i
            Try
                shFileOp.hwnd = IntPtr.Zero
                shFileOp.wFunc = 3 ' FO_DELETE
                shFileOp.pFrom = strDelete
                shFileOp.pTo = Nothing
                shFileOp.fFlags = 64 ' FOF_ALLOWUNDO
                shFileOp.fAnyOperationsAborted = 0
                shFileOp.hNameMappings = IntPtr.Zero
                ' SHFileOperation returns 0 on success; the result is not checked, and the list
                ' refresh below shows what is left.
                Result = NativeMethods.SHFileOperation(shFileOp)
            Catch ex As Exception
                ShowWarning("ファイルの削除に失敗しました")
                Throw
            End Try

        End If

        ' 選択項目をキャンセルする
        ListViewEx.SelectedItems.Clear()

        ' Re-listing after the delete drops rows whose files are gone.
        SearchFiles()

    End Sub

    ''' <summary>
    ''' Copies the selected first-type files into a chosen folder. The current list is not
    ''' refreshed, since the copies land elsewhere.
    ''' </summary>
    Private Sub LinkCopy_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkCopy.LinkClicked
        Dim strCopy As String
        Dim shFileOp As NativeMethods.SHFILEOPSTRUCT
        Dim i, Result As Integer

        If SetExSel() Then
            'ファイルのコピー

            strCopy = ""
            Dim strTo As String = ""

            FolderBrowserDialog1.Description = "コピー先のフォルダを指定してください"
            If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
                Dim strNew As String = FolderBrowserDialog1.SelectedPath
                ' Plain string compare: the same folder written with a trailing backslash or
                ' different letter case is not caught here.
                If strNew = strExDir Then
                    ShowWarning("コピー先とコピー元が同じになっています")
                    ListViewEx.SelectedItems.Clear()
                    Exit Sub
                End If
                For i = 0 To strExSel.Count - 1
                    strCopy = strCopy & strExDir & PATH_CHAR
                    strCopy = strCopy & strExSel(i) & Chr(0)
                    ' pTo gets the destination folder once per source file, joined with the same
                    ' null separator as pFrom.
                    strTo = strTo & strNew & Chr(0)
                Next i

                Try
                    shFileOp.hwnd = IntPtr.Zero
                    shFileOp.wFunc = 2 ' FO_COPY
                    shFileOp.pFrom = strCopy
                    shFileOp.pTo = strTo
                    shFileOp.fFlags = 64 ' FOF_ALLOWUNDO
                    shFileOp.fAnyOperationsAborted = 0
                    shFileOp.hNameMappings = IntPtr.Zero
                    Result = NativeMethods.SHFileOperation(shFileOp)
                Catch ex As Exception
                    ShowWarning("ファイルのコピーに失敗しました")
                    Throw
                End Try
            End If

        End If

        ' 選択項目をキャンセルする
        ListViewEx.SelectedItems.Clear()

    End Sub
    ''' <summary>
    ''' Same flow as LinkCopy_LinkClicked, but it moves the files. It then re-lists, because moved
    ''' files leave the current folder.
    ''' </summary>
    Private Sub LinkMove_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkMove.LinkClicked
        Dim strMove As String
        Dim shFileOp As NativeMethods.SHFILEOPSTRUCT
        Dim i, Result As Integer

        If SetExSel() Then
            'ファイルの移動

            strMove = ""
            Dim strTo As String = ""

            FolderBrowserDialog1.Description = "移動先のフォルダを指定してください"
            If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
                Dim strNew As String = FolderBrowserDialog1.SelectedPath
                If strNew = strExDir Then
                    ShowWarning("移動先と移動元が同じになっています")
                    ListViewEx.SelectedItems.Clear()
                    Exit Sub
                End If
                For i = 0 To strExSel.Count - 1
                    strMove = strMove & strExDir & PATH_CHAR
                    strMove = strMove & strExSel(i) & Chr(0)
                    strTo = strTo & strNew & Chr(0)
                Next i

                Try
                    shFileOp.hwnd = IntPtr.Zero
                    shFileOp.wFunc = 1 ' FO_MOVE
                    shFileOp.pFrom = strMove
                    shFileOp.pTo = strTo
                    shFileOp.fFlags = 64 ' FOF_ALLOWUNDO
                    shFileOp.fAnyOperationsAborted = 0
                    shFileOp.hNameMappings = IntPtr.Zero
                    Result = NativeMethods.SHFileOperation(shFileOp)
                Catch ex As Exception
                    ShowWarning("ファイルの移動に失敗しました")
                    Throw
                End Try
            End If

        End If

        ' 選択項目をキャンセルする
        ListViewEx.SelectedItems.Clear()
        ' Runs even after cancel or the same-folder warning.
        SearchFiles()

    End Sub

    ''' <summary>
    ''' Renames one first-type data file; the extension is kept because the user types only the base
    ''' name. Other rows are refused.
    ''' </summary>
    Private Sub LinkRename_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkRename.LinkClicked
        Dim strOldFile, strName, strNewFile As String
        Dim nSelCnt, nSel As Integer
        Dim dlgName As InpNameDlg

        nSelCnt = ListViewEx.SelectedItems.Count
        nSel = GetSelIndex()
        If nSel = -1 Then Exit Sub

        ' Only first-type files can be renamed here, not just folders, despite the message.
        If ListViewEx.Items(nSel).ImageIndex <> 0 Then
            ShowWarning("フォルダの名前を変更することはできません")
            ListViewEx.SelectedItems.Clear()
            Exit Sub
        End If

        'ファイル名の設定
        strOldFile = strExDir & PATH_CHAR & ListViewEx.Items(nSel).SubItems(1).Text & "." & EXT_BE
        'ダイアログの表示
        dlgName = New InpNameDlg
        dlgName.m_Info1 = "新しいファイル名を入力してください"
        dlgName.m_Info2 = "注） 拡張子の入力は不要です"
        dlgName.m_Name = ListViewEx.Items(nSel).SubItems(1).Text
        dlgName.SetData()
        If dlgName.ShowDialog() = DialogResult.OK Then
            strName = dlgName.m_Name
            strNewFile = strExDir & PATH_CHAR & strName & "." & EXT_BE
            ' A name that is not changed skips File.Move. File.Move raises an exception if the
            ' target already exists, and the Catch turns that into a warning.
            If strNewFile <> strOldFile Then
                '名前の変更
                Try
                    File.Move(strOldFile, strNewFile)
                    ListViewEx.Items(nSel).SubItems(1).Text = strName
                Catch ex As Exception
                    ShowWarning("ファイル名の変更に失敗しました")
                    dlgName.Dispose()
                    Exit Sub
                End Try
            End If
        End If
        dlgName.Dispose()

        ListViewEx.SelectedItems.Clear()

        SearchFiles()

    End Sub

    ''' <summary>
    ''' Creates a subfolder of strExDir with a name the user types, warning if one with that name
    ''' already exists.
    ''' </summary>
    Private Sub LinkMakeDir_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkMakeDir.LinkClicked
        Dim strName As String
        Dim dlgName As InpNameDlg

        If strExDir = "" Then
            ShowWarning("現在のフォルダが指定されていません")
            Exit Sub
        End If

        '新しいフォルダの設定
        dlgName = New InpNameDlg
        dlgName.m_Info1 = "現在のフォルダ内に新しいフォルダを作成します"
        dlgName.m_Info2 = "新しいフォルダ名を入力してください"
        dlgName.m_Name = ""
        dlgName.SetData()
        If dlgName.ShowDialog() = DialogResult.OK Then
            strName = strExDir & PATH_CHAR & dlgName.m_Name
            If Directory.Exists(strName) Then
                ShowWarning("同名のフォルダがすでに存在します")
            Else
                'フォルダの作成
                Try
                    Directory.CreateDirectory(strName)
                Catch ex As Exception
                    ShowWarning("フォルダの作成に失敗しました")
                End Try
            End If
        End If
        dlgName.Dispose()
        ' New folders show in the list only when folders are displayed, so refreshing is needed
        ' only then.
        If bShowFolder Then
            SearchFiles()
        End If

    End Sub
#End Region

    Private Sub LinkBldEdit_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkBldEdit.LinkClicked
        RunExe(0, "")

    End Sub

    Private Sub LinkBldXml_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkBldXml.LinkClicked
        RunExe(1, "")

    End Sub

    Private Sub LinkChartCnv_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkChartCnv.LinkClicked
        RunExe(2, "")

    End Sub

    Private Sub LinkTutrial_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkTutrial.LinkClicked
        Dim strExe As String

        'パラメータの設定
        strExe = strProgramPath & DIR_DOCS & "Tutrial.pdf"
        If Not File.Exists(strExe) Then
            MsgBox("ファイル Tutrial.pdf が見つかりません", MsgBoxStyle.Critical, "エラー")
            Exit Sub
        End If
        System.Diagnostics.Process.Start(strExe)

    End Sub

    Private Sub LinkHelp_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkHelp.LinkClicked

        If strHelp <> "" Then
            Help.ShowHelp(Me, strHelp, HelpNavigator.TableOfContents)
        End If

    End Sub

    Private Sub LinkClose_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkClose.LinkClicked

        Close()

    End Sub

    Private Sub LinkManual1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkManual1.LinkClicked
        Dim strPdf As String

        strPdf = "http://www.samplevendor.example/manual/be511.pdf"
        Try
            System.Diagnostics.Process.Start(strPdf)
        Catch ex As Exception
            MsgBox("ファイルを表示できません", MsgBoxStyle.Critical, "エラー")
        End Try

    End Sub

    Private Sub LinkHistory_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkHistory.LinkClicked
        Dim strExe As String

        'パラメータの設定
        strExe = strProgramPath & DIR_DOCS & "history.htm"
        If Not File.Exists(strExe) Then
            MsgBox("ファイル History.htm が見つかりません", MsgBoxStyle.Critical, "エラー")
            Exit Sub
        End If
        System.Diagnostics.Process.Start(strExe)
    End Sub

    Private Sub LinkDocRC_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkDocRC.LinkClicked
        Dim strPdf As String

        strPdf = "http://www.samplevendor.example/sample/sample_rc.pdf"
        Try
            System.Diagnostics.Process.Start(strPdf)
        Catch ex As Exception
            MsgBox("ファイルを表示できません", MsgBoxStyle.Critical, "エラー")
        End Try
    End Sub

    Private Sub LinkDocS_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkDocS.LinkClicked
        Dim strPdf As String

        strPdf = "http://www.samplevendor.example/sample/sample_s.pdf"
        Try
            System.Diagnostics.Process.Start(strPdf)
        Catch ex As Exception
            MsgBox("ファイルを表示できません", MsgBoxStyle.Critical, "エラー")
        End Try
    End Sub


    Private Sub LinkOpenRC_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkOpenRC.LinkClicked
        Dim strSample As String

        'パラメータの設定
        strSample = strProgramPath & DIR_SAMPLES & "Sample_RC.ble"
        If Not File.Exists(strSample) Then
            MsgBox("ファイル Sample_RC.ble が見つかりません", MsgBoxStyle.Critical, "エラー")
            Exit Sub
        End If
        RunExe(0, strSample)
    End Sub

    Private Sub LinkOpenS_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkOpenS.LinkClicked
        Dim strSample As String
        'パラメータの設定
        strSample = strProgramPath & DIR_SAMPLES & "Sample_S.ble"
        If Not File.Exists(strSample) Then
            MsgBox("ファイル Sample_S.ble が見つかりません", MsgBoxStyle.Critical, "エラー")
            Exit Sub
        End If
        RunExe(0, strSample)
    End Sub

    ''' <summary>
    ''' The link is enabled only when Load found the program, so strBEW1 is set whenever this runs.
    ''' </summary>
    Private Sub LinkBldEditW_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkBldEditW.LinkClicked
        System.Diagnostics.Process.Start(strBEW1)
    End Sub

    Private Sub LinkE2C_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkE2C.LinkClicked
        RunExe(5, "")
    End Sub

    ''' <summary>
    ''' Points the embedded browser at the info page. Errors from building or setting the address
    ''' are swallowed, so the form still loads without it.
    ''' </summary>
    Private Sub UpdateBrowser()
        Try
            'Webページに移動を開始
            WebBrowser1.Url = New Uri("http://www.samplevendor.example/be51_info.html")
        Catch ex As Exception
            '例外が発生した時の処理
            Return
        End Try

    End Sub

    ''' <summary>
    ''' Reloads the info page on demand, whatever the auto-update checkbox says.
    ''' </summary>
    Private Sub LinkUpdateInfo_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkUpdateInfo.LinkClicked
        UpdateBrowser()
    End Sub
End Class
