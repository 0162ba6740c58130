''' <summary>
''' 起動情報・設定値・画面間で共有する状態と、入力文字列の変換、作業ファイルのタイトル、メッセージ。
''' set_env はコマンドライン "calc_stat 作業ファイル [エクスポートファイル] [設定ファイル]" を読み、
''' 設定ファイルは 1 行に "名前=値" (hi_bar=名称,径,断面積,予備,許容応力度 は行ごとに 1 種)。
''' </summary>
Module ColEnv

    Public calc_stat As Integer
    Public FilExp As String
    Public FilWrk As String

    Public snow_case As Integer
    Public unit_si As Integer
    Public unit_conv As Integer
    Public calc_opt1 As Integer
    Public user_mat As Integer
    Public bar_maru(9) As Integer
    Public hi_bar_list As Integer
    Public hi_bar_name() As String
    Public hi_bar_data(,) As Single

    Public counter As Integer
    Public datsize As Integer
    Public job_name As String
    Public frm_act As Integer
    Public mode As Integer
    Public current As Integer
    Public ng_index() As Integer
    Public ng_count As Integer
    Public svf1(3), svf2(3) As Single

    ''' <summary>
    ''' 作業ファイルのタイトルは Shift_JIS で TITLE_BYTE バイト (DATA_BYTE の残り 22 バイト)。
    ''' </summary>
    Private Const TITLE_BYTE As Integer = 22
    Private ReadOnly sjis As System.Text.Encoding = System.Text.Encoding.GetEncoding(932)

    ''' <summary>
    ''' 起動情報を読む (calc_stat 1 は作業ファイルの部材数も)。誤りは負の値: -1 引数なし・calc_stat 不正、-2 作業ファイルなし、
    ''' -3 エクスポートファイル (calc_stat 0) または作業ファイル (calc_stat 1) がない、-4 設定ファイルが読めない。
    ''' </summary>
    Public Function set_env() As Int32
        Dim args() As String = Environment.GetCommandLineArgs()
        Dim line, key, vals() As String
        Dim rows As New List(Of String())
        Dim i, j As Integer

        ' OrElse stops at the first failing test, so a missing, non-integer or out-of-range
        ' args(1) returns -1 before any file is touched.
        If args.Length < 2 OrElse Not Integer.TryParse(args(1), calc_stat) OrElse calc_stat < 0 OrElse calc_stat > 3 Then Return -1
        ' calc_stat 2 and 3 return here, before FilWrk, counter or any setting is read.
        If calc_stat = 2 Or calc_stat = 3 Then Return 0
        If args.Length < 3 Then Return -2
        FilWrk = args(2)
        If calc_stat = 0 Then
            ' For calc_stat 0 only the export file must exist; the work file path is kept
            ' unchecked.
            If args.Length < 4 OrElse Not System.IO.File.Exists(args(3)) Then Return -3
            FilExp = args(3)
        ElseIf Not System.IO.File.Exists(FilWrk) Then
            Return -3
        Else
            ' Integer division drops a trailing partial record: a file 2.5 records long gives
            ' counter 2.
            counter = FileLen(FilWrk) \ DATA_BYTE
        End If
        ' Without a settings file the hi_bar arrays are not rebuilt and every setting keeps its
        ' current value.
        If args.Length < 5 Then Return 0
        If Not System.IO.File.Exists(args(4)) Then Return -4

        ' Lines without "=" and unknown keys are skipped; a key given twice takes its last value,
        ' except hi_bar, where each line adds one row.
        For Each line In System.IO.File.ReadAllLines(args(4))
            If line.IndexOf("=") < 0 Then Continue For
            key = Trim(line.Substring(0, line.IndexOf("=")))
            vals = line.Substring(line.IndexOf("=") + 1).Split(","c)
            Select Case key
                Case "snow_case" : snow_case = Val(vals(0))
                Case "unit_si" : unit_si = Val(vals(0))
                Case "unit_conv" : unit_conv = Val(vals(0))
                Case "calc_opt1" : calc_opt1 = Val(vals(0))
                Case "user_mat" : user_mat = Val(vals(0))
                Case "bar_maru"
                    ' At most 10 values are read; slots past the given count keep their earlier
                    ' values.
                    For i = 0 To Math.Min(vals.Length - 1, 9)
                        bar_maru(i) = Val(vals(i))
                    Next
                Case "hi_bar"
                    ' A short hi_bar line aborts with -4 after earlier lines were applied, leaving
                    ' the hi_bar arrays as they were.
                    If vals.Length < 5 Then Return -4
                    rows.Add(vals)
            End Select
        Next

        hi_bar_list = rows.Count
        ' The upper bound is the row count, so slot 0 is unused and rows sit at 1..hi_bar_list.
        ReDim hi_bar_name(hi_bar_list), hi_bar_data(hi_bar_list, 3)
        For i = 1 To hi_bar_list
            hi_bar_name(i) = Trim(rows(i - 1)(0))
            For j = 0 To 3
                ' j + 1 skips the name: "hi_bar=X,10,0.785,0,3000" gives hi_bar_data(1, 0..3) =
                ' 10, 0.785, 0, 3000.
                hi_bar_data(i, j) = Val(rows(i - 1)(j + 1))
            Next
        Next
        Return 0
    End Function

    ''' <summary>
    ''' 1 行の数値 (空白・カンマ区切り) を f(0..n) に読む。足りない分は 0、chk は読めた個数。
    ''' </summary>
    Public Sub txt_to_val(ByVal buf As String, ByRef f() As Single, ByRef chk As Int32, ByVal n As Int32)
        ' RemoveEmptyEntries collapses repeated separators, so "1,,2" yields two values.
        Dim s() As String = buf.Split(New Char() {" "c, ","c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
        Dim i As Integer

        chk = 0
        ' f needs at least n + 1 slots; tokens beyond n are ignored and chk never exceeds n + 1.
        For i = 0 To n
            If i < s.Length Then
                f(i) = str_to_float(s(i))
                chk += 1
            Else
                f(i) = 0
            End If
        Next i
    End Sub

    ''' <summary>
    ''' 先頭行: 鉄筋径ごとの材料番号 qk(0..10)。
    ''' </summary>
    Public Sub get_kei_mat(ByVal buf As String, ByRef qk() As Integer)
        Dim f(10) As Single
        Dim chk, i As Int32

        txt_to_val(buf, f, chk, 10)
        For i = 0 To 10
            ' The Single to Integer conversion rounds to nearest, and the 0.1 pushes halves
            ' upward: 2.5 becomes 3, not 2.
            qk(i) = f(i) + 0.1
        Next i
    End Sub

    ''' <summary>
    ''' s を最初の sep で分ける。sep がなければ part = s、rest = ""、pos = -1。
    ''' </summary>
    Public Sub get_sub_string(ByVal s As String, ByVal sep As String, ByRef part As String, ByRef rest As String, ByRef pos As Integer)
        pos = s.IndexOf(sep)
        If pos < 0 Then
            part = s
            rest = ""
        Else
            part = s.Substring(0, pos)
            ' rest skips the whole separator: "a=b=c" split on "=" gives "a" and "b=c".
            rest = s.Substring(pos + sep.Length)
        End If
    End Sub

    Public Function str_to_float(ByVal s As String) As Single
        ' Val reads only the leading number with a period as decimal point: "12abc" gives 12 and
        ' "" gives 0.
        Return Val(Trim(s))
    End Function

    Public Function float_to_str(ByVal value As Single, ByVal decimals As Integer) As String
        If decimals <= 0 Then Return CStr(value) ' 0: 値のまま (6.5 は "6.5"、600 は "600")
        ' Trailing zeros are kept: 6.5 with 2 decimals gives "6.50".
        Return Format(value, "0." & New String("0"c, decimals))
    End Function

    ''' <summary>
    ''' 部材タイトルを pos から TITLE_BYTE バイトで書く (rw = 0) か読む (rw = 1)。
    ''' どちらもファイル位置を続くフィールドの先頭に置く。
    ''' </summary>
    Public Sub title_fil(ByRef title As String, ByVal rw As Integer, ByVal pos As Integer)
        Dim b(TITLE_BYTE - 1) As Byte
        Dim n As Integer

        If rw = 0 Then
            For n = 0 To TITLE_BYTE - 1
                ' Space padding fills the unused bytes; reading strips it again with TrimEnd.
                b(n) = 32
            Next n
            n = Len(title)
            ' Characters are dropped until the Shift_JIS byte count fits, so a double-byte
            ' character is never split: 12 full-width characters (24 bytes) shrink to 11 (22
            ' bytes).
            Do While sjis.GetByteCount(Left(title, n)) > TITLE_BYTE
                n -= 1
            Loop
            sjis.GetBytes(Left(title, n)).CopyTo(b, 0)
            ' File number 1 must already be open; pos is the 1-based byte position of the record.
            FilePut(1, b, pos)
        Else
            FileSystem.FileGet(1, b, pos)
            title = sjis.GetString(b).TrimEnd()
        End If
    End Sub

    ''' <summary>
    ''' 取込み中 (import = 1、画面なし) は標準エラーへ、それ以外はメッセージボックスで知らせる。
    ''' </summary>
    Public Sub err_200(ByVal msg As String, ByVal n As Integer)
        If import = 1 Then
            Console.Error.WriteLine(msg)
        Else
            ' n is added to the style to choose the buttons.
            MsgBox(msg, MsgBoxStyle.Exclamation + n, job_name)
        End If
    End Sub

    Public Sub err_300(ByVal item As String)
        err_200("入力データに誤りがあります：" & item, 0)
    End Sub

    ''' <summary>
    ''' H×B×tw×tf の表記 (H-, T- の後に続く部分)。
    ''' </summary>
    Public Function shape_steel(ByVal svf() As Single) As String
        ' "0.#" keeps at most one decimal: 300, 150, 6.5, 9 gives "300x150x6.5x9".
        Return Format(svf(0), "0.#") & "x" & Format(svf(1), "0.#") & "x" & Format(svf(2), "0.#") & "x" & Format(svf(3), "0.#")
    End Function

End Module
