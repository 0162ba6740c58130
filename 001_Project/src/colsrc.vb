''' <summary>
''' Imports member data from a text file, checks steel-reinforced concrete columns at their top and
''' bottom for each member, stores every result as a fixed-size binary record and prints the
''' records. Main picks a run mode. col_import parses each member block into the datf, dati and opt
''' arrays and hands them to col_170, which runs col_150 and writes the record to file 1. col_ref
''' reads a record back for col_180 and col_181 to print. col_150 checks each end through
''' col_150_gen or its snow and base variants, which build a load table and then call col_151 for
''' steel capacities, col_152 for combined bending and col_153 for shear. The bar tables, material
''' indices and concrete strength are module variables that must be set before col_152 and col_153
''' run, and err_index collects the counts of exceeded checks stored with each record.
''' </summary>
Module ColSRC

    Public Const MAX_RESF As Integer = 47
    Public Const MAX_DATF As Integer = 33
    Public Const MAX_DATI As Integer = 7

    Public Const Dn1 As Integer = 15
    ''' <summary>
    ''' Works out to 33 + 1 + 7 + 1 + 2 = 44, so every datf array has slots 0 to 44. The x direction
    ''' uses 0–14 and the y direction the same fields at 15–29, indexed as j * 15 + k. Shared values
    ''' sit from 30 up: concrete strength (30), the value copied to dt_s (31), the weld factor (32),
    ''' the web ratio (33), embedment length (34), snow values (35–39) and the x and y seismic
    ''' factors (40, 41).
    ''' </summary>
    Public Const Dn1max As Integer = MAX_DATF + 1 + 7 + 1 + 2
    Public Const Dn1maxOld As Integer = 29
    Public Const Sn1 As Integer = 7
    ''' <summary>
    ''' dati arrays run 0 to 13 with a per-direction stride of 7. Slot j*7 is the main-bar count, +1
    ''' and +2 the hoop legs and pitch, +3 the rQd option, +4 the sQd option, and +5 and +6 the top
    ''' and bottom beam flags.
    ''' </summary>
    Public Const Sn1max As Integer = 13
    Public Const Sn2 As Integer = 5
    ''' <summary>
    ''' resf arrays are sized (1, Rn): one row per direction with slots 0 to 39. What each slot
    ''' holds depends on whether col_150_gen or col_150_base filled it.
    ''' </summary>
    Public Const Rn As Integer = 39
    Public Const Optmax As Integer = 15

    ''' <summary>
    ''' Fixed length of one work-file record. Everything col_170 writes after title_fil takes 1228
    ''' bytes (Int16 fields 2 bytes, Single 4, Byte 1), which leaves 22 bytes for whatever title_fil
    ''' places first.
    ''' </summary>
    Public Const DATA_BYTE As Integer = 1250

    ''' <summary>
    ''' Last index of the standard bar sizes (D10 to D41); a hoop size above it is row
    ''' bar_use_s - MAX_STD_BAR of hi_bar_data.
    ''' </summary>
    Public Const MAX_STD_BAR As Integer = 10

    ''' <summary>
    ''' Set to datf(30) × 10 by each col_150_* routine before col_152 and col_153 run; those
    ''' routines derive Fc/3 and 2Fc/3 from it and pass it to get_n.
    ''' </summary>
    Public con_use As Single
    Public con_mat As Integer
    Public con_g As Single
    ''' <summary>
    ''' Main-bar and hoop size indices, copied from opt(6) and opt(7). Code adds 11 to them when
    ''' round bars are selected, and a bar_use_s above MAX_STD_BAR switches hoop data to
    ''' hi_bar_data.
    ''' </summary>
    Public bar_use As Integer
    Public bar_use_s As Integer
    ''' <summary>
    ''' Taken from datf(31); bar_dtf adds bar diameters to it to get the bar-centre distance dt.
    ''' </summary>
    Public dt_s As Single
    Public n_qd As Single
    Public b_act As Integer
    Public blt_h As Single
    Public stl_mat As Integer
    Public blt_n As Integer
    Public htb_mat As Integer
    Public blt_d As Integer
    Public blt_p As Integer
    ''' <summary>
    ''' Set to 1 only while col_import is parsing the input file.
    ''' </summary>
    Public import As Integer

    Public bar_m_c(5) As String
    ''' <summary>
    ''' Index 0–10 are deformed sizes D10–D41 and 11–21 round sizes R9–R41. bar_at, gbar and ybar
    ''' share this indexing.
    ''' </summary>
    Public bar_d_c(21) As String
    Public gbar(21), ybar(21) As Integer
    Public bar_at(21) As Single
    ''' <summary>
    ''' Filled by set_bar_ft1. Rows are addressed by kei_mat material index, or by 4 and 5 for round
    ''' bars. Column 0 feeds the long-term and column 1 the short-term bar stress.
    ''' </summary>
    Public bar_ft(5, 2) As Single
    ''' <summary>
    ''' Steel strengths per grade. col_151 switches from stl_f to stl_40 when the flange thickness
    ''' is over 40.
    ''' </summary>
    Public stl_f(5), stl_40(5) As Single
    Public blt_r(4) As Single

    Public stl_c(5), blt_c(4), htb_c(2) As String

    ''' <summary>
    ''' Both are written into every record; err_index is cleared per member by col_150 and counted
    ''' up by the checks.
    ''' </summary>
    Public memb_index(4), err_index(9) As Integer

    Public Const PI As Single = 3.141592
    Public Const UNT1 As Single = 0.001
    Public Const UNT2 As Single = 0.00001
    ''' <summary>
    ''' Tolerance below which a size, force or capacity counts as zero.
    ''' </summary>
    Public Const EP As Single = 0.001

    ''' <summary>
    ''' Start-up. set_env returns a status, where a negative value means the environment data is
    ''' unusable, and ext_def fills the bar tables. calc_stat then picks one of four runs on work
    ''' file 1: 0 imports and ends with no window; 1 refuses to start beside another process of the
    ''' same name and deletes the work file on exit; 2 uses fixed temporary paths and imports before
    ''' showing frmMain; 3 opens frmMain on a freshly emptied work file.
    ''' </summary>
    <STAThread()>
    Public Sub Main()
        Dim user As Int32
        user = set_env()
        ' The status code is shown in the message, and the program stops before any file is
        ' opened.
        If user < 0 Then
            MsgBox("ファイル情報に誤りがあります (" & user & ") ", MsgBoxStyle.Critical, "致命的エラー")
            Application.Exit()
            Exit Sub
        End If
        ' ext_def must run before any import, because col_import passes each block through col_170
        ' and col_150, which index bar_at, gbar and ybar and rely on datsize.
        ext_def()
        Dim c_name As String
        ' Batch run: counter gets the number of blocks col_import read, and no window opens
        ' because calc_stat is not above 0.
        If calc_stat = 0 Then
            FileOpen(1, FilWrk, OpenMode.Binary, OpenAccess.ReadWrite)
            counter = col_import()
        ElseIf calc_stat = 1 Then
            ' GetProcessesByName includes this process, so a length above 1 means another copy is
            ' already running. This copy then quits without opening the work file.
            c_name = System.Diagnostics.Process.GetCurrentProcess.ProcessName
            If System.Diagnostics.Process.GetProcessesByName(c_name).Length > 1 Then
                Application.Exit()
                Exit Sub
            End If
            FileOpen(1, FilWrk, OpenMode.Binary, OpenAccess.ReadWrite)
        ElseIf calc_stat = 2 Then
            ' Modes 2 and 3 point FilWrk at a fixed temporary path (mode 2 also replaces FilExp)
            ' and delete any old work file, so each run starts from an empty file.
            FilExp = "c:\temp\exp_col024.txt"
            FilWrk = "c:\temp\col2.wrk"
            If System.IO.File.Exists(FilWrk) Then System.IO.File.Delete(FilWrk)
            FileOpen(1, FilWrk, OpenMode.Binary, OpenAccess.ReadWrite)
            counter = col_import()
        ElseIf calc_stat = 3 Then
            FilWrk = "c:\temp\col2.wrk"
            If System.IO.File.Exists(FilWrk) Then System.IO.File.Delete(FilWrk)
            FileOpen(1, FilWrk, OpenMode.Binary, OpenAccess.ReadWrite)
            ' The work file was just deleted and recreated, so FileLen is 0 and counter = (0 + 10)
            ' \ 1250 = 0. For comparison, a length of 2490 would give 2.
            counter = CInt((FileLen(FilWrk) + 10) \ datsize)
        End If

        ' Only the interactive modes run the main form. Application.Run returns when the form
        ' closes, after which the work file is closed.
        If calc_stat > 0 Then
            Application.EnableVisualStyles()
            Application.DoEvents()
            Application.Run(New frmMain())
        End If

        FileClose(1)
        ' In mode 1 the work file belongs to this session and is removed once the form has closed.
        If calc_stat = 1 Then
            System.IO.File.Delete(FilWrk)
        End If

    End Sub

    ''' <summary>
    ''' Fills the fixed lookup tables shared by all records: material names, bar size names, one-bar
    ''' areas and two diameter tables. It then calls stl_def and sets the record size and the print
    ''' page width (85) and height (30) in characters, which col_181 uses for its frame.
    ''' </summary>
    Private Sub ext_def()

        bar_m_c(0) = "SD295"
        bar_m_c(1) = "SD345"
        bar_m_c(2) = "SD390"
        bar_m_c(3) = "SD490"
        bar_m_c(4) = "SR235"
        bar_m_c(5) = "SR295"

        bar_d_c(0) = "D10"
        bar_d_c(1) = "D13"
        bar_d_c(2) = "D16"
        bar_d_c(3) = "D19"
        bar_d_c(4) = "D22"
        bar_d_c(5) = "D25"
        bar_d_c(6) = "D29"
        bar_d_c(7) = "D32"
        bar_d_c(8) = "D35"
        bar_d_c(9) = "D38"
        bar_d_c(10) = "D41"
        bar_d_c(11) = "R9"
        bar_d_c(12) = "R13"
        bar_d_c(13) = "R16"
        bar_d_c(14) = "R19"
        bar_d_c(15) = "R22"
        bar_d_c(16) = "R25"
        bar_d_c(17) = "R28"
        bar_d_c(18) = "R32"
        bar_d_c(19) = "R35"
        bar_d_c(20) = "R38"
        bar_d_c(21) = "R41"

        ' Per-bar areas. Totals are count × bar_at(index), so 12 D25 bars give 12 × 5.07 = 60.84.
        bar_at(0) = 0.71
        bar_at(1) = 1.27
        bar_at(2) = 1.99
        bar_at(3) = 2.87
        bar_at(4) = 3.87
        bar_at(5) = 5.07
        bar_at(6) = 6.42
        bar_at(7) = 7.94
        bar_at(8) = 9.57
        bar_at(9) = 11.4
        bar_at(10) = 13.4
        bar_at(11) = 0.64
        bar_at(12) = 1.33
        bar_at(13) = 2.01
        bar_at(14) = 2.84
        bar_at(15) = 3.8
        bar_at(16) = 4.91
        bar_at(17) = 6.16
        bar_at(18) = 8.04
        bar_at(19) = 9.62
        bar_at(20) = 11.34
        bar_at(21) = 13.2

        ' gbar is the diameter bar_dtf adds to dt_s, with a full gbar for the hoop and half for
        ' the main bar. ybar is used there only for second-layer spacing. For D25, gbar is 28
        ' against ybar 25.
        gbar(0) = 11
        gbar(1) = 14
        gbar(2) = 18
        gbar(3) = 21
        gbar(4) = 25
        gbar(5) = 28
        gbar(6) = 33
        gbar(7) = 36
        gbar(8) = 40
        gbar(9) = 43
        gbar(10) = 47
        gbar(11) = 9
        gbar(12) = 13
        gbar(13) = 16
        gbar(14) = 19
        gbar(15) = 22
        gbar(16) = 25
        gbar(17) = 28
        gbar(18) = 32
        gbar(19) = 35
        gbar(20) = 38
        gbar(21) = 41

        ybar(0) = 10
        ybar(1) = 13
        ybar(2) = 16
        ybar(3) = 19
        ybar(4) = 22
        ybar(5) = 25
        ybar(6) = 29
        ybar(7) = 32
        ybar(8) = 35
        ybar(9) = 38
        ybar(10) = 41
        ybar(11) = 9
        ybar(12) = 13
        ybar(13) = 16
        ybar(14) = 19
        ybar(15) = 22
        ybar(16) = 25
        ybar(17) = 28
        ybar(18) = 32
        ybar(19) = 35
        ybar(20) = 38
        ybar(21) = 41

        stl_def()

        datsize = DATA_BYTE

        pr_xw = 85
        pr_yw = 30

    End Sub

    ''' <summary>
    ''' Reads the text input on file 2. The first line is the material index list, then one line
    ''' each for the x and y directions, one line of subsidiary settings, and then a repeating
    ''' eleven-line block per member. Each block is spread into the top arrays (…11), the bottom
    ''' arrays (…12), datf2, dati2 and optc, and col_170 computes and stores it as record number
    ''' count. Returns the number of blocks read, including blocks col_170 rejected, whose record
    ''' slots stay unwritten.
    ''' </summary>
    Private Function col_import() As Int32
        Dim buf As String
        Dim count As Int32
        Dim datf11(Dn1max), datf12(Dn1max) As Single
        Dim datf2(1, 7) As Single
        Dim dati11(Sn1max), dati12(Sn1max) As Integer
        Dim dati2(5) As Int32
        Dim qd(), qe(), f(), f1() As Single
        Dim qb() As Integer
        Dim i, j As Int32
        Dim fs_w As Single
        Dim qk() As Integer
        Dim chk, mat_s, rs, u, v As Int32
        Dim optc(Optmax) As Int32
        Dim qy(), qq() As Integer
        Dim resf1(1, Rn), resf2(1, Rn) As Single
        Dim b_ret As Int32
        Dim buf1 As String
        Dim ud(1) As Int32

        ' qk holds the eleven material indices later stored as kei_mat. qb, qq and qy hold one
        ' value per direction. f and f1 take the values parsed from one line.
        ReDim qk(10), qb(1), qq(1), qy(1)
        ReDim qe(1), qd(1), f(20), f1(20)

        For j = 0 To Dn1max
            datf11(j) = 0
            datf12(j) = 0
        Next j

        ' Slots 32, 12 and 27 default to 1.0 and are not overwritten from the file. col_150_gen
        ' requires slot j*15+12 to be at least 1 when shear option 2 is chosen.
        datf11(32) = 1.0#
        datf12(32) = 1.0#

        datf11(12) = 1.0#
        datf12(12) = 1.0#

        datf11(27) = 1.0#
        datf12(27) = 1.0#

        For j = 0 To 1
            For i = 0 To 7
                datf2(j, i) = 0
            Next i
        Next j

        For i = 0 To Sn1max
            dati11(i) = 0
            dati12(i) = 0
        Next i

        For j = 0 To 5
            dati2(j) = 0
        Next j
        ' With the default 3, col_150_gen validates all four datf2 steel dimensions of that
        ' direction; this routine does not change these two slots.
        dati2(0) = 3
        dati2(1) = 3

        For i = 0 To Optmax
            optc(i) = 0
        Next i
        optc(1) = 1
        optc(2) = 1

        For j = 0 To 1
            For i = 0 To Rn
                resf1(j, i) = 0
                resf2(j, i) = 0
            Next i
        Next j


        FileOpen(2, FilExp, OpenMode.Input)
        'Kei型番・材料の入力値取得
        buf = LineInput(2)
        ' qk becomes the kei_mat array, which maps a bar size index to its bar_ft row via
        ' kei_mat(bar_use) and kei_mat(bar_use_s).
        get_kei_mat(buf, qk)

        'x方向のコンクリートサイズ・鉄骨のサイズ・かど鉄骨
        buf = LineInput(2)
        ' Direction lines: the first value selects the face-length column col_import_mat reads,
        ' the second becomes the rQd option (dati slot 3) and the third the sQd option (dati slot
        ' 4).
        txt_to_val(buf, f, chk, 2)
        ' The implicit Single-to-Integer conversion rounds to nearest with ties to even. Adding
        ' 0.1 first makes 2.5 become 3 rather than 2, and whole numbers from the text pass through
        ' unchanged.
        qb(0) = (f(0) + 0.1)
        qq(0) = (f(1) + 0.1)
        qy(0) = (f(2) + 0.1)
        'y方向のコンクリートサイズ・鉄骨のサイズ・かど鉄骨
        buf = LineInput(2)
        txt_to_val(buf, f, chk, 2)
        qb(1) = (f(0) + 0.1)
        qq(1) = (f(1) + 0.1)
        qy(1) = (f(2) + 0.1)
        '副次要素
        buf = LineInput(2)
        ' Subsidiary line: f(0) is the steel material used when a member line leaves its own at
        ' zero. f(1) becomes opt(9), f(2) the web ratio in slot 33 of both arrays, and f(3)
        ' opt(12), the anchor-bolt grade passed to stl_f for bases.
        txt_to_val(buf, f, chk, 3)
        mat_s = (f(0) + 0.1)
        optc(9) = (f(1) + 0.1)
        datf11(33) = f(2)
        datf12(33) = f(2)
        optc(12) = (f(3) + 0.1)

        import = 1
        count = 0
        ' Each pass consumes eleven lines: title, indices, section, steel and base, top materials,
        ' top forces, bottom materials, bottom forces, top snow, bottom snow and beam data. The
        ' arrays are set up once before the loop, so any slot a block does not write keeps the
        ' previous block's value.
        Do Until EOF(2)

            buf1 = LineInput(2)
            '符号・節点・グループ行
            buf = LineInput(2)
            ' Index line: five values go to the global memb_index written into the record. f(5)
            ' and f(6) are the x and y seismic factors. f(7) sets opt(15), where 2 makes
            ' col_150_gen subtract 35% of the snow values from the short-term forces.
            txt_to_val(buf, f, chk, 7)
            For i = 0 To 4
                memb_index(i) = f(i) + 0.1
            Next i
            qe(0) = f(5)
            qe(1) = f(6)
            optc(15) = f(7) + 0.1
            buf = LineInput(2)
            txt_to_val(buf, f, chk, 17)
            ' Section line: f(17), when above 0.1, later replaces slot 12 of both material lines
            ' after scaling by 0.1, so 40 becomes 4.0.
            fs_w = f(17)
            ' f(0) = 0 selects a rectangle, with f(1) as Dx and f(2) as Dy. The x row stores width
            ' Dy at slot 0 and depth Dx at slot 1, and the y row the reverse at 15 and 16. Bar
            ' counts per face come from f(9) and f(10) for the top and from f(12) and f(13) for
            ' the bottom.
            If (Int(f(0)) = 0) Then
                optc(0) = 0

                datf11(0) = f(2)
                datf11(1) = f(1)
                datf12(0) = f(2)
                datf12(1) = f(1)
                datf11(15) = f(1)
                datf11(16) = f(2)
                datf12(15) = f(1)
                datf12(16) = f(2)

                dati11(0) = (f(9) + 0.1)
                dati11(7) = (f(10) + 0.1)
                dati12(0) = (f(12) + 0.1)
                dati12(7) = (f(13) + 0.1)
            Else
                ' For a circle only the diameter f(1) is kept, as the depth of both rows with zero
                ' widths. One total bar count (f(11) top, f(14) bottom) fills both directions.
                optc(0) = 1

                datf11(0) = 0
                datf12(0) = 0
                datf11(1) = f(1)
                datf12(1) = f(1)
                datf11(15) = 0
                datf12(15) = 0
                datf11(16) = f(1)
                datf12(16) = f(1)

                dati11(0) = (f(11) + 0.1)
                dati11(7) = (f(11) + 0.1)
                dati12(0) = (f(14) + 0.1)
                dati12(7) = (f(14) + 0.1)
            End If
            optc(6) = f(7) + 0.1
            optc(7) = f(8) + 0.1
            ' Hoop data is packed as legs × 1000 + pitch, so 2100 gives 2 legs at pitch 100. f(15)
            ' is the x hoop and f(16) the y hoop, shared by top and bottom.
            rs = f(15) + 0.1
            dati11(1) = rs \ 1000
            dati11(2) = rs Mod 1000
            dati12(1) = dati11(1)
            dati12(2) = dati11(2)
            rs = f(16) + 0.1
            dati11(8) = rs \ 1000
            dati11(9) = rs Mod 1000
            dati12(8) = dati11(8)
            dati12(9) = dati11(9)

            buf = LineInput(2)
            txt_to_val(buf, f, chk, 20)

            ' A nonzero f(10) is reduced by one to give the steel grade index, so 3 gives 2.
            ' Otherwise the default from the subsidiary line applies.
            If f(10) > 0.1 Then
                optc(5) = f(10) + 0.1
                optc(5) -= 1
            Else
                optc(5) = mat_s
            End If

            ' The steel flags u (x) and v (y) map to opt(4): 1/1 → 0, 1/0 → 3 (x only), 0/1 → 4 (y
            ' only), 1/2 → 1 and 2/1 → 2. Codes 1 and 2 are the cases col_181 prints with a T
            ' prefix in y and in x. Any other pair keeps the previous block's opt(4).
            u = f(0) + 0.1
            v = f(1) + 0.1
            If u = 1 And v = 1 Then
                optc(4) = 0
            ElseIf u = 1 And v = 0 Then
                optc(4) = 3
            ElseIf u = 0 And v = 1 Then
                optc(4) = 4
            ElseIf u = 1 And v = 2 Then
                optc(4) = 1
            ElseIf u = 2 And v = 1 Then
                optc(4) = 2
            End If

            ' Four steel dimensions per direction, f(2)–f(5) for x and f(6)–f(9) for y. col_151
            ' uses them as overall depth, flange width, web thickness and flange thickness.
            For j = 0 To 3
                datf2(0, j) = f(2 + j)
                datf2(1, j) = f(6 + j)
            Next j

            ' opt(10) is the base type, labelled by col_181 as 0 none, 1 non-embedded and 2
            ' embedded. For any base, plate widths and bolt spacings are scaled by 0.1, bolt
            ' counts go to dati2(2) and dati2(3), and the bolt diameter goes to opt(11). An
            ' embedded base also takes the embedment length (slot 34) and the hoop spacing opt(13)
            ' used by col_154.
            optc(10) = f(11) + 0.1
            If (optc(10) <> 0) Then
                datf2(0, 5) = 0.1 * f(12)
                datf2(1, 5) = 0.1 * f(13)
                datf2(0, 6) = 0.1 * f(14)
                datf2(1, 6) = 0.1 * f(15)
                dati2(2) = f(16) + 0.1
                dati2(3) = f(17) + 0.1
                optc(11) = (f(18) + 0.1)
                If (optc(10) = 2) Then
                    datf11(34) = 0.1 * f(19)
                    datf12(34) = 0.1 * f(19)
                    optc(13) = f(20) + 0.1
                End If
            End If

            buf = LineInput(2)
            txt_to_val(buf, f, chk, 13)
            ' The section line's override wins over the value read from the material line.
            If (fs_w > 0.1) Then
                f(12) = 0.1 * fs_w
            End If
            optc(8) = f(13) + 0.1
            ' Material line, then force line, for the top; then the same pair for the bottom. The
            ' qe factors read from the index line multiply the seismic terms inside
            ' col_import_str.
            col_import_mat(datf11, dati11, qb, qy, qq, f)
            buf = LineInput(2)
            txt_to_val(buf, f, chk, 14)
            col_import_str(datf11, f, qe)
            buf = LineInput(2)
            txt_to_val(buf, f, chk, 13)
            If (fs_w > 0.1) Then
                f(12) = 0.1 * fs_w
            End If
            col_import_mat(datf12, dati12, qb, qy, qq, f)
            buf = LineInput(2)
            txt_to_val(buf, f, chk, 14)
            col_import_str(datf12, f, qe)
            ' Both snow lines are read in every block so the line count stays aligned. When
            ' snow_case is set they also replace the stored forces, with factors of 1 because qd
            ' is zero.
            buf = LineInput(2)
            txt_to_val(buf, f, chk, 14)
            buf = LineInput(2)
            txt_to_val(buf, f1, chk, 14)
            col_import_str_snow(datf11, f)
            col_import_str_snow(datf12, f1)
            If (snow_case > 0) Then
                qd(0) = 0
                qd(1) = 0
                col_import_str(datf11, f, qd)
                col_import_str(datf12, f1, qd)
            End If
            buf = LineInput(2)
            txt_to_val(buf, f, chk, 7)
            u = f(0) + 0.1
            v = f(1) + 0.1
            ' Beam line: f(0) and f(1) flag the x top and bottom ends, where 0 sets the flag, and
            ' f(2) is their beam moment. f(3), f(4) and f(5) do the same for y. col_150 uses half
            ' the beam moment in place of the column's own moment at a flagged end.
            If (u = 0) Then
                dati11(5) = 1
                datf11(9) = f(2)
            Else
                dati11(5) = 0
                datf11(9) = 0
            End If
            If (v = 0) Then
                dati11(6) = 1
                datf11(10) = f(2)
            Else
                dati11(6) = 0
                datf11(10) = 0
            End If
            u = f(3) + 0.1
            v = f(4) + 0.1
            If (u = 0) Then
                dati11(12) = 1
                datf11(24) = f(5)
            Else
                dati11(12) = 0
                datf11(24) = 0
            End If
            If (v = 0) Then
                dati11(13) = 1
                datf11(25) = f(5)
            Else
                dati11(13) = 0
                datf11(25) = 0
            End If

            ' Interior (0) or side (1) column per direction; col_154 limits bearing at side
            ' columns and col_181 prints the choice.
            dati2(4) = f(6) + 0.1
            dati2(5) = f(7) + 0.1

            ' The bottom arrays receive the same beam data, because one beam line serves both
            ' ends.
            datf12(9) = datf11(9)
            datf12(10) = datf11(10)
            datf12(24) = datf11(24)
            datf12(25) = datf11(25)

            dati12(5) = dati11(5)
            dati12(6) = dati11(6)
            dati12(12) = dati11(12)
            dati12(13) = dati11(13)

            ' count is the record number. It is incremented before the call, so a block that
            ' col_170 rejects still uses up its slot.
            count += 1
            b_ret = col_170(datf11, datf12, datf2, dati11, dati12, dati2, optc, resf1, resf2, ud, buf1, qk, count)
        Loop

        FileClose(2)
        import = 0
        col_import = count

    End Function

    ''' <summary>
    ''' Copies one material line into a datf/dati pair. Clear heights for x (f1(0)) and y (f1(4))
    ''' are divided by 100. A face value k selects f1(k) for x and f1(4 + k) for y, and 0 means no
    ''' face length. The shear options come from qr and qs, f1(8) goes to slot 30 and f1(12) to slot
    ''' 31. A negative clear height is stored as 0 and forces the rQd option to 2.
    ''' </summary>
    Private Sub col_import_mat(ByRef datf As Single(), ByRef dati As Int32(), ByRef face As Int32(), ByRef qr As Int32(), ByRef qs As Int32(), ByVal f1 As Single())

        datf(11) = f1(0) / 100.0#
        datf(26) = f1(4) / 100.0#

        If (face(0) > 0) Then
            datf(13) = f1(face(0)) / 100.0#
        Else
            datf(13) = 0
        End If

        If (face(1) > 0) Then
            datf(28) = f1(4 + face(1)) / 100.0#
        Else
            datf(28) = 0
        End If

        dati(3) = qr(0)
        dati(4) = qs(0)
        dati(10) = qr(1)
        dati(11) = qs(1)

        If (datf(11) < 0.0#) Then
            datf(11) = 0
            dati(3) = 2
        End If

        If (datf(26) < 0.0#) Then
            datf(26) = 0
            dati(10) = 2
        End If

        datf(31) = f1(12)

        datf(30) = f1(8)

    End Sub

    ''' <summary>
    ''' Fills the force slots of one end. f1(0) is the signed axial force used for both directions;
    ''' f1(1)–f1(4) are the long-term moments and shears in x and y; f1(5)–f1(7) and f1(8)–f1(10)
    ''' are the seismic axial force, moment and shear for x and y. The seismic values are made
    ''' positive and multiplied by the direction's factor, so a factor of 1.25 turns −80 into 100.
    ''' f1(13) and f1(14) go to slots 29 and 14.
    ''' </summary>
    Private Sub col_import_str(ByRef datf As Single(), ByVal f1 As Single(), ByVal qw As Single())

        ' qw is ByVal but still refers to the caller's array, so these writes also change the
        ' caller's qe or qd. Any factor below 1.001 acts as exactly 1.
        If (qw(0) < 1.001) Then qw(0) = 1.0#
        If (qw(1) < 1.001) Then qw(1) = 1.0#

        datf(3) = f1(0)
        datf(18) = f1(0)

        datf(5) = Math.Abs(f1(1))
        datf(20) = Math.Abs(f1(2))

        datf(7) = Math.Abs(f1(3))
        datf(22) = Math.Abs(f1(4))

        datf(4) = qw(0) * Math.Abs(f1(5))
        datf(6) = qw(0) * Math.Abs(f1(6))
        datf(8) = qw(0) * Math.Abs(f1(7))
        datf(19) = qw(1) * Math.Abs(f1(8))
        datf(21) = qw(1) * Math.Abs(f1(9))
        datf(23) = qw(1) * Math.Abs(f1(10))

        datf(29) = Math.Abs(f1(13))

        datf(14) = Math.Abs(f1(14))

        datf(40) = qw(0)
        datf(41) = qw(1)

    End Sub
    ''' <summary>
    ''' Keeps the snow values of one end: the signed axial f1(5) in slot 35 and the magnitudes of
    ''' f1(6)–f1(9) in 36–39. col_150_gen reads 35, 36 and 37 for the opt(15) = 2 reduction.
    ''' </summary>
    Private Sub col_import_str_snow(ByRef datf As Single(), ByVal f1 As Single())

        datf(35) = f1(5)
        datf(36) = Math.Abs(f1(6))
        datf(37) = Math.Abs(f1(7))
        datf(38) = Math.Abs(f1(8))
        datf(39) = Math.Abs(f1(9))

    End Sub


    ''' <summary>
    ''' Computes one member with col_150 and, on success, writes it to file 1 as a fixed record. The
    ''' order is the title via title_fil, indices, both force arrays, steel data, integer arrays,
    ''' options, both result arrays, kei_mat, ud and eight pad bytes. Integers are narrowed to
    ''' Int16, so values outside the Int16 range cannot be stored. col_ref must read the fields in
    ''' exactly this order. Returns 1 when written, and 0 when col_150 rejected the data, in which
    ''' case the file is untouched.
    ''' </summary>
    Public Function col_170(ByVal datf11 As Single(), ByVal datf12 As Single(), ByVal datf2 As Single(,), ByVal dati11 As Int32(), ByVal dati12 As Int32(), ByVal dati2 As Int32(), ByVal opt As Int32(), ByVal resf1 As Single(,), ByVal resf2 As Single(,), ByVal ud As Int32(), ByVal title As String, ByVal kei_mat As Int32(), ByVal n As Int32) As Int32
        Dim ipb As Int16

        Dim page As Byte = 0
        Dim p As Integer
        Dim j, i As Int32
        Dim b_ret As Int32

        b_ret = col_150(datf11, datf12, datf2, dati11, dati12, dati2, opt, resf1, resf2, ud, kei_mat)
        If (b_ret = 0) Then
            col_170 = 0
            Exit Function
        End If
        ' In mode 0 records are placed by their import number; otherwise ng_index maps n to a
        ' slot. Slot 3 starts at byte 2 × 1250 + 1 = 2501.
        If (mode = 0) Then
            p = (n - 1) * datsize + 1
        Else
            p = (ng_index(n) - 1) * datsize + 1
        End If
        title_fil(title, 0, p)
        ' These FilePut calls carry no position, so each continues from where the file pointer
        ' stands after title_fil and after the previous write.
        For j = 0 To 4
            ipb = memb_index(j)
            FilePut(1, ipb)
        Next j

        For j = 0 To 9
            ipb = err_index(j)
            FilePut(1, ipb)
        Next j

        For j = 0 To Dn1max
            FilePut(1, datf11(j))
        Next j
        For j = 0 To Dn1max
            FilePut(1, datf12(j))
        Next j
        For j = 0 To 1
            For i = 0 To 7
                FilePut(1, datf2(j, i))
            Next i
        Next j
        For j = 0 To Sn1max
            ipb = dati11(j)
            FilePut(1, ipb)
        Next j
        For j = 0 To Sn1max
            ipb = dati12(j)
            FilePut(1, ipb)
        Next j
        For j = 0 To 5
            ipb = dati2(j)
            FilePut(1, ipb)
        Next j
        For j = 0 To Optmax
            ipb = opt(j)
            FilePut(1, ipb)
        Next j

        For j = 0 To 1
            For i = 0 To Rn
                FilePut(1, resf1(j, i))
            Next i
        Next j

        For j = 0 To 1
            For i = 0 To Rn
                FilePut(1, resf2(j, i))
            Next i
        Next j
        For j = 0 To 10
            ipb = kei_mat(j)
            FilePut(1, ipb)
        Next j


        For j = 0 To 1
            ipb = ud(j)
            FilePut(1, ipb)
        Next j

        ' Eight zero bytes close the record; col_ref reads them back into page.
        For j = 1 To 8
            FilePut(1, page)
        Next j
        col_170 = 1
    End Function


    ''' <summary>
    ''' Reads record n back into the caller's arrays in the same order col_170 wrote it, widening
    ''' the Int16 fields. The arrays must already have col_170's sizes. memb_index and err_index are
    ''' module variables, so reading a record also replaces them. The only exit returns 1.
    ''' </summary>
    Public Function col_ref(ByRef datf11 As Single(), ByRef datf12 As Single(), ByRef datf2 As Single(,), ByRef dati11 As Int32(), ByRef dati12 As Int32(), ByRef dati2 As Int32(), ByRef opt As Int32(), ByRef resf1 As Single(,), ByRef resf2 As Single(,), ByRef ud As Int32(), ByRef title As String, ByRef kei_mat As Int32(), ByVal n As Int32, Optional ByVal nPrn As Int32 = 0) As Int32
        Dim ipb As Int16

        Dim page As Byte
        Dim p As Integer
        Dim j, i As Int32

        ' With nPrn = 1, as col_180 passes, slot n is read directly even when mode ≠ 0; other
        ' callers go through ng_index as col_170 does.
        If (mode = 0) Or nPrn = 1 Then
            p = (n - 1) * datsize + 1
        Else
            p = (ng_index(n) - 1) * datsize + 1
        End If

        title_fil(title, 1, p)

        For j = 0 To 4
            FileGet(1, ipb)
            memb_index(j) = ipb
        Next j

        For j = 0 To 9
            FileGet(1, ipb)
            err_index(j) = ipb
        Next j

        For j = 0 To Dn1max
            FileGet(1, datf11(j))
        Next j
        For j = 0 To Dn1max
            FileGet(1, datf12(j))
        Next j
        For j = 0 To 1
            For i = 0 To 7
                FileGet(1, datf2(j, i))
            Next i
        Next j
        For j = 0 To Sn1max
            FileGet(1, ipb)
            dati11(j) = ipb
        Next j
        For j = 0 To Sn1max
            FileGet(1, ipb)
            dati12(j) = ipb
        Next j
        For j = 0 To 5
            FileGet(1, ipb)
            dati2(j) = ipb
        Next j
        For j = 0 To Optmax
            FileGet(1, ipb)
            opt(j) = ipb
        Next j


        For j = 0 To 1
            For i = 0 To Rn
                FileGet(1, resf1(j, i))
            Next i
        Next j
        For j = 0 To 1
            For i = 0 To Rn
                FileGet(1, resf2(j, i))
            Next i
        Next j

        For j = 0 To 10
            FileGet(1, ipb)
            kei_mat(j) = ipb
        Next j


        For j = 0 To 1
            FileGet(1, ipb)
            ud(j) = ipb
        Next j


        For j = 1 To 8
            FileGet(1, page)
        Next j

        col_ref = 1
    End Function

    ''' <summary>
    ''' Checks both ends of one member. It builds ud and fills maxmq with the larger top or bottom
    ''' long-term moment and shear per direction. It then runs the top into resf1 and the bottom
    ''' into resf2 through the general, snow or base routine. Outside the snow case it recomputes
    ''' sQd and rQd from both ends' capacities and counts shear ratios above 1. Returns 0 as soon as
    ''' the top fails, otherwise the bottom routine's result.
    ''' </summary>
    Public Function col_150(ByRef datf11 As Single(), ByRef datf12 As Single(), ByRef datf2 As Single(,), ByRef dati11 As Int32(), ByRef dati12 As Int32(), ByRef dati2 As Int32(), ByRef opt As Int32(), ByRef resf1 As Single(,), ByRef resf2 As Single(,), ByRef ud As Int32(), ByRef kei_mat As Int32()) As Int32
        Dim j, i As Int32
        Dim maxmq(1, 1), sqd(1) As Single

        ' Cleared per member; every later check adds to it, and col_170 stores it with the record.
        For j = 0 To 9
            err_index(j) = 0
        Next j

        ' ud(j) is 0 for a rectangle and 1 for a circle, taken from opt(0). It becomes −1 when the
        ' top axial force and moments and the bottom moments of that direction are all below EP,
        ' and the capacity code then skips the direction.
        For j = 0 To 1
            ud(j) = opt(0)
            If datf11(j * 15 + 3) < EP And datf11(j * 15 + 5) < EP And datf11(j * 15 + 6) < EP And datf12(j * 15 + 5) < EP And datf12(j * 15 + 6) < EP Then ud(j) = -1
        Next


        sqd(0) = 0.0
        sqd(1) = 0.0
        ' maxmq(j, 0) is the larger long-term moment magnitude of the two ends and maxmq(j, 1) the
        ' larger long-term shear; col_153 forms M/(Q·d) from them.
        For j = 0 To 1
            maxmq(j, 0) = Math.Abs(datf11(15 * j + 5))
            If (maxmq(j, 0) < Math.Abs(datf12(15 * j + 5))) Then
                maxmq(j, 0) = Math.Abs(datf12(15 * j + 5))
            End If

            maxmq(j, 1) = Math.Abs(datf11(15 * j + 7))
            If (maxmq(j, 1) < Math.Abs(datf12(15 * j + 7))) Then
                maxmq(j, 1) = Math.Abs(datf12(15 * j + 7))
            End If
        Next j

        If (snow_case = 0) Then
            i = col_150_gen(datf11, datf2, dati11, dati2, resf1, opt, ud, kei_mat, maxmq, 0, sqd)
            For j = 0 To 1
                ' The top's sQd is taken back through kn_to_t and handed to the bottom run, where
                ' col_154 uses it for an embedded base. The top run itself received zeros.
                sqd(j) = kn_to_t(resf1(j, 6))
            Next j
        Else
            i = col_150_snow(datf11, datf2, dati11, dati2, resf1, opt, ud, kei_mat, maxmq)
        End If
        If (i = 0) Then
            col_150 = 0
            Exit Function
        End If
        If (snow_case = 0) Then
            ' A non-embedded base (opt(10) = 1) replaces the bottom section check with the
            ' base-plate check. An embedded base or no base reruns the general check with nBase =
            ' 1.
            If (opt(10) <> 1) Then
                i = col_150_gen(datf12, datf2, dati12, dati2, resf2, opt, ud, kei_mat, maxmq, 1, sqd)
            Else
                i = col_150_base(datf12, datf2, dati12, dati2, resf2, opt, ud, kei_mat)
            End If
        Else
            If (opt(10) <> 1) Then
                i = col_150_snow(datf12, datf2, dati12, dati2, resf2, opt, ud, kei_mat, maxmq)
            Else
                i = col_150_base_snow(datf12, datf2, dati12, dati2, resf2, opt, ud, kei_mat)
            End If

        End If

        ' Shears are redone per direction here because they depend on capacities from both ends,
        ' which exist only after the bottom run.
        If (snow_case = 0) Then
            For j = 0 To 1
                ' With the sQd option, sQd = (top + bottom steel short-term moment capacity, slot
                ' 11) / clear height; 30 + 30 over 3.0 gives 20. For a non-embedded base
                ' col_150_base leaves slot 11 of resf2 at zero, so twice the top value is used
                ' instead.
                If (dati11((j * 7) + 4)) = 1 Then
                    If (opt(10) <> 1) Then
                        resf1(j, 6) = (resf1(j, 11) + resf2(j, 11)) / datf11(j * 15 + 11)
                    Else
                        resf1(j, 6) = 2.0 * resf1(j, 11) / datf11(j * 15 + 11)
                    End If

                    ' Slot 31 still holds the steel shear capacity after slot 26 became a ratio,
                    ' so the ratio is rebuilt from it. A capacity of 0.001 or less leaves the
                    ' earlier ratio in place.
                    If (resf1(j, 31) > 0.001) Then
                        resf1(j, 26) = resf1(j, 6) / resf1(j, 31)
                    End If

                    If ((opt(10) <> 1) And resf2(j, 31) > 0.001) Then
                        resf2(j, 6) = resf1(j, 6)
                        resf2(j, 26) = resf2(j, 6) / resf2(j, 31)
                    End If
                End If

                ' Adds the sQd ratios of both ends to the shear count; col_150_gen has already
                ' counted slot 25.
                If resf1(j, 26) > 1.0 Then err_index(1) += 1
                If resf2(j, 26) > 1.0 Then err_index(1) += 1

                ' With rQd option 1, rQd comes from the end moments over the clear height. With no
                ' beam flag it uses the two column moments in slot 28. A flagged top uses half its
                ' beam moment, less the top steel capacity, plus the bottom column moment, and a
                ' flagged bottom mirrors this. Beam 100, steel 30 and bottom 40 give 0.5 × 100 −
                ' 30 + 40 = 60.
                If (dati11((j * 7) + 3)) = 1 Then
                    Dim mo_side As Single
                    If (dati11((j * 7) + 5) = 0 And dati11((j * 7) + 6) = 0) Then
                        mo_side = resf1(j, 28) + resf2(j, 28)
                    ElseIf (dati11((j * 7) + 5) = 1) Then
                        mo_side = 0.5 * datf11(j * 15 + 9) - resf1(j, 11) + resf2(j, 28)
                    ElseIf (dati11((j * 7) + 6) = 1) Then
                        mo_side = 0.5 * datf11(j * 15 + 10) - resf2(j, 11) + resf1(j, 28)
                    End If

                    ' A negative end sum is taken as 0, so rQd is not negative for a positive
                    ' clear height.
                    If (mo_side < 0.0) Then mo_side = 0.0

                    ' Slot 32 keeps the RC shear capacity from col_153, because slot 27 has become
                    ' a ratio. rQd and its ratio are updated only when that capacity exceeds
                    ' 0.001, and the bottom copies the top's rQd.
                    If (resf1(j, 32) > 0.001) Then
                        resf1(j, 7) = mo_side / datf11(j * 15 + 11)
                        resf1(j, 27) = resf1(j, 7) / resf1(j, 32)
                    End If

                    If ((opt(10) <> 1) And resf2(j, 32) > 0.001) Then
                        resf2(j, 7) = resf1(j, 7)
                        resf2(j, 27) = resf2(j, 7) / resf2(j, 32)
                    End If
                End If

                If resf1(j, 27) > 1.0 Then err_index(1) += 1
                If resf2(j, 27) > 1.0 Then err_index(1) += 1
            Next j
        End If

        col_150 = i
    End Function

    ''' <summary>
    ''' Checks one end on a local copy of its datf array. In order it validates input (reporting the
    ''' first failing item through err_300), applies bar-count defaults to the caller's dati1,
    ''' builds the load table wk0, then runs col_151, col_152, the steel-within-concrete check and
    ''' col_153. It finishes with the sQd/rQd split, the check ratios, optional unit conversion and
    ''' the err_index counts. The caller's datf10 changes only in slots 2 and 17. Returns 1 on
    ''' success and 0 on rejected data.
    ''' </summary>
    Private Function col_150_gen(ByRef datf10 As Single(), ByRef datf2 As Single(,), ByRef dati1 As Int32(), ByRef dati2 As Int32(), ByRef resf As Single(,), ByRef opt As Int32(), ByRef ud As Int32(), ByRef kei_mat As Int32(), ByVal maxmq As Single(,), ByVal nBase As Int32, ByRef sqd As Single()) As Int32
        Dim datf1(Dn1max), maxq As Single
        Dim wk0(1, 7), stresshc(1, 6), wk1(1, 5) As Single
        Dim chk, i, j, cdt, opts As Int32

        ' The copy keeps the circle substitutions and the forced factor below out of the caller's
        ' array.
        For j = 0 To Dn1max
            datf1(j) = datf10(j)
        Next j

        ' For a circle the width slots take the diameter, so width-based formulas see a D × D
        ' square.
        If (opt(0) = 1) Then
            datf1(0) = datf1(1)
            datf1(15) = datf1(16)
        End If

        datf1(32) = 1.0


        For j = 0 To 1
            For i = 0 To Rn
                resf(j, i) = 0
            Next i
        Next j

        ' cdt records the first kind of bad input: 1 for a missing concrete size, 2 for missing
        ' steel data. Directions with ud = −1 and the direction absent under opt(4) = 3 or 4 skip
        ' the steel test.
        cdt = 0
        For j = 0 To 1

            If (ud(j) = 0) Then
                If (datf1(j * 15) < EP Or datf1(j * 15 + 1) < EP) Then
                    cdt = 1
                End If
            ElseIf (ud(j) = 1) Then
                If (datf1(j * 15 + 1) < EP) Then
                    cdt = 1
                End If
            End If

            If (ud(j) = -1 Or cdt <> 0) Then
                Continue For
            End If

            If (j = 0 And opt(4) = 4) Then Continue For
            If (j = 1 And opt(4) = 3) Then Continue For

            ' When dati2(j) is not 3 the test looks at dati2(2 + j) instead; with the default 3,
            ' all four datf2 dimensions must be positive.
            If (dati2(j) <> 3) Then
                If (dati2(2 + j) = 0) Then
                    cdt = 2
                End If
            Else
                For i = 0 To 3
                    If datf2(j, i) < EP Then
                        cdt = 2
                    End If
                Next i
            End If

        Next j

        ' Material tests run only if the section passed: concrete strength (slot 30) must be
        ' positive, and the weld factor (32) and web ratio (33) may not exceed 1.
        If (cdt = 0) Then
            If (datf1(30) < EP) Then
                cdt = 3
            ElseIf datf1(32) > (1.0 + EP) Then
                cdt = 4
            ElseIf datf1(33) > (1.0 + EP) Then
                cdt = 5
            End If
        End If

        ' rQd option 1 needs a clear height and, at each beam-flagged end, a beam moment. Option 2
        ' needs slot 12 to be at least 1.
        For j = 0 To 1
            If ud(j) <> -1 And cdt = 0 Then
                If (dati1(j * 7 + 3) = 1) Then
                    If (datf1(j * 15 + 11) < EP) Then
                        cdt = 6
                    ElseIf (dati1(j * 7 + 5) = 1 And datf1(j * 15 + 9) < EP) Then
                        cdt = 7
                    ElseIf (dati1(j * 7 + 6) = 1 And datf1(j * 15 + 10) < EP) Then
                        cdt = 7
                    End If
                ElseIf (dati1(j * 7 + 3) = 2) Then
                    If (datf1(j * 15 + 12) < (1.0 - EP)) Then cdt = 8
                End If
            End If
        Next

        ' Reports one item by label and returns 0 before dati1 or any module variable is changed.
        ' The labels name, in order, concrete section size, steel member size, concrete strength,
        ' weld strength, web ratio, clear height, beam yield moment and seismic shear
        ' amplification.
        If cdt > 0 Then


            Select Case cdt
                Case 1 : err_300("コンクリート断面サイズ")
                Case 2 : err_300("鉄骨部材サイズ")
                Case 3 : err_300("コンクリート強度")
                Case 4 : err_300("溶接の有効強度")
                Case 5 : err_300("ウェブの有効率")
                Case 6 : err_300("内のり高さ")
                Case 7 : err_300("梁の降伏曲げ")
                Case 8 : err_300("地震時せん断力の割増し率")
            End Select


            col_150_gen = 0

            Exit Function
        End If

        ' Fewer than two bars per face or hoop legs become 2, and a zero pitch becomes 100. These
        ' writes go to the caller's dati array.
        For j = 0 To 1
            If (dati1(7 * j) < 2) Then dati1(7 * j) = 2

            If (dati1(7 * j + 1) < 2) Then dati1(7 * j + 1) = 2

            If (dati1(7 * j + 2) = 0) Then dati1(7 * j + 2) = 100

        Next j


        ' A circle uses one total count: the larger stored count goes to both directions, and
        ' fewer than 8 bars is rejected with a message stating that minimum.
        If (opt(0) = 1) Then
            If (dati1(0) > dati1(7)) Then
                j = dati1(0)
            Else
                j = dati1(7)
            End If
            If (j < 8) Then
                err_200("円形柱の最低鉄筋本数は8本です", 0)

                col_150_gen = 0

                Exit Function
            End If
            dati1(0) = j
            dati1(7) = j
        End If

        For j = 0 To 1

            For i = 0 To 7
                wk0(j, i) = 0.0
            Next i

            If (ud(j) = -1) Then Continue For

            ' wk0(j, ·) is the load table of direction j: 0 long-term axial, 1 and 2 axial plus
            ' and minus seismic, 3 long-term moment, 4 long-term plus seismic moment, 5 long-term
            ' shear, 6 seismic shear, and 7 the other direction's long-term moment plus this
            ' direction's slot 14. It stays zero for an unloaded direction.
            wk0(j, 0) = datf1(j * 15 + 3)
            wk0(j, 1) = datf1(j * 15 + 3) + datf1(j * 15 + 4)
            wk0(j, 2) = datf1(j * 15 + 3) - datf1(j * 15 + 4)
            wk0(j, 3) = datf1(j * 15 + 5)
            wk0(j, 4) = datf1(j * 15 + 5) + datf1(j * 15 + 6)
            wk0(j, 5) = datf1(j * 15 + 7)
            wk0(j, 6) = datf1(j * 15 + 8)

            ' opt(15) = 2 lowers both short-term axial values by 0.35 × slot 35 and the short-term
            ' moment by 0.35 × this direction's snow moment (36 for x, 37 for y).
            If (opt(15) = 2) Then
                wk0(j, 1) -= 0.35 * datf1(35)
                wk0(j, 2) -= 0.35 * datf1(35)
                wk0(j, 4) -= 0.35 * datf1(36 + j)
            End If

            ' With opt(3) = 0 and a face length, the short-term moment is reduced by seismic shear
            ' × face length and kept positive: 100 − 20 × 0.6 = 88.
            If (opt(3) = 0 And datf1(j * 15 + 13) > EP) Then
                wk0(j, 4) = Math.Abs(wk0(j, 4) - wk0(j, 6) * datf1(j * 15 + 13))
            End If


            If (j = 0) Then
                opts = 1
            Else
                opts = 0
            End If
            wk0(j, 7) = datf1(opts * 15 + 5) + datf1(j * 15 + 14)
        Next j

        ' Every load goes through kn_to_t before the capacity formulas; force results return
        ' through t_to_kn at the end when unit_si is 1.
        For j = 0 To 1
            For i = 0 To 7
                wk0(j, i) = kn_to_t(wk0(j, i))
            Next i
        Next j
        ' These module variables must be set before col_152 and col_153: col_dtf and bar_dtf read
        ' dt_s, bar_use and bar_use_s, and the capacity formulas read con_use and the bar tables.
        set_bar_ft1(bar_ft)
        con_use = datf1(30)
        con_use *= 10.0
        dt_s = datf1(31)
        bar_use = opt(6)
        bar_use_s = opt(7)
        con_mat = opt(8)
        For j = 0 To 1
            For i = 0 To 5
                stresshc(j, i) = 0
            Next i
        Next j
        ' stl_def is called before stl_mat selects the grade whose strengths col_151 reads from
        ' stl_f and stl_40.
        stl_def()
        stl_mat = opt(5)


        For j = 0 To 1


            If (j = 0 And opt(4) = 4) Then Continue For
            If (j = 1 And opt(4) = 3) Then Continue For


            ' stresshc receives the scaled steel dimensions and area per direction, and resf the
            ' steel capacities. The direction without steel under opt(4) = 3 or 4 is skipped.
            col_151(j, datf1, datf2, dati2, opt, resf, stresshc)

        Next j
        ' Only the bottom of a member with an embedded base runs col_154, which may lower the
        ' steel short-term moment capacity (slot 11) using the top's sQd.
        If (nBase = 1 And opt(10) = 2) Then

            For j = 0 To 1
                If ud(j) <> -1 Then col_154(j, datf1, datf2, dati2, opt, resf, kei_mat, stresshc, sqd(j))
            Next j

        End If


        ' The steel axial capacities of both directions are summed into both rows, so each
        ' direction's combined check uses the whole steel area.
        resf(0, 8) = resf(0, 8) + resf(1, 8)
        resf(0, 9) = resf(0, 9) + resf(1, 9)
        resf(1, 8) = resf(0, 8)
        resf(1, 9) = resf(0, 9)

        For j = 0 To 1
            For i = 0 To 3
                wk1(j, i) = 0
            Next i
        Next j
        ' col_152 fills slots 12–21, 28, 30 and 33–36 and writes the concrete width, depth and
        ' bar-centre distance into wk1. Note that its parameter stress receives wk0 here and its
        ' wk0 receives stresshc.
        col_152(datf1, dati1, opt, resf, ud, kei_mat, wk0, stresshc, wk1)


        ' A rectangle fails if the steel depth exceeds the concrete depth or the flange width
        ' exceeds the concrete width; a circle compares both with the diameter. The first failing
        ' direction stops the check.
        chk = 0
        For j = 0 To 1

            If (chk = 0 And ud(j) = 0) Then
                If (stresshc(j, 0) > wk1(j, 1)) Then
                    chk = 1
                ElseIf (stresshc(j, 1) > wk1(j, 0)) Then
                    chk = 2
                End If
            ElseIf (chk = 0 And ud(j) = 1) Then
                If (stresshc(j, 0) > wk1(j, 1)) Then
                    chk = 1
                ElseIf (stresshc(j, 1) > wk1(j, 1)) Then
                    chk = 2
                End If
            End If

        Next j

        If (chk > 0) Then

            err_200("鉄骨のせいまたは幅がコンクリート断面より大きい", 0)

            col_150_gen = 0

            Exit Function
        End If

        ' col_153 adds the long-term concrete shear capacity in 25, the RC short-term capacity in
        ' 27 and 32, and the hoop ratio in 29.
        col_153(datf1, dati1, opt, resf, ud, kei_mat, wk0, maxmq, stresshc, wk1)

        ' Slots 0–5 are not used by the capacity routines, so they now take the loads for output
        ' and for the ratios below.
        For j = 0 To 1
            For i = 0 To 5
                resf(j, i) = wk0(j, i)
            Next i
        Next j

        ' maxq is the steel's share of the short-term moment. If the steel capacity (13) is below
        ' the moment, the steel takes its full capacity. Else, if the RC capacity (20) is below,
        ' the steel takes the rest. Otherwise the shares follow the capacities. Capacities 30 and
        ' 50 with a moment of 100 give 0.3; with a moment of 20 they give 30 / 80 = 0.375. A
        ' direction without steel gets 0.
        For j = 0 To 1

            If ud(j) <> -1 Then
                If (opt(4) = 3 And j = 1 Or opt(4) = 4 And j = 0) Then
                    maxq = 0.0
                ElseIf (resf(j, 13) < wk0(j, 4)) Then
                    maxq = resf(j, 13) / wk0(j, 4)
                ElseIf (resf(j, 20) < wk0(j, 4)) Then
                    maxq = 1.0 - resf(j, 20) / wk0(j, 4)
                Else
                    maxq = resf(j, 13) / (resf(j, 13) + resf(j, 20))
                End If

                ' sQd is the steel share of QL + QE, or with the sQd option twice the steel
                ' capacity over the clear height. rQd is the remaining share of QL + QE under
                ' option 0, or of QL + 2·QE under option 2. Option 1 leaves rQd for col_150.
                If (dati1((7 * j) + 4) = 1) Then
                    resf(j, 6) = 2.0 * resf(j, 11) / datf1(j * 15 + 11)
                Else
                    resf(j, 6) = maxq * (wk0(j, 5) + wk0(j, 6))
                End If
                If (dati1((7 * j) + 3) = 0) Then
                    resf(j, 7) = (1.0 - maxq) * (wk0(j, 5) + wk0(j, 6))
                ElseIf (dati1((7 * j) + 3) = 2) Then
                    resf(j, 7) = (1.0 - maxq) * (wk0(j, 5) + 2.0 * wk0(j, 6))
                End If
            End If
        Next j

        ' Ratios: 22 is the long-term moment over steel plus RC long-term capacity; 23 and 24 are
        ' the short-term moment over the capacities for axial plus and minus seismic. A capacity
        ' not above EP gives 99.99.
        For j = 0 To 1
            If (resf(j, 12) + resf(j, 17)) > EP Then
                resf(j, 22) = resf(j, 3) / (resf(j, 12) + resf(j, 17))
            Else
                resf(j, 22) = 99.99
            End If

            For i = 0 To 1
                If resf(j, 13 + i) + resf(j, 20 + i) > EP Then
                    resf(j, 23 + i) = resf(j, 4) / (resf(j, 13 + i) + resf(j, 20 + i))

                    ' With calc_opt1 = 1 the short-term ratio also adds the biaxial term wk0(j, 7)
                    ' over the cross-direction capacities 33–36.
                    If (calc_opt1 = 1 And (resf(j, 33 + i) + resf(j, 35 + i)) > EP) Then
                        resf(j, 23 + i) += wk0(j, 7) / (resf(j, 33 + i) + resf(j, 35 + i))
                    End If

                Else
                    resf(j, 23 + i) = 99.99
                End If
            Next i

            ' Slots 25–27 change from capacities into load / capacity: QL over 25, sQd over 26 and
            ' rQd over 27; a shear of 12 against 40 gives 0.3.
            For i = 0 To 2
                If resf(j, 25 + i) > EP Then
                    resf(j, 25 + i) = resf(j, 5 + i) / resf(j, 25 + i)
                Else
                    resf(j, 25 + i) = 99.99
                End If
            Next i
        Next j

        ' The biaxial option sums the two long-term ratios and gives both directions the total.
        If (calc_opt1 = 1) Then
            resf(0, 22) += resf(1, 22)
            resf(1, 22) = resf(0, 22)
        End If

        ' Only force slots are converted; the ratios in 22–27, 29 and 30 carry no unit.
        If (unit_si = 1) Then
            For j = 0 To 1
                For i = 0 To 21
                    resf(j, i) = t_to_kn(resf(j, i))
                Next i

                resf(j, 28) = t_to_kn(resf(j, 28))

                For i = 31 To 36
                    resf(j, i) = t_to_kn(resf(j, i))
                Next i

            Next j
        End If

        ' The only write to the caller's datf: the bar-centre distance computed by col_dtf.
        datf10(2) = wk1(0, 2)
        datf10(17) = wk1(1, 2)

        ' err_index slots: 0 counts bending ratios above 1, 1 shear ratios above 1, 2 hoop ratios
        ' below 0.1%, 3 a total steel ratio below 0.8%, 5 main-bar index 0, and 6 a hoop pitch
        ' above 100.
        For j = 0 To 1
            If ud(j) >= 0 Then
                For i = 22 To 24
                    If resf(j, i) > 1.0 Then
                        err_index(0) += 1
                    End If
                Next i

                If (resf(j, 25) > 1.0) Then err_index(1) += 1

                If (100.0 * resf(j, 29) < 0.1) Then err_index(2) += 1

            End If
        Next j

        If (100.0 * resf(0, 30) < 0.8) Then err_index(3) += 1
        If (opt(6) = 0) Then err_index(5) += 1
        If (dati1(2) > 100 Or dati1(9) > 100) Then err_index(6) += 1

        col_150_gen = 1
    End Function

    ''' <summary>
    ''' Snow version of col_150_gen. It uses the same load table without the opt(15) reduction and
    ''' the same steel, bending and shear capacities. It does no input validation and shows no
    ''' messages, computes no sQd or rQd, and forms only ratios 22 and 25. A steel-within-concrete
    ''' failure returns 0 silently. It also sets the module variable calc_opt1 to 0, a change that
    ''' outlasts this call.
    ''' </summary>
    Private Function col_150_snow(ByRef datf10 As Single(), ByRef datf2 As Single(,), ByRef dati1 As Int32(), ByRef dati2 As Int32(), ByRef resf As Single(,), ByRef opt As Int32(), ByRef ud As Int32(), ByRef kei_mat As Int32(), ByVal maxmq As Single(,)) As Int32
        Dim datf1(Dn1max) As Single
        Dim wk0(1, 7), stresshc(1, 6), wk1(1, 5) As Single
        Dim chk, i, j, opts, nmax As Int32

        For j = 0 To Dn1max
            datf1(j) = datf10(j)
        Next j

        If (opt(0) = 1) Then
            datf1(0) = datf1(1)
            datf1(15) = datf1(16)
        End If

        datf1(32) = 1.0

        calc_opt1 = 0

        For j = 0 To 1
            For i = 0 To Rn
                resf(j, i) = 0
            Next i
        Next j

        For j = 0 To 1
            If (dati1(7 * j) < 2) Then dati1(7 * j) = 2
            If (dati1(7 * j + 1) < 2) Then dati1(7 * j + 1) = 2
            If (dati1(7 * j + 2) = 0) Then dati1(7 * j + 2) = 100
        Next j

        If (opt(0) = 1) Then
            If (dati1(0) > dati1(7)) Then
                nmax = dati1(0)
            Else
                nmax = dati1(7)
            End If

            dati1(0) = nmax
            dati1(7) = nmax
        End If

        For j = 0 To 1
            For i = 0 To 7
                wk0(j, i) = 0
            Next i
            If ud(j) = -1 Then Continue For
            wk0(j, 0) = datf1(j * 15 + 3)
            wk0(j, 1) = datf1(j * 15 + 3) + datf1(j * 15 + 4)
            wk0(j, 2) = datf1(j * 15 + 3) - datf1(j * 15 + 4)
            wk0(j, 3) = datf1(j * 15 + 5)
            wk0(j, 4) = datf1(j * 15 + 5) + datf1(j * 15 + 6)
            wk0(j, 5) = datf1(j * 15 + 7)
            wk0(j, 6) = datf1(j * 15 + 8)

            If (opt(3) = 0 And datf1(j * 15 + 13) > EP) Then
                wk0(j, 4) = Math.Abs(wk0(j, 4) - wk0(j, 6) * datf1(j * 15 + 13))
            End If
            If j = 0 Then
                opts = 1
            Else
                opts = 0
            End If
            wk0(j, 7) = datf1(opts * 15 + 5) + datf1(j * 15 + 14)
        Next j

        For j = 0 To 1
            For i = 0 To 7
                wk0(j, i) = kn_to_t(wk0(j, i))
            Next i
        Next j

        For j = 0 To 1
            For i = 0 To 4
                stresshc(j, i) = 0
            Next i
        Next j
        stl_def()
        stl_mat = opt(5)

        For j = 0 To 1
            If (j = 0 And opt(4) = 4) Then Continue For
            If (j = 1 And opt(4) = 3) Then Continue For

            col_151(j, datf1, datf2, dati2, opt, resf, stresshc)


        Next j

        resf(0, 8) = resf(0, 8) + resf(1, 8)
        resf(0, 9) = resf(0, 9) + resf(1, 9)
        resf(1, 8) = resf(0, 8)
        resf(1, 9) = resf(0, 9)

        For j = 0 To 1
            For i = 0 To 3
                wk1(j, i) = 0
            Next i
        Next j
        set_bar_ft1(bar_ft)
        con_use = datf1(30)
        con_use *= 10.0
        dt_s = datf1(31)
        bar_use = opt(6)
        bar_use_s = opt(7)
        con_mat = opt(8)
        col_152(datf1, dati1, opt, resf, ud, kei_mat, wk0, stresshc, wk1)

        chk = 0
        For j = 0 To 1
            If (chk = 0 And ud(j) = 0) Then
                If (stresshc(j, 0) > wk1(j, 1)) Then
                    chk = 1
                ElseIf (stresshc(j, 1) > wk1(j, 0)) Then
                    chk = 2
                End If
            ElseIf (chk = 0 And ud(j) = 1) Then
                If (stresshc(j, 0) > wk1(j, 1)) Then
                    chk = 1
                ElseIf (stresshc(j, 1) > wk1(j, 1)) Then
                    chk = 2
                End If
            End If
        Next j

        If (chk > 0) Then
            col_150_snow = 0
            Exit Function
        End If

        col_153(datf1, dati1, opt, resf, ud, kei_mat, wk0, maxmq, stresshc, wk1)

        For j = 0 To 1
            For i = 0 To 5
                resf(j, i) = wk0(j, i)
            Next i
        Next j

        For j = 0 To 1
            If resf(j, 12) + resf(j, 17) > EP Then
                resf(j, 22) = resf(j, 3) / (resf(j, 12) + resf(j, 17))
            Else
                resf(j, 22) = 99.99
            End If

            If (resf(j, 25) > EP) Then
                resf(j, 25) = resf(j, 5) / resf(j, 25)
            Else
                resf(j, 25) = 99.99
            End If
        Next j

        If (calc_opt1 = 1) Then
            resf(0, 22) += resf(1, 22)
            resf(1, 22) = resf(0, 22)
        End If

        If (unit_si = 1) Then
            For j = 0 To 1
                For i = 0 To 21
                    resf(j, i) = t_to_kn(resf(j, i))
                Next i

                resf(j, 28) = t_to_kn(resf(j, 28))

                For i = 31 To 36
                    resf(j, i) = t_to_kn(resf(j, i))
                Next i

            Next j
        End If

        datf10(2) = wk1(0, 2)
        datf10(17) = wk1(1, 2)

        For j = 0 To 1
            If ud(j) >= 0 Then
                If resf(j, 22) > 1.0 Then err_index(0) += 1
                If (resf(j, 25) > 1.0) Then err_index(1) += 1
            End If
        Next j

        col_150_snow = 1
    End Function

    ''' <summary>
    ''' Steel capacities of direction xy. bh_ai fills stress_a from the four dimensions, and its
    ''' element 0 is used as the area and element 3 as the section modulus. The yield stress comes
    ''' from the grade, taken from stl_40 for flanges over 40 and scaled by a weld factor below 1.
    ''' Writes the scaled dimensions and area to wk0, axial capacities to resf 8 and 9, moment
    ''' capacities to 10 and 11, and the shear capacity to 26 with a copy in 31.
    ''' </summary>
    Private Sub col_151(ByVal xy As Int32, ByRef datf1 As Single(), ByRef datf2 As Single(,), ByRef dati2 As Int32(), ByRef opt As Int32(), ByRef resf As Single(,), ByRef wk0 As Single(,))
        Dim stress_d(4), stress_a(6), sigy, wk As Single
        Dim k As Int32

        For k = 0 To 3
            stress_d(k) = datf2(xy, k)
        Next k
        stress_d(4) = 0.0

        bh_ai(stress_d, stress_a)

        sigy = stl_f(stl_mat)
        If (stress_d(3) > 40) Then sigy = stl_40(stl_mat)


        If (datf1(32) < (1.0 - EP)) Then
            sigy = datf1(32) * sigy
        End If


        ' A T section (y under opt(4) = 1, x under 2) loses one flange from the area: 0.01 × width
        ' × thickness. And binds tighter than Or here.
        If (opt(4) = 1 And xy = 1 Or opt(4) = 2 And xy = 0) Then
            stress_a(0) -= 0.01 * stress_d(1) * stress_d(3)
        End If


        ' opt(9) = 0 replaces the modulus with the flanges only: I = B(H³ − (H − 2tf)³)/12 and Z =
        ' 2I / H. Otherwise a web ratio below 1 removes the ineffective web part, (1 − ratio) × tw
        ' × hw² / 6.
        If (opt(9) = 0) Then

            Dim h, b, btb As Single

            h = 0.1 * stress_d(0)
            b = 0.1 * (stress_d(0) - 2.0 * stress_d(3))
            btb = 0.1 * stress_d(1)

            wk = btb * (h * h * h - b * b * b) / 12.0
            stress_a(3) = 2.0 * wk / h

        ElseIf datf1(33) < (1.0 - EP) Then

            Dim h, b As Single

            h = 0.1 * (stress_d(0) - 2.0 * stress_d(3))
            b = 0.1 * (1.0 - datf1(33)) * stress_d(2)

            stress_a(3) -= b * h * h / 6.0

        End If

        wk0(xy, 0) = 0.1 * stress_d(0)
        wk0(xy, 1) = 0.1 * stress_d(1)
        wk0(xy, 2) = 0.1 * stress_d(3)
        wk0(xy, 3) = 0.1 * stress_d(2)
        wk0(xy, 4) = stress_a(0)

        ' Long-term values are the short-term ones divided by 1.5; the 0.01 rescales the modulus
        ' term.
        resf(xy, 8) = stress_a(0) * sigy / 1.5
        resf(xy, 9) = stress_a(0) * sigy

        resf(xy, 10) = 0.01 * stress_a(3) * sigy / 1.5
        resf(xy, 11) = 0.01 * stress_a(3) * sigy

        ' A snow run raises the long-term slots back to the short-term values.
        If (snow_case > 0) Then
            resf(xy, 8) *= 1.5
            resf(xy, 10) *= 1.5
        End If

        ' Web shear area 0.01 × (H − 2tf) × tw, reduced by the web ratio, times σy / √3 (1.73205).
        wk = 0.01 * (stress_d(0) - 2.0 * stress_d(3)) * stress_d(2)
        If datf1(33) < (1.0 - EP) Then
            wk = datf1(33) * wk
        End If


        resf(xy, 26) = wk * sigy / 1.73205


        ' With steel in one direction only, its flanges also resist shear across: 4/3 × B × tf ×
        ' σy / √3 goes to slot 26 of the other row, for which col_151 is not called.
        If (opt(4) = 3 Or opt(4) = 4) Then
            wk = 1.33333 * wk0(xy, 1) * wk0(xy, 2) * sigy / 1.73205
            If (xy = 0) Then
                resf(1, 26) = wk
            Else
                resf(0, 26) = wk
            End If
        End If

        resf(xy, 31) = resf(xy, 26)

    End Sub

    ''' <summary>
    ''' Combined bending of steel and RC per direction. Here stress is the caller's load table and
    ''' wk0 the steel table from col_151. It sets sizes and cover in wk1 and RC axial capacities in
    ''' 15–19. It splits the axial force between steel and RC to get steel moments (12–14) and RC
    ''' moments (17, 20, 21), repeats the short-term split on the other direction's section (33–36),
    ''' and ends with ultimate moments in 28. Snow runs stop after the long-term part.
    ''' </summary>
    Private Sub col_152(ByRef datf1 As Single(), ByRef dati1 As Int32(), ByRef opt As Int32(), ByRef resf As Single(,), ByRef ud As Int32(), ByRef kei_mat As Int32(), ByRef stress As Single(,), ByRef wk0 As Single(,), ByRef wk1 As Single(,))

        Dim anc, bnc, ant, bnt, con_n As Single
        Dim bn1, bn2, bn3, amq, bmq, qdv, bmu As Single
        Dim fst(1), fs(1), fa(1), maxq As Single
        Dim i, j, bar_i1, bar_i2, xyn As Int32
        Dim fw, wk, w1 As Single

        ' col_dtf must come before the copy below, so that wk1(j, 2) gets the freshly computed
        ' bar-centre distance.
        col_dtf(datf1)

        For j = 0 To 1
            For i = 0 To 2
                wk1(j, i) = datf1((j * 15) + i)
            Next i
        Next j

        ' If the depth is not more than twice the bar-centre distance, no effective depth remains:
        ' the message is shown and the routine returns with the later slots unchanged.
        For j = 0 To 1
            If (wk1(j, 1) - 2.0 * wk1(j, 2) < EP) Then
                err_200("柱の有効せいが確保できません", 0)
                Exit Sub
            End If
        Next j

        ' Concrete allowable stresses Fc/3 and 2Fc/3; Fc = 240 gives 80 and 160.
        fst(0) = con_use / 3.0
        fst(1) = con_use * 2.0 / 3.0


        ' Deformed bars take both stresses from bar_ft by the size's material index. From index 6
        ' (D29) up, without user materials, the long-term value is replaced by 2000 or bar_si(6).
        ' Round bars use row 4 or 5 and shift the size index by 11.
        If (bar_maru(3) = 0) Then
            fs(0) = bar_ft(kei_mat(bar_use), 0)
            If (user_mat = 0 And bar_use >= 6) Then
                If (unit_si = 0 Or unit_conv = 0) Then
                    fs(0) = 2000
                Else
                    fs(0) = bar_si(6)
                End If
            End If

            fs(1) = bar_ft(kei_mat(bar_use), 1)
            bar_i2 = 0

        Else
            If (bar_maru(6) = 1) Then
                bar_i1 = 4
            Else
                bar_i1 = 5
            End If
            fs(0) = bar_ft(bar_i1, 0)
            fs(1) = bar_ft(bar_i1, 1)
            bar_i2 = 11
        End If

        ' Snow checks use the short-term stresses in the long-term slots.
        If (snow_case > 0) Then
            fst(0) = fst(1)
            fs(0) = fs(1)
        End If

        If (opt(0) = 0) Then
            anc = wk1(0, 0) * wk1(0, 1)
        Else
            anc = PI * wk1(0, 1) * wk1(0, 1) / 4.0
        End If
        con_n = get_n(con_use)
        ' A rectangle counts its corner bars once: 4 and 5 bars per face give 2 × (4 + 5) − 4 =
        ' 14. A circle uses the larger stored count.
        If (opt(0) = 0) Then
            bnc = (2 * (dati1(0) + dati1(7)) - 4) * bar_at(bar_i2 + bar_use)
        ElseIf (dati1(0) > dati1(7)) Then
            bnc = dati1(0) * bar_at(bar_i2 + bar_use)
        Else
            bnc = dati1(7) * bar_at(bar_i2 + bar_use)
        End If

        ' fa(j) starts as the steel area relevant to direction j. For an H in that direction it is
        ' the flange area B × tf. Where this direction is a T it is the whole area of the other
        ' direction's steel. With only one steel section, both directions get that section's
        ' flange area.
        If (opt(4) = 0) Then
            fa(0) = wk0(0, 1) * wk0(0, 2)
            fa(1) = wk0(1, 1) * wk0(1, 2)
        ElseIf (opt(4) = 1) Then
            fa(0) = wk0(0, 1) * wk0(0, 2)
            fa(1) = wk0(0, 4)
        ElseIf (opt(4) = 2) Then
            fa(0) = wk0(1, 4)
            fa(1) = wk0(1, 1) * wk0(1, 2)
        ElseIf (opt(4) = 3) Then
            fa(0) = wk0(0, 1) * wk0(0, 2)
            fa(1) = fa(0)
        Else
            fa(1) = wk0(1, 1) * wk0(1, 2)
            fa(0) = fa(1)
        End If

        fa(0) /= anc
        fa(1) /= anc
        ' Transformed area Ac + n × As for the RC axial capacity, with n from get_n.
        w1 = anc + con_n * bnc
        For j = 0 To 1
            ' After division by Ac, fa becomes 1 − 15 × ratio, the factor on the concrete stress;
            ' a ratio of 0.02 gives 0.7.
            fa(j) = 1.0 - 15.0 * fa(j)


            For i = 0 To 1
                ' For each stress level i (0 long-term, 1 short-term): tension capacity 15/18 is
                ' 0.001 × As × fs, and compression 16/19 is 0.001 × the smaller of w1 × fc × fa
                ' and w1 × fs / n.
                resf(j, 15 + 3 * i) = 0.001 * bnc * fs(i)
                fw = w1 * fst(i) * fa(j)
                wk = w1 * fs(i) / con_n
                If wk < fw Then fw = wk
                resf(j, 16 + 3 * i) = 0.001 * fw
            Next i

        Next j

        ' pt for the bending formulas counts one face's bars, or the total for a circle, over Ac.
        For j = 0 To 1
            If (ud(j) <> -1) Then
                wk1(j, 3) = (dati1(7 * j) * bar_at(bar_i2 + bar_use)) / anc
            End If
        Next j

        ' Total steel ratio (bars plus both steel areas over Ac), printed as pg(%) and checked
        ' against 0.8%.
        resf(0, 30) = (bnc + wk0(0, 4) + wk0(1, 4)) / anc
        resf(1, 30) = resf(0, 30)


        ' Long-term pass. Where the direction has its own steel (col_method 0), the steel takes
        ' axial force beyond the RC compression (16) or tension (15) capacity and its moment
        ' capacity shrinks linearly. Otherwise the RC part takes the force and gives moment 17,
        ' while the steel keeps its full capacity 10. RC 100, steel 50 and N = 120 give 0.6 × slot
        ' 10. If N exceeds both, slot 12 stays 0.
        For j = 0 To 1

            maxq = stress(j, 0)
            If (ud(j) <> -1) Then
                If (col_method(j, opt(4)) = 0) Then
                    If (maxq > resf(j, 16)) Then
                        If maxq < (resf(j, 16) + resf(j, 8)) Then
                            resf(j, 12) = resf(j, 10) * (1.0 - (maxq - resf(j, 16)) / resf(j, 8))
                        End If
                    ElseIf maxq < 0.0 And -maxq > resf(j, 15) Then
                        maxq = -maxq
                        If maxq < (resf(j, 15) + resf(j, 8)) Then
                            resf(j, 12) = resf(j, 10) * (1.0 - (maxq - resf(j, 15)) / resf(j, 8))
                        End If
                    Else
                        ' bmu stays 0 when N lies outside col_rna's compression limit amq and
                        ' tension limit bmq.
                        bmu = 0.0
                        If (ud(j) = 0) Then
                            col_rna(wk1(j, 0), wk1(j, 1), wk1(j, 2), fst(0) * fa(j), fs(0), wk1(j, 3), bn1, bn2, bn3, amq, bmq)
                            If (maxq < amq And maxq > bmq) Then
                                col_rma(wk1(j, 0), wk1(j, 1), wk1(j, 2), fst(0) * fa(j), fs(0), wk1(j, 3), maxq, bn1, bn2, bn3, bmu)
                            End If
                        Else
                            col_rna_en(wk1(j, 1), wk1(j, 2), fst(0) * fa(j), fs(0), wk1(j, 3), bn1, bn2, bn3, amq, bmq, qdv)
                            If (maxq < amq And maxq > bmq) Then
                                col_rma_en(wk1(j, 1), wk1(j, 2), fst(0) * fa(j), fs(0), wk1(j, 3), maxq, bn1, bn2, bn3, qdv, bmu)
                            End If
                        End If


                        resf(j, 17) = bmu
                        resf(j, 12) = resf(j, 10)

                    End If

                Else

                    ' A direction without its own steel: while the steel can carry N alone (|N|
                    ' below slot 8), the RC moment at breakpoint force bn2 applies. Beyond that
                    ' only N − slot 8 (or N + slot 8) goes to the RC part. Outside all bands slot
                    ' 17 keeps 0.
                    If (ud(j) = 0) Then
                        col_rna(wk1(j, 0), wk1(j, 1), wk1(j, 2), fst(0) * fa(j), fs(0), wk1(j, 3), bn1, bn2, bn3, amq, bmq)
                        col_rma(wk1(j, 0), wk1(j, 1), wk1(j, 2), fst(0) * fa(j), fs(0), wk1(j, 3), bn2, bn1, bn2, bn3, bmu)
                    Else
                        col_rna_en(wk1(j, 1), wk1(j, 2), fst(0) * fa(j), fs(0), wk1(j, 3), bn1, bn2, bn3, amq, bmq, qdv)
                        col_rma_en(wk1(j, 1), wk1(j, 2), fst(0) * fa(j), fs(0), wk1(j, 3), bn2, bn1, bn2, bn3, qdv, bmu)
                    End If

                    If (-resf(j, 8) < maxq And maxq < resf(j, 8)) Then
                        resf(j, 17) = bmu

                    ElseIf (resf(j, 8) < maxq And maxq < resf(j, 8) + resf(j, 16)) Then
                        If (ud(j) = 0) Then
                            col_rma(wk1(j, 0), wk1(j, 1), wk1(j, 2), fst(0) * fa(j), fs(0), wk1(j, 3), maxq - resf(j, 8), bn1, bn2, bn3, bmu)
                        Else
                            col_rma_en(wk1(j, 1), wk1(j, 2), fst(0) * fa(j), fs(0), wk1(j, 3), maxq - resf(j, 8), bn1, bn2, bn3, qdv, bmu)
                        End If
                        resf(j, 17) = bmu

                    ElseIf (-resf(j, 8) - resf(j, 15) < maxq And maxq < -resf(j, 8)) Then
                        If (ud(j) = 0) Then
                            col_rma(wk1(j, 0), wk1(j, 1), wk1(j, 2), fst(0) * fa(j), fs(0), wk1(j, 3), maxq + resf(j, 8), bn1, bn2, bn3, bmu)
                        Else
                            col_rma_en(wk1(j, 1), wk1(j, 2), fst(0) * fa(j), fs(0), wk1(j, 3), maxq + resf(j, 8), bn1, bn2, bn3, qdv, bmu)
                        End If
                        resf(j, 17) = bmu

                    End If
                End If
            End If

        Next j

        If snow_case > 0 Then
            Exit Sub
        End If


        ' Short-term pass, same scheme with short-term stresses, for axial plus (i = 0) and minus
        ' (i = 1) seismic. Steel moments go to 13/14 and RC moments to 20/21.
        For j = 0 To 1
            For i = 0 To 1
                maxq = stress(j, 1 + i)
                If (ud(j) <> -1) Then

                    If (col_method(j, opt(4)) = 0) Then
                        If (maxq > resf(j, 19)) Then
                            If maxq < (resf(j, 19) + resf(j, 9)) Then
                                resf(j, 13 + i) = resf(j, 11) * (1.0 - (maxq - resf(j, 19)) / resf(j, 9))
                            End If
                        ElseIf maxq < 0.0 And -maxq > resf(j, 18) Then
                            maxq = -maxq
                            If maxq < (resf(j, 18) + resf(j, 9)) Then
                                resf(j, 13 + i) = resf(j, 11) * (1.0 - (maxq - resf(j, 18)) / resf(j, 9))
                            End If
                        Else
                            bmu = 0.0
                            If (ud(j) = 0) Then
                                col_rna(wk1(j, 0), wk1(j, 1), wk1(j, 2), fst(1) * fa(j), fs(1), wk1(j, 3), bn1, bn2, bn3, amq, bmq)
                                If (maxq < amq And maxq > bmq) Then
                                    col_rma(wk1(j, 0), wk1(j, 1), wk1(j, 2), fst(1) * fa(j), fs(1), wk1(j, 3), maxq, bn1, bn2, bn3, bmu)
                                End If
                            Else
                                col_rna_en(wk1(j, 1), wk1(j, 2), fst(1) * fa(j), fs(1), wk1(j, 3), bn1, bn2, bn3, amq, bmq, qdv)
                                If (maxq < amq And maxq > bmq) Then
                                    col_rma_en(wk1(j, 1), wk1(j, 2), fst(1) * fa(j), fs(1), wk1(j, 3), maxq, bn1, bn2, bn3, qdv, bmu)
                                End If
                            End If

                            resf(j, 20 + i) = bmu
                            resf(j, 13 + i) = resf(j, 11)

                        End If

                    Else

                        If (ud(j) = 0) Then
                            col_rna(wk1(j, 0), wk1(j, 1), wk1(j, 2), fst(1) * fa(j), fs(1), wk1(j, 3), bn1, bn2, bn3, amq, bmq)
                            col_rma(wk1(j, 0), wk1(j, 1), wk1(j, 2), fst(1) * fa(j), fs(1), wk1(j, 3), bn2, bn1, bn2, bn3, bmu)
                        Else
                            col_rna_en(wk1(j, 1), wk1(j, 2), fst(1) * fa(j), fs(1), wk1(j, 3), bn1, bn2, bn3, amq, bmq, qdv)
                            col_rma_en(wk1(j, 1), wk1(j, 2), fst(1) * fa(j), fs(1), wk1(j, 3), bn2, bn1, bn2, bn3, qdv, bmu)
                        End If

                        If (-resf(j, 9) < maxq And maxq < resf(j, 9)) Then
                            resf(j, 20 + i) = bmu

                        ElseIf (resf(j, 9) < maxq And maxq < resf(j, 9) + resf(j, 19)) Then
                            If (ud(j) = 0) Then
                                col_rma(wk1(j, 0), wk1(j, 1), wk1(j, 2), fst(1) * fa(j), fs(1), wk1(j, 3), maxq - resf(j, 9), bn1, bn2, bn3, bmu)
                            Else
                                col_rma_en(wk1(j, 1), wk1(j, 2), fst(1) * fa(j), fs(1), wk1(j, 3), maxq - resf(j, 9), bn1, bn2, bn3, qdv, bmu)
                            End If

                            resf(j, 20 + i) = bmu

                        ElseIf (-resf(j, 9) - resf(j, 18) < maxq And maxq < -resf(j, 9)) Then
                            If (ud(j) = 0) Then
                                col_rma(wk1(j, 0), wk1(j, 1), wk1(j, 2), fst(1) * fa(j), fs(1), wk1(j, 3), maxq + resf(j, 9), bn1, bn2, bn3, bmu)
                            Else
                                col_rma_en(wk1(j, 1), wk1(j, 2), fst(1) * fa(j), fs(1), wk1(j, 3), maxq + resf(j, 9), bn1, bn2, bn3, qdv, bmu)
                            End If
                            resf(j, 20 + i) = bmu

                        End If

                    End If
                End If

            Next i
            wk1(j, 4) = fst(1) * fa(j)
            wk1(j, 5) = fs(1)
        Next j


        ' Cross-direction pass for the biaxial option: direction j's short-term axial is checked
        ' on the other direction's section, giving steel moments 33/34 and RC moments 35/36 in row
        ' j.
        For j = 0 To 1

            If j = 0 Then
                xyn = 1
            Else
                xyn = 0
            End If

            For i = 0 To 1
                maxq = stress(j, 1 + i)
                If (ud(xyn) <> -1) Then

                    If (col_method(xyn, opt(4)) = 0) Then
                        If (maxq > resf(xyn, 19)) Then
                            If maxq < (resf(xyn, 19) + resf(xyn, 9)) Then
                                resf(j, 33 + i) = resf(xyn, 11) * (1.0 - (maxq - resf(xyn, 19)) / resf(xyn, 9))
                            End If
                        ElseIf maxq < 0.0 And -maxq > resf(xyn, 18) Then
                            maxq = -maxq
                            If maxq < (resf(xyn, 18) + resf(xyn, 9)) Then
                                resf(j, 33 + i) = resf(xyn, 11) * (1.0 - (maxq - resf(xyn, 18)) / resf(xyn, 9))
                            End If
                        Else
                            bmu = 0.0
                            If (ud(xyn) = 0) Then
                                col_rna(wk1(xyn, 0), wk1(xyn, 1), wk1(xyn, 2), fst(1) * fa(xyn), fs(1), wk1(xyn, 3), bn1, bn2, bn3, amq, bmq)
                                If (maxq < amq And maxq > bmq) Then
                                    col_rma(wk1(xyn, 0), wk1(xyn, 1), wk1(xyn, 2), fst(1) * fa(xyn), fs(1), wk1(xyn, 3), maxq, bn1, bn2, bn3, bmu)
                                End If
                            Else
                                col_rna_en(wk1(xyn, 1), wk1(xyn, 2), fst(1) * fa(xyn), fs(1), wk1(xyn, 3), bn1, bn2, bn3, amq, bmq, qdv)
                                If (maxq < amq And maxq > bmq) Then
                                    col_rma_en(wk1(xyn, 1), wk1(xyn, 2), fst(1) * fa(xyn), fs(1), wk1(xyn, 3), maxq, bn1, bn2, bn3, qdv, bmu)
                                End If
                            End If

                            resf(j, 35 + i) = bmu
                            resf(j, 33 + i) = resf(xyn, 11)
                        End If
                    Else

                        If (ud(xyn) = 0) Then
                            col_rna(wk1(xyn, 0), wk1(xyn, 1), wk1(xyn, 2), fst(1) * fa(xyn), fs(1), wk1(xyn, 3), bn1, bn2, bn3, amq, bmq)
                            col_rma(wk1(xyn, 0), wk1(xyn, 1), wk1(xyn, 2), fst(1) * fa(xyn), fs(1), wk1(xyn, 3), bn2, bn1, bn2, bn3, bmu)
                        Else
                            col_rna_en(wk1(xyn, 1), wk1(xyn, 2), fst(1) * fa(xyn), fs(1), wk1(xyn, 3), bn1, bn2, bn3, amq, bmq, qdv)
                            col_rma_en(wk1(xyn, 1), wk1(xyn, 2), fst(1) * fa(xyn), fs(1), wk1(xyn, 3), bn2, bn1, bn2, bn3, qdv, bmu)
                        End If


                        If (-resf(xyn, 9) < maxq And maxq < resf(xyn, 9)) Then

                            resf(j, 35 + i) = bmu

                        ElseIf (resf(xyn, 9) < maxq And maxq < resf(xyn, 9) + resf(xyn, 19)) Then
                            If (ud(xyn) = 0) Then
                                col_rma(wk1(xyn, 0), wk1(xyn, 1), wk1(xyn, 2), fst(1) * fa(xyn), fs(1), wk1(xyn, 3), maxq - resf(xyn, 9), bn1, bn2, bn3, bmu)
                            Else
                                col_rma_en(wk1(xyn, 1), wk1(xyn, 2), fst(1) * fa(xyn), fs(1), wk1(xyn, 3), maxq - resf(xyn, 9), bn1, bn2, bn3, qdv, bmu)
                            End If
                            resf(j, 35 + i) = bmu

                        ElseIf (-resf(xyn, 9) - resf(xyn, 18) < maxq And maxq < -resf(xyn, 9)) Then
                            If (ud(xyn) = 0) Then
                                col_rma(wk1(xyn, 0), wk1(xyn, 1), wk1(xyn, 2), fst(1) * fa(xyn), fs(1), wk1(xyn, 3), maxq + resf(xyn, 9), bn1, bn2, bn3, bmu)
                            Else
                                col_rma_en(wk1(xyn, 1), wk1(xyn, 2), fst(1) * fa(xyn), fs(1), wk1(xyn, 3), maxq + resf(xyn, 9), bn1, bn2, bn3, qdv, bmu)
                            End If
                            resf(j, 35 + i) = bmu

                        End If

                    End If
                End If

            Next i

        Next j

        ' Ultimate moments for rQd option 1. A rectangle uses b and D and a tension area of bars
        ' per face × bar area. A circle uses an equivalent square of side √(πD²/4) and counts 2
        ' bars up to 4, plus a quarter of the rest; 12 bars give 2 + 8/4 = 4.
        For j = 0 To 1

            If (dati1(j * 7 + 3) = 1 And Not (ud(j) = -1)) Then


                If (ud(j) = 0) Then
                    bnc = wk1(j, 0)
                    bnt = wk1(j, 1)
                    ant = dati1(j * 7) * bar_at(bar_i2 + bar_use)
                Else
                    bnc = Math.Sqrt(PI * wk1(j, 1) * wk1(j, 1) / 4.0)

                    bnt = bnc
                    If (dati1(j * 7) <= 4) Then
                        w1 = 2
                    Else
                        w1 = 2.0 + (dati1(j * 7) - 4) / 4.0
                    End If
                    ant = w1 * bar_at(bar_i2 + bar_use)
                End If

                ' The larger short-term axial force is used, capped at the RC compression
                ' capacity, and multiplied by 1000 before entering the formula.
                If (stress(j, 1) > stress(j, 2)) Then
                    wk = stress(j, 1)
                Else
                    wk = stress(j, 2)
                End If

                If (wk > resf(j, 19)) Then wk = resf(j, 19)

                wk *= 1000.0
                ' Up to N = 0.4·b·D·Fc: 0.8·at·σy·D + 0.5·N·D·(1 − N/(b·D·Fc)). Beyond it:
                ' 0.8·at·σy·D + 0.12·b·D²·Fc. The two meet at the limit, since 0.5 × 0.4 × 0.6 =
                ' 0.12.
                If wk <= (0.4 * bnc * bnt * con_use) Then
                    resf(j, 28) = 0.8 * ant * fs(1) * bnt + 0.5 * wk * bnt * (1.0 - wk / (bnc * bnt * con_use))
                Else
                    resf(j, 28) = 0.8 * ant * fs(1) * bnt + 0.12 * bnc * bnt * bnt * con_use
                End If
                resf(j, 28) *= 0.00001
            End If
        Next j

    End Sub

    ''' <summary>
    ''' Shear capacities; as in col_152, stress is the load table and wk0 the steel table. For each
    ''' direction it computes the long-term concrete capacity in 25, reduced where crossing steel
    ''' blocks the width and raised by the steel's own contribution. It then computes the hoop ratio
    ''' in 29 and the RC short-term capacity from col_rqa in 27 and 32. Snow runs stop after slot
    ''' 25.
    ''' </summary>
    Private Sub col_153(ByRef datf1 As Single(), ByRef dati1 As Int32(), ByRef opt As Int32(), ByRef resf As Single(,), ByRef ud As Int32(), ByRef kei_mat As Int32(), ByRef stress As Single(,), ByRef maxmq As Single(,), ByRef wk0 As Single(,), ByRef wk1 As Single(,))

        Dim w2, bar_s, bnc, bnt As Single
        Dim fa(1) As Single
        Dim bar_i, j As Int32
        Dim fw, qi, w1, qc, qo, wk As Single
        Dim fst(1) As Single

        ' fa(j) is the unblocked share of the width, (b − crossing steel depth) / b. Half the
        ' flange is also removed where the crossing steel is a T, and a single steel section is
        ' subtracted by depth or by flange width depending on direction.
        If (opt(4) = 0) Then
            fa(0) = wk1(0, 0) - wk0(1, 0)
            fa(1) = wk1(1, 0) - wk0(0, 0)
        ElseIf (opt(4) = 1) Then
            fa(0) = wk1(0, 0) - wk0(1, 0) - 0.5 * wk0(0, 1)
            fa(1) = wk1(1, 0) - wk0(0, 0)
        ElseIf (opt(4) = 2) Then
            fa(0) = wk1(0, 0) - wk0(1, 0)
            fa(1) = wk1(1, 0) - wk0(0, 0) - 0.5 * wk0(1, 1)
        ElseIf (opt(4) = 3) Then
            fa(0) = wk1(0, 0) - wk0(0, 1)
            fa(1) = wk1(1, 0) - wk0(0, 0)
        Else
            fa(0) = wk1(0, 0) - wk0(1, 0)
            fa(1) = wk1(1, 0) - wk0(1, 1)
        End If

        fa(0) /= wk1(0, 0)
        fa(1) /= wk1(1, 0)

        ' con_fs fills the two concrete stresses used below, index 0 long-term and 1 short-term.
        con_fs(fst)

        If snow_case > 0 Then fst(0) = fst(1)

        For j = 0 To 1

            If ud(j) <> -1 Then
                '<コンクリート検定>
                If (ud(j) = 0) Then
                    wk = wk1(j, 0)
                    qi = wk1(j, 1)
                Else
                    wk = Math.Sqrt(PI * wk1(j, 1) * wk1(j, 1) / 4.0)
                    qi = wk
                End If
                w1 = wk1(j, 2)

                ' w2 = 4 / (M/(Q·d) + 1), clamped to 1–2, with d = depth − bar-centre distance
                ' scaled by 0.01: M/(Q·d) = 1 gives 2 and 3 gives 1. With no long-term shear it
                ' stays 1. It is then capped at 3 × fa.
                w2 = 1.0
                If (maxmq(j, 1) > EP) Then
                    w2 = (maxmq(j, 0) / (maxmq(j, 1) * 0.01 * (qi - w1)))
                    w2 = 4.0 / (w2 + 1.0)

                    If w2 < 1.0 Then
                        w2 = 1.0
                    ElseIf w2 > 2.0 Then
                        w2 = 2.0
                    End If
                End If

                If fa(j) < w2 / 3.0 Then
                    w2 = 3.0 * fa(j)
                End If
                ' qc = b × j with j = 7/8 of the effective depth. A rectangle uses its width and a
                ' circle the equivalent square side.
                qc = (wk * (qi - w1) * 7.0 / 8.0)

                ' Steel contribution fw: along the direction's own steel 15 × tw × (H − tf) /
                ' (b·j); otherwise 20 × B × tf / (b·j). The capacity is 0.001 × (1 + fw) × b·j ×
                ' w2 × fc.
                If (opt(4) < 3) Or (opt(4) = 3 And j = 0) Or (opt(4) = 4 And j = 1) Then
                    fw = 15.0 * wk0(j, 3) * (wk0(j, 0) - wk0(j, 2)) / qc
                Else
                    fw = 20.0 * wk0(j, 1) * wk0(j, 2) / qc
                End If


                resf(j, 25) = 0.001 * (1.0 + fw) * qc * w2 * fst(0)
            End If
        Next j
        If (snow_case > 0) Then Exit Sub


        ' Hoop area and strength follow the main-bar size rules. Hoops above MAX_STD_BAR take both
        ' from hi_bar_data, with the strength ×10 when unit_si and unit_conv are both set. Without
        ' user materials in the other unit mode the strength is 3000.
        If (bar_maru(4) = 0) Then
            bar_i = 0
        Else
            bar_i = 11
        End If

        ' Hoop sizes above MAX_STD_BAR select row bar_use_s - MAX_STD_BAR of hi_bar_data; others
        ' use the normal tables, with R sizes from index 11.
        If (bar_use_s > MAX_STD_BAR) Then
            bar_s = hi_bar_data(bar_use_s - MAX_STD_BAR, 1)
        Else
            bar_s = bar_at(bar_i + bar_use_s)
        End If

        If bar_use_s > MAX_STD_BAR Then
            If unit_si = 0 Or unit_conv = 0 Then
                qc = hi_bar_data(bar_use_s - MAX_STD_BAR, 3)
            Else
                qc = 10.0 * hi_bar_data(bar_use_s - MAX_STD_BAR, 3)
            End If

        ElseIf user_mat = 0 Then
            If unit_si = 0 Or unit_conv = 0 Then
                qc = 3000
            Else
                If (bar_maru(4) = 0) Then
                    qc = bar_ft(kei_mat(bar_use_s), 1)
                ElseIf (bar_maru(6) < 2) Then
                    qc = bar_ft(4, 1)
                Else
                    qc = bar_ft(5, 1)
                End If
            End If
        Else
            qc = bar_ft(kei_mat(bar_use_s), 1)
        End If

        For j = 0 To 1
            If (ud(j) <> -1) Then
                If (ud(j) = 0) Then
                    bnc = wk1(j, 0)
                    bnt = wk1(j, 1)
                    ' pw = legs × hoop area / (0.1 × b × pitch). Two legs of 0.71 at pitch 100
                    ' across b = 60 give 1.42 / 600 ≈ 0.0024, printed as 0.24%.
                    resf(j, 29) = dati1(7 * j + 1) * bar_s / (0.1 * bnc * dati1(7 * j + 2))
                Else
                    bnc = Math.Sqrt(PI * wk1(j, 1) * wk1(j, 1) / 4.0)
                    bnt = bnc
                    resf(j, 29) = dati1(7 * j + 1) * bar_s / (0.1 * bnc * dati1(7 * j + 2))
                End If

                Call col_rqa(bnc, bnt, wk1(j, 2), fa(j), fst(1), qc, resf(j, 29), qo)

                ' A zero capacity leaves slot 27 at 0, which col_150_gen turns into 99.99; slot 32
                ' keeps the raw value for col_150.
                If qo > EP Then resf(j, 27) = qo
                resf(j, 32) = qo
            End If

        Next

    End Sub

    ''' <summary>
    ''' Bottom check for a non-embedded base, on local copies. Slots 9/10 and 24/25 take the plate
    ''' widths and bolt spacings, dati slots 1 and 8 the bolt counts with pitches zeroed, and opt(9)
    ''' and opt(10) become the bolt diameter and bolt grade. It validates, builds loads with QL + QE
    ''' in slot 6, and runs col_151_base, col_152_base and col_153_base. The results are then mapped
    ''' into resf0 in the layout col_150 and col_181 read for the bottom. Returns 1, or 0 for
    ''' rejected data.
    ''' </summary>
    Private Function col_150_base(ByRef datf10 As Single(), ByRef datf20 As Single(,), ByRef dati10 As Int32(), ByRef dati20 As Int32(), ByRef resf0 As Single(,), ByRef opt0 As Int32(), ByRef ud As Int32(), ByRef kei_mat As Int32()) As Int32
        Dim datf1(Dn1max), datf2(1, 7), resf(1, Rn) As Single
        Dim dati1(Sn1max), dati2(5), opt(Optmax) As Int32
        Dim wk0(1, 7), stresshc(1, 6), wk1(1, 4) As Single
        Dim i, j, cdt, opts As Int32

        For j = 0 To Dn1max
            datf1(j) = datf10(j)
        Next j

        For j = 0 To 1
            datf1(j * 15 + 9) = datf20(j, 5)
            datf1(j * 15 + 10) = datf20(j, 6)
        Next

        For j = 0 To 1
            For i = 0 To 3
                datf2(j, i) = datf20(j, i)
            Next i
        Next j

        For j = 0 To Sn1max
            dati1(j) = dati10(j)
        Next j
        dati1(1) = dati20(2)
        dati1(8) = dati20(3)
        dati1(2) = 0
        dati1(9) = 0

        For j = 0 To 5
            dati2(j) = dati20(j)
        Next j

        For j = 0 To Optmax
            opt(j) = opt0(j)
        Next j
        opt(9) = opt(11)
        opt(10) = opt(12)
        For j = 0 To 1
            For i = 0 To Rn
                resf(j, i) = 0
            Next i
        Next j

        cdt = 0

        '<データチェック>

        For j = 0 To 1

            If (ud(j) = 0) Then
                If (datf1(j * 15) < EP Or datf1(j * 15 + 1) < EP) Then cdt = 1
            ElseIf (ud(j) = 1) Then
                If (datf1(j * 15 + 1) < EP) Then cdt = 1
            End If

            If (ud(j) = -1 Or cdt <> 0) Then Continue For

            If (j = 0 And opt(4) = 4) Then Continue For
            If (j = 1 And opt(4) = 3) Then Continue For


            If (dati2(j) <> 3) Then
                If (dati2(2 + j) = 0) Then cdt = 2
            Else
                For i = 0 To 3
                    If datf2(j, i) < EP Then cdt = 2
                Next i
            End If
        Next j

        ' Base tests: concrete strength, plate width in both directions, bolt spacing in both
        ' directions and a positive bolt diameter, reported as the base-plate width, bolt spacing
        ' and bolt diameter labels.
        If (cdt = 0) Then
            If (datf1(30) < EP) Then
                cdt = 3
            ElseIf (datf1(9) < EP Or datf1(24) < EP) Then
                cdt = 4
            ElseIf (datf1(10) < EP Or datf1(25) < EP) Then
                cdt = 5
            ElseIf (opt(9) <= 0) Then
                cdt = 6
            End If
        End If

        If (cdt > 0) Then
            Select Case cdt
                Case 1 : err_300("コンクリート断面サイズ")
                Case 2 : err_300("鉄骨部材サイズ")
                Case 3 : err_300("コンクリート強度")
                Case 4 : err_300("ベースプレートの幅")
                Case 5 : err_300("アンカーボルトの間隔")
                Case 6 : err_300("アンカーボルトの径")
            End Select
            col_150_base = 0
            Exit Function
        End If

        ' Bars per face and bolts per side below 2 become 2; no pitch default is set here.
        For j = 0 To 1
            If (dati1(7 * j) < 2) Then dati1(7 * j) = 2
            If (dati1(7 * j + 1) < 2) Then dati1(7 * j + 1) = 2
        Next j

        If (opt(0) = 1) Then
            If (dati1(0) > dati1(7)) Then
                i = dati1(0)
            Else
                i = dati1(7)
            End If
            If (i < 8) Then
                err_200("円形柱の最低鉄筋本数は8本です", 0)
                col_150_base = 0
                Exit Function
            End If
            dati1(0) = i
            dati1(7) = i
        End If

        For j = 0 To 1
            For i = 0 To 7
                wk0(j, i) = 0.0
            Next i
            If (ud(j) = -1) Then Continue For

            wk0(j, 0) = datf1(j * 15 + 3)
            wk0(j, 1) = datf1(j * 15 + 3) + datf1(j * 15 + 4)
            wk0(j, 2) = datf1(j * 15 + 3) - datf1(j * 15 + 4)
            wk0(j, 3) = datf1(j * 15 + 5)
            wk0(j, 4) = datf1(j * 15 + 5) + datf1(j * 15 + 6)
            wk0(j, 5) = datf1(j * 15 + 7)
            ' Slot 6 holds QL + QE here rather than QE alone, and the face reduction uses the raw
            ' seismic shear.
            wk0(j, 6) = datf1(j * 15 + 7) + datf1(j * 15 + 8)
            If (opt(3) = 0 And datf1(j * 15 + 13) > EP) Then
                wk0(j, 4) = Math.Abs(wk0(j, 4) - datf1(j * 15 + 8) * datf1(j * 15 + 13))
            End If
            If (j = 0) Then
                opts = 1
            Else
                opts = 0
            End If
            wk0(j, 7) = datf1(opts * 15 + 5) + datf1(j * 15 + 14)

        Next j
        For j = 0 To 1
            For i = 0 To 7
                wk0(j, i) = kn_to_t(wk0(j, i))
            Next i
        Next j

        For j = 0 To 1
            For i = 0 To 4
                stresshc(j, i) = 0
            Next i
        Next j
        stl_def()
        For j = 0 To 1
            If (j = 0 And opt(4) = 4) Then Continue For
            If (j = 1 And opt(4) = 3) Then Continue For
            col_151_base(j, datf1, datf2, dati2, opt, resf, stresshc)
        Next j
        For j = 0 To 1
            For i = 0 To 4
                wk1(j, i) = 0
            Next i
        Next j

        set_bar_ft1(bar_ft)
        con_use = datf1(30)
        con_use *= 10.0
        dt_s = datf1(31)
        bar_use = opt(6)
        bar_use_s = opt(7)
        con_mat = opt(8)

        ' col_152_base writes its sizes into wk1 through the shared array, which the width check
        ' below reads.
        col_152_base(datf1, dati1, opt, resf, ud, kei_mat, wk0, stresshc, wk1)

        '短期時ベースプレート幅のチェック
        If datf1(9) > wk1(0, 1) Or datf1(24) > wk1(0, 0) Then
            err_200("ベースプレートの幅がコンクリート断面より大きい", 0)
            col_150_base = 0
            Exit Function
        End If


        col_153_base(datf1, dati1, opt, resf, ud, kei_mat, wk0, wk1)

        For j = 0 To 1
            For i = 0 To 6
                resf(j, i) = wk0(j, i)
            Next i
        Next j

        If (unit_si = 1) Then
            For j = 0 To 1
                For i = 0 To 26
                    resf(j, i) = t_to_kn(resf(j, i))
                Next i
                For i = 32 To 35
                    resf(j, i) = t_to_kn(resf(j, i))
                Next i
            Next j
        End If

        datf10(2) = wk1(0, 2)
        datf10(17) = wk1(1, 2)

        For j = 0 To 1
            For i = 0 To Rn
                resf0(j, i) = 0
            Next i
        Next j

        ' Mapping to the bottom layout: loads to 0–5 and the short-term shear to 7. The smy parts
        ' go to 13/14 and the rmy parts to 20/21. Ratios 27–30 go to 22–25 and shear ratio 31 to
        ' 27. The larger rmy goes to 28 for rQd, the bar ratio to 30, and the short-term shear
        ' terms 25/26 to 31/32.
        For j = 0 To 1
            If (ud(j) <> -1) Then
                For i = 0 To 5
                    resf0(j, i) = resf(j, i)
                Next i

                resf0(j, 7) = resf(j, 6)
                resf0(j, 13) = resf(j, 32)
                resf0(j, 14) = resf(j, 34)
                resf0(j, 20) = resf(j, 33)
                resf0(j, 21) = resf(j, 35)


                For i = 22 To 25
                    resf0(j, i) = resf(j, i + 5)
                Next i
                resf0(j, 27) = resf(j, 31)
                If (resf(j, 33) > resf(j, 35)) Then
                    resf0(j, 28) = resf(j, 33)
                Else
                    resf0(j, 28) = resf(j, 35)
                End If
                resf0(j, 30) = wk1(j, 4)
                resf0(j, 31) = resf(j, 25)
                resf0(j, 32) = resf(j, 26)


                ' The biaxial option adds the cross-direction ratios 36/37 to the short-term
                ' bending ratios.
                If calc_opt1 = 1 Then
                    resf0(j, 23) += resf(j, 36)
                    resf0(j, 24) += resf(j, 37)
                End If
            End If
        Next j

        If (calc_opt1 = 1) Then
            resf0(0, 22) += resf0(1, 22)
            resf0(1, 22) = resf0(0, 22)
        End If


        For j = 0 To 1
            If (ud(j) >= 0) Then


                For i = 22 To 24
                    If resf0(j, i) > 1.0 Then
                        err_index(0) += 1
                    End If
                Next i

                If resf0(j, 25) > 1.0 Then err_index(1) += 1

            End If
        Next j

        If (100.0 * resf0(0, 30) < 0.8) Then err_index(3) += 1

        col_150_base = 1
    End Function

    ''' <summary>
    ''' Snow base check: the same preparation as col_150_base, without validation or the plate-width
    ''' check. col_152_base computes only the long-term set in snow runs. The mapping is shorter:
    ''' loads, the shear to 7, the long-term bending ratio to 22 and the long-term shear ratio to
    ''' 25.
    ''' </summary>
    Private Function col_150_base_snow(ByRef datf10 As Single(), ByRef datf20 As Single(,), ByRef dati10 As Int32(), ByRef dati20 As Int32(), ByRef resf0 As Single(,), ByRef opt0 As Int32(), ByRef ud As Int32(), ByRef kei_mat As Int32()) As Int32
        Dim datf1(Dn1max), datf2(1, 7), resf(1, Rn) As Single
        Dim dati1(Sn1max), dati2(5), opt(Optmax) As Int32
        Dim wk0(1, 7), stresshc(1, 6), wk1(1, 4) As Single
        Dim i, j, opts As Int32

        For j = 0 To Dn1max
            datf1(j) = datf10(j)
        Next j

        For j = 0 To 1
            datf1(j * 15 + 9) = datf20(j, 5)
            datf1(j * 15 + 10) = datf20(j, 6)
        Next

        For j = 0 To 1
            For i = 0 To 3
                datf2(j, i) = datf20(j, i)
            Next i
        Next j

        For j = 0 To Sn1max
            dati1(j) = dati10(j)
        Next j
        dati1(1) = dati20(2)
        dati1(8) = dati20(3)
        dati1(2) = 0
        dati1(9) = 0

        For j = 0 To 5
            dati2(j) = dati20(j)
        Next j

        For j = 0 To Optmax
            opt(j) = opt0(j)
        Next j
        opt(9) = opt(11)
        opt(10) = opt(12)

        For j = 0 To 1
            For i = 0 To Rn
                resf(j, i) = 0
            Next i
        Next j

        For j = 0 To 1
            If (dati1(7 * j) < 2) Then dati1(7 * j) = 2
            If (dati1(7 * j + 1) < 2) Then dati1(7 * j + 1) = 2
        Next j

        For j = 0 To 1
            For i = 0 To 7
                wk0(j, i) = 0.0
            Next i
            If (ud(j) = -1) Then Continue For

            wk0(j, 0) = datf1(j * 15 + 3)
            wk0(j, 1) = datf1(j * 15 + 3) + datf1(j * 15 + 4)
            wk0(j, 2) = datf1(j * 15 + 3) - datf1(j * 15 + 4)
            wk0(j, 3) = datf1(j * 15 + 5)
            wk0(j, 4) = datf1(j * 15 + 5) + datf1(j * 15 + 6)
            wk0(j, 5) = datf1(j * 15 + 7)
            wk0(j, 6) = datf1(j * 15 + 7) + datf1(j * 15 + 8)
            If (opt(3) = 0 And datf1(j * 15 + 13) > EP) Then
                wk0(j, 4) = Math.Abs(wk0(j, 4) - datf1(j * 15 + 8) * datf1(j * 15 + 13))
            End If
            If (j = 0) Then
                opts = 1
            Else
                opts = 0
            End If
            wk0(j, 7) = datf1(opts * 15 + 5) + datf1(j * 15 + 14)

        Next j
        For j = 0 To 1
            For i = 0 To 7
                wk0(j, i) = kn_to_t(wk0(j, i))
            Next i
        Next j

        For j = 0 To 1
            For i = 0 To 4
                stresshc(j, i) = 0
            Next i
        Next j
        stl_def()

        For j = 0 To 1
            If (j = 0 And opt(4) = 4) Then Continue For
            If (j = 1 And opt(4) = 3) Then Continue For
            col_151_base(j, datf1, datf2, dati2, opt, resf, stresshc)
        Next j

        For j = 0 To 1
            For i = 0 To 4
                wk1(j, i) = 0
            Next i
        Next j

        set_bar_ft1(bar_ft)
        con_use = datf1(30)
        con_use *= 10.0
        dt_s = datf1(31)
        bar_use = opt(6)
        bar_use_s = opt(7)
        con_mat = opt(8)

        col_152_base(datf1, dati1, opt, resf, ud, kei_mat, wk0, stresshc, wk1)
        col_153_base(datf1, dati1, opt, resf, ud, kei_mat, wk0, wk1)


        For j = 0 To 1
            For i = 0 To 6
                resf(j, i) = wk0(j, i)
            Next i
        Next j

        If (unit_si = 1) Then
            For j = 0 To 1
                For i = 0 To 26
                    resf(j, i) = t_to_kn(resf(j, i))
                Next i
                For i = 32 To 35
                    resf(j, i) = t_to_kn(resf(j, i))
                Next i
            Next j
        End If

        datf10(2) = wk1(0, 2)
        datf10(17) = wk1(1, 2)

        For j = 0 To 1
            For i = 0 To Rn
                resf0(j, i) = 0
            Next i
        Next j

        For j = 0 To 1
            If (ud(j) <> -1) Then
                For i = 0 To 5
                    resf0(j, i) = resf(j, i)
                Next i
                resf0(j, 7) = resf(j, 6)
                resf0(j, 22) = resf(j, 27)
                resf0(j, 25) = resf(j, 30)
            End If
        Next j

        If (calc_opt1 = 1) Then
            resf0(0, 22) += resf0(1, 22)
            resf0(1, 22) = resf0(0, 22)
        End If



        For j = 0 To 1
            If (ud(j) >= 0) Then
                For i = 22 To 24
                    If (resf0(j, i) > 1.0) Then
                        err_index(0) += 1
                    End If
                Next i
                If (resf0(j, 25) > 1.0) Then err_index(1) += 1
            End If
        Next j

        col_150_base_snow = 1
    End Function

    ''' <summary>
    ''' Base version of col_151: it fills only the steel table (scaled dimensions and area, with one
    ''' flange removed for a T) and computes no capacities.
    ''' </summary>
    Private Sub col_151_base(ByVal xy As Int32, ByRef datf1 As Single(), ByRef datf2 As Single(,), ByVal dati2 As Int32(), ByVal opt As Int32(), ByRef resf As Single(,), ByRef wk0 As Single(,))
        Dim stress_d(4), stress_a(6) As Single
        Dim k As Int32
        For k = 0 To 3
            stress_d(k) = datf2(xy, k)
        Next k
        stress_d(4) = 0.0
        bh_ai(stress_d, stress_a)

        If (opt(4) = 1 And xy = 1 Or opt(4) = 2 And xy = 0) Then
            stress_a(0) -= 0.01 * stress_d(1) * stress_d(3)
        End If

        wk0(xy, 0) = 0.1 * stress_d(0)
        wk0(xy, 1) = 0.1 * stress_d(1)
        wk0(xy, 2) = 0.1 * stress_d(3)
        wk0(xy, 3) = 0.1 * stress_d(2)
        wk0(xy, 4) = stress_a(0)

    End Sub
    ''' <summary>
    ''' Base bending capacities; stress is the load table and wk0 the steel table. wk1 is ByVal but
    ''' shares the caller's array, so its writes (sizes, and the bar ratio in column 4) reach
    ''' col_150_base. It fills the ten-slot blocks per direction and stress level, then evaluates
    ''' col_base_rm for the three axial cases. Ratios go to 27–29, the smy/rmy parts to 32–35 and
    ''' cross-direction ratios to 36/37.
    ''' </summary>
    Private Sub col_152_base(ByRef datf1 As Single(), ByRef dati1 As Int32(), ByRef opt As Int32(), ByRef resf As Single(,), ByRef ud As Int32(), ByRef kei_mat As Int32(), ByRef stress As Single(,), ByRef wk0 As Single(,), ByVal wk1 As Single(,))

        Dim anc, wkb, anct, pptc As Single
        Dim bb, bd As Single
        Dim fa(1), fs(1), fc(1), pa(1) As Single
        Dim i, j, opp, kmax, bar_i1, bar_i2 As Int32
        Dim cn, cm, cn0, cm0, xn As Single
        Dim rm, smy, rmy, fw As Single

        col_dtf(datf1)

        For j = 0 To 1
            For i = 0 To 2
                wk1(j, i) = datf1((j * 15) + i)
            Next i
        Next j

        For j = 0 To 1
            If ((wk1(j, 1) - 2.0 * wk1(j, 2)) < EP) Then
                err_200("柱の有効せいが確保できません", 0)
                Exit Sub
            End If
        Next j

        fa(0) = con_use / 3.0
        fa(1) = (con_use * 2.0 / 3.0)

        If (bar_maru(3) = 0) Then
            fs(0) = bar_ft(kei_mat(bar_use), 0)
            If (user_mat = 0 And bar_use >= 6) Then
                If (unit_si = 0 Or unit_conv = 0) Then
                    fs(0) = 2000
                Else
                    fs(0) = bar_si(6)
                End If
            End If

            fs(1) = bar_ft(kei_mat(bar_use), 1)
            bar_i2 = 0

        Else
            If (bar_maru(6) = 1) Then
                bar_i1 = 4
            Else
                bar_i1 = 5
            End If
            fs(0) = bar_ft(bar_i1, 0)
            fs(1) = bar_ft(bar_i1, 1)
            bar_i2 = 11
        End If

        ' fc here is the bolt stress: 0.75 × the yield of grade opt(10), which after remapping is
        ' the bolt grade, divided by 1.5 for long-term.
        fc(0) = 0.75 * stl_f(opt(10)) / 1.5
        fc(1) = 0.75 * stl_f(opt(10))

        ' Total bolt area is 0.01 × π d²/4 per bolt times 2 × (nx + ny) − 4 bolts. d = 22 with 3
        ' per side gives 3.80 × 8 = 30.4.
        pptc = 0.01 * PI * opt(9) * opt(9) / 4.0
        pptc *= (2 * (dati1(1) + dati1(8)) - 4)

        If (snow_case > 0) Then
            fa(0) = fa(1)
            fs(0) = fs(1)
            fc(0) = fc(1)
        End If

        ' Base capacities are stored in blocks of 10 slots, long-term at offset 0 and
        ' short-term at offset 10. Within a block: 7 bolt tension, 8 plate bearing, 9 bar tension,
        ' 10 concrete outside the plate, 11 and 14 axial force and moment at the peak found by
        ' col_nm, 12 bolt moment, 13 bar moment. col_base_rm reads them back by the same offsets.
        For j = 0 To 1
            If (ud(j) <> -1) Then
                For i = 0 To 1
                    ' The bolt moment uses a quarter of the bolt spacing (datf slot 10 or 25 after
                    ' remapping) as its arm.
                    resf(j, 7 + i * 10) = pptc * fc(i)
                    resf(j, 12 + i * 10) = 0.01 * pptc * fc(i) * datf1(j * 15 + 10) / 4.0
                Next i
            End If
        Next j

        ' Plate area bx × by; slot 8 below is its bearing capacity, 0.001 × area × concrete
        ' stress.
        wkb = datf1(9) * datf1(24)

        For j = 0 To 1
            If (ud(j) <> -1) Then
                For i = 0 To 1
                    resf(j, 8 + i * 10) = 0.001 * wkb * fa(i)
                Next i
            End If
        Next j

        If (opt(0) = 0) Then
            anc = wk1(0, 0) * wk1(0, 1)
        Else
            anc = PI * wk1(0, 1) * wk1(0, 1) / 4.0
        End If

        If (opt(0) = 0) Then
            anct = (2 * (dati1(0) + dati1(7)) - 4) * bar_at(bar_i2 + bar_use)
        ElseIf (dati1(0) > dati1(7)) Then
            anct = dati1(0) * bar_at(bar_i2 + bar_use)
        Else
            anct = dati1(7) * bar_at(bar_i2 + bar_use)
        End If
        ' Column 4 of wk1 holds the total bar ratio that col_150_base passes out as pg.
        wk1(0, 4) = anct / anc
        wk1(1, 4) = wk1(0, 4)

        If (opt(4) = 0) Then
            pa(0) = wk0(0, 1) * wk0(0, 2)
            pa(1) = wk0(1, 1) * wk0(1, 2)
        ElseIf (opt(4) = 1) Then
            pa(0) = wk0(0, 1) * wk0(0, 2)
            pa(1) = wk0(0, 4)
        ElseIf (opt(4) = 2) Then
            pa(0) = wk0(1, 4)
            pa(1) = wk0(1, 1) * wk0(1, 2)
        ElseIf (opt(4) = 3) Then
            pa(0) = wk0(0, 1) * wk0(0, 2)
            pa(1) = pa(0)
        Else
            pa(1) = wk0(1, 1) * wk0(1, 2)
            pa(0) = pa(1)
        End If
        pa(0) /= anc
        pa(1) /= anc

        For j = 0 To 1
            If (ud(j) <> -1) Then
                wk1(j, 3) = (dati1(7 * j) * bar_at(bar_i2 + bar_use)) / anc
            End If
        Next j

        For j = 0 To 1
            If (ud(j) <> -1) Then
                If (j = 0) Then
                    bb = datf1(24)
                    bd = datf1(9)
                Else
                    bd = datf1(24)
                    bb = datf1(9)
                End If
                If (snow_case = 0) Then
                    kmax = 1
                Else
                    kmax = 0
                End If
                For i = 0 To kmax
                    resf(j, 9 + i * 10) = 0.001 * anct * fs(i)
                    ' Concrete outside the plate: (Ac − plate area) × stress × (1 − 15 × steel
                    ' ratio).
                    resf(j, 10 + i * 10) = 0.001 * (anc - wkb) * fa(i) * (1.0 - 15.0 * pa(j))
                    cn0 = 0.0
                    cm0 = 0.0
                    ' The balance point is searched from xn = 0.3 in steps of 0.01, about 71 steps
                    ' at most. The loop stops when the moment first drops, keeping the previous
                    ' step, or once xn passes 1.0, keeping that step.
                    xn = 0.3
                    Do
                        col_nm(wk1(j, 0), wk1(j, 1), bb, bd, fa(i) * (1.0 - 15.0 * pa(j)), xn, cn, cm)
                        If (xn > 1.0) Then Exit Do
                        If (cm < cm0) Then
                            cn = cn0
                            cm = cm0
                            Exit Do
                        End If
                        cn0 = cn
                        cm0 = cm
                        xn += 0.01
                    Loop
                    resf(j, 11 + i * 10) = cn
                    resf(j, 14 + i * 10) = cm
                    ' Bar moment As × (d − 2·dt) × fs, scaled by 0.00001.
                    resf(j, 13 + i * 10) = 0.00001 * anc * wk1(j, 3) * (wk1(j, 1) - 2.0 * wk1(j, 2)) * fs(i)
                Next i
            End If
        Next j

        For j = 0 To 1
            If (j = 0) Then
                bb = datf1(24)
                bd = datf1(9)
            Else
                bd = datf1(24)
                bb = datf1(9)
            End If
            rm = 0.0
            If (ud(j) <> -1) Then
                ' Load cases: 0 long-term axial force, 1 and 2 axial plus and minus seismic; only
                ' case 0 runs in snow. Case 0 uses the long-term concrete stress and the others
                ' the short-term one.
                If (snow_case = 0) Then
                    kmax = 2
                Else
                    kmax = 0
                End If
                For i = 0 To kmax
                    If (i = 0) Then
                        fw = fa(0) * (1.0 - 15.0 * pa(j))
                    Else
                        fw = fa(1) * (1.0 - 15.0 * pa(j))
                    End If
                    ' Ratio = moment load / capacity: the long-term moment for case 0, the
                    ' short-term moment otherwise. A capacity of 0.01 or less gives 99.99.
                    col_base_rm(j, i, wk1(j, 0), wk1(j, 1), bb, bd, stress(j, i), fw, resf, rm, smy, rmy)
                    If (rm > 0.01) Then
                        If (i = 0) Then
                            resf(j, 27 + i) = stress(j, 3) / rm
                        Else
                            resf(j, 27 + i) = stress(j, 4) / rm
                        End If
                    Else
                        resf(j, 27 + i) = 99.99
                    End If
                    If (i = 1) Then
                        resf(j, 32) = smy
                        resf(j, 33) = rmy
                    ElseIf (i = 2) Then
                        resf(j, 34) = smy
                        resf(j, 35) = rmy
                    End If
                    ' For the seismic cases, the other direction's row is also evaluated with the
                    ' ME' load (stress slot 7), giving ratios in 36/37.
                    If (i > 0) Then
                        If (j = 0) Then
                            opp = 1
                        Else
                            opp = 0
                        End If
                        col_base_rm(opp, i, wk1(opp, 0), wk1(opp, 1), bb, bd, stress(j, i), fw, resf, rm, smy, rmy)
                        If (rm > 0.01) Then
                            resf(j, 35 + i) = stress(j, 7) / rm
                        End If
                    End If
                Next i
            End If
        Next j
    End Sub

    ''' <summary>
    ''' Embedded-base reduction of the steel short-term moment (slot 11) of direction xy. It builds
    ''' bolt tension and moment, plate bearing, a bearing width cjx from the steel table and a
    ''' bearing strength limited by the hoops at side columns. It then forms the embedment moment
    ''' rmu2s from the embedment length and the top's sQd. If rmu2s plus the plate moment from
    ''' col_bma is below slot 11, that sum replaces it. fss = 1, so only the short-term index is
    ''' used.
    ''' </summary>
    Private Sub col_154(ByVal xy As Int32, ByRef datf1 As Single(), ByRef datf2 As Single(,), ByRef dati2 As Int32(), ByRef opt As Int32(), ByRef resf As Single(,), ByRef kei_mat As Int32(), ByRef wk0 As Single(,), ByRef sqd As Single)
        Dim bnc, pwwnu, w, pr1, pqx, pqy, cjx As Single
        Dim w1, btb, wws As Single
        Dim f(1), ft(1), sigwp(1), wkd(1), wka(1), wwk(1), wkk(1) As Single
        Dim j, i0, fss As Int32
        Dim wwl, L, va, aw1, fwh, rmu2s As Single

        fss = 1

        '<コンクリートの許容圧縮応力度>
        f(0) = con_use / 3.0
        f(1) = (con_use * 2.0 / 3.0)

        '<アンカーボルトの許容引張応力度>
        ft(0) = 0.75 * stl_f(opt(12)) / 1.5
        ft(1) = 0.75 * stl_f(opt(12))

        pwwnu = 0.01 * PI * opt(11) * opt(11) / 4.0
        pwwnu *= (2 * (dati2(2) + dati2(3)) - 4)

        For j = 0 To fss
            wkd(j) = pwwnu * ft(j)
            sigwp(j) = 0.01 * pwwnu * ft(j) * datf2(xy, 6) / 4.0
        Next j

        bnc = datf2(0, 5) * datf2(1, 5)

        For j = 0 To fss
            wka(j) = 0.001 * bnc * f(j)
        Next j

        pqx = 0
        pqy = 0


        ' cjx sums steel-table terms (columns 2, 3 and 5) of the crossing and own sections per
        ' direction; T and single sections use fewer terms. xy picks the x or y sum.
        If (opt(4) = 0) Then
            w = 2.0 * wk0(1, 3) + 2.0 * (wk0(1, 2) + wk0(1, 5))
            pr1 = wk0(0, 3) + 2.0 * (wk0(0, 2) + wk0(0, 5))
            pqx = w + pr1
            w = 2.0 * wk0(0, 3) + 2.0 * (wk0(0, 2) + wk0(0, 5))
            pr1 = wk0(1, 3) + 2.0 * (wk0(1, 2) + wk0(1, 5))
            pqy = w + pr1
        ElseIf (opt(4) = 1) Then
            w = (wk0(1, 3) + (wk0(1, 2) + wk0(1, 5)))
            pr1 = wk0(0, 3) + 2.0 * (wk0(0, 2) + wk0(0, 5))
            pqx = w + pr1

            pqy = 2.0 * wk0(0, 3) + 2.0 * (wk0(0, 2) + wk0(0, 5))

        ElseIf (opt(4) = 2) Then
            w = wk0(0, 3) + (wk0(0, 2) + wk0(0, 5))
            pr1 = (wk0(1, 3) + 2.0 * (wk0(1, 2) + wk0(1, 5)))
            pqy = w + pr1

            pqx = 2.0 * wk0(1, 3) + 2.0 * (wk0(1, 2) + wk0(1, 5))

        ElseIf (opt(4) = 3) Then
            pqx = 2.0 * wk0(0, 3) + 2.0 * (wk0(0, 2) + wk0(0, 5))
        Else
            pqy = 2.0 * wk0(1, 3) + 2.0 * (wk0(1, 2) + wk0(1, 5))
        End If

        If (xy = 0) Then
            cjx = pqx
        Else
            cjx = pqy
        End If


        If (bar_maru(4) = 0) Then
            i0 = 0
        Else
            i0 = 11
        End If

        If (bar_use_s > MAX_STD_BAR) Then
            w = hi_bar_data(bar_use_s - MAX_STD_BAR, 1)
        Else
            w = bar_at(i0 + bar_use_s)
        End If

        wkk(0) = 1950
        If (bar_use_s > MAX_STD_BAR) Then
            If (unit_si = 0 Or unit_conv = 0) Then
                wkk(1) = hi_bar_data(bar_use_s - MAX_STD_BAR, 3)
            Else
                wkk(1) = 10.0 * hi_bar_data(bar_use_s - MAX_STD_BAR, 3)
            End If
        Else
            If (unit_si = 0 Or unit_conv = 0) Then
                wkk(1) = 3000
            Else
                If (bar_maru(4) = 0) Then
                    wkk(1) = bar_ft(kei_mat(bar_use_s), 1)
                ElseIf (bar_maru(6) < 2) Then
                    wkk(1) = bar_ft(4, 1)
                Else
                    wkk(1) = bar_ft(5, 1)
                End If
            End If


        End If

        ' Bearing factor √(width / cjx), at most 12. Width 60 with cjx 15 gives 2, so the bearing
        ' stress is twice the short-term concrete stress.
        wwl = Math.Sqrt(datf1(xy * 15) / cjx)

        If (wwl > 12.0) Then wwl = 12.0
        wwk(fss) = wwl * f(fss)

        ' At a side column the bearing stress is also limited by the hoops: 2 × hoop area ×
        ' strength / (0.1 × pitch opt(13)) / cjx.
        If dati2((4 + xy)) = 1 Then
            wws = 2.0 * w * wkk(fss) / (0.1 * opt(13)) / cjx
            If (wwk(fss) > wws) Then wwk(fss) = wws
        End If


        L = (datf1(34))
        va = 1000.0 * sqd

        aw1 = cjx * wwk(fss)

        ' Embedment moment from length L, shear va = 1000 × sqd and bearing aw1. If L > va/aw1 it
        ' is aw1/4 × (L² − (va/aw1)²) − va·L/2, otherwise aw1·L²/4 − va·L. aw1 = 10, va = 20 and L
        ' = 5 give 2.5 × 21 − 50 = 2.5 before scaling; negative results become 0.
        If L > va / aw1 Then
            rmu2s = aw1 / 4.0 * (L * L - va * va / (aw1 * aw1)) - va * L / 2.0
        Else
            rmu2s = aw1 * L * L / 4.0 - va * L
        End If

        rmu2s = 0.00001 * rmu2s
        If (rmu2s < 0) Then rmu2s = 0.0

        If xy = 0 Then
            w1 = datf2(1, 6)
            btb = datf2(0, 6)
        Else
            w1 = datf2(0, 6)
            btb = datf2(1, 6)
        End If

        ' col_bma is evaluated at zero axial force. Slot 11 is only lowered here, never raised.
        If (rmu2s < resf(xy, 10 + fss)) Then
            Call col_bma(w1, btb, f(fss), wkd(fss), sigwp(fss), wka(fss), 0.0, fwh)
            If (fwh + rmu2s < resf(xy, 10 + fss)) Then
                resf(xy, 10 + fss) = fwh + rmu2s
            End If
        End If


    End Sub

    ''' <summary>
    ''' Base moment capacity at axial force nd, read from the ten-slot block of case 0 (long-term)
    ''' or cases 1–2 (short-term). Along nd, from tension to compression, the bands are: zero; bars
    ''' rising to m_r; concrete section plus bars; bolt moment rising to m_b on top of m_r + m_bal;
    ''' plate bearing; bolt moment falling; concrete again; and bars falling to zero. rmy returns
    ''' the bar and balance part and smy the rest. smy stays 0 outside the four middle bands.
    ''' </summary>
    Private Sub col_base_rm(ByVal xy As Int32, ByVal load_case As Int32, ByVal b As Single, ByVal d As Single, ByVal bb As Single, ByVal bd As Single, ByVal nd As Single, ByVal fc As Single, ByRef resf As Single(,), ByRef rm As Single, ByRef smy As Single, ByRef rmy As Single)
        rm = 0.0
        smy = 0.0
        rmy = 0.0
        Dim m_b, nt_b, bn1, bn2, nc_p, m_bal, n_bal, nc_c As Single
        Dim k As Int32
        If (load_case = 0) Then
            k = 0
        Else
            k = 1
        End If
        nt_b = resf(xy, k * 10 + 7)
        nc_p = resf(xy, k * 10 + 8)
        Dim m_r As Single
        Dim nt_r As Single = resf(xy, k * 10 + 9)
        nc_c = resf(xy, k * 10 + 10)
        n_bal = resf(xy, k * 10 + 11)
        m_b = resf(xy, k * 10 + 12)
        m_r = resf(xy, k * 10 + 13)
        m_bal = resf(xy, k * 10 + 14)

        Dim wn, eta, wp As Single
        ' Beyond combined bar and bolt tension nothing remains, and rm stays 0.
        If (nd < -nt_r - nt_b) Then
        ElseIf (nd < -nt_b) Then
            ' Interpolates from 0 at −(nt_r + nt_b) to m_r at −nt_b.
            rm = col_getx(0.0, -nt_r - nt_b, m_r, -nt_b, nd)
            rmy = rm
        ElseIf (nd < n_bal - nt_b) Then
            col_rna_base(b, d, bb, bd, fc, bn1, bn2)
            col_rma_base(b, d, bb, bd, fc, bn1, bn2, nc_c, nd + nt_b, rm)
            rm = rm + m_r
            rmy = rm
        ElseIf (nd < n_bal - nt_b / 2.0) Then
            ' wn runs from 0 to nt_b/2 across this band, lifting the bolt moment from 0 to m_b.
            wn = nd - (n_bal - nt_b)
            rm = col_getx(0.0, 0.0, m_b, nt_b / 2.0, wn)
            rm = rm + m_r + m_bal
            rmy = m_r + m_bal
            smy = rm - rmy
        ElseIf (nd < nc_p + n_bal - nt_b / 2.0) Then
            ' Plate bearing block with eta = wn / nc_p. Below 0.5 it is eta(0.75 − eta) × 2/3 ×
            ' bb·bd²·fc, above it (1 − eta) × bb·bd²·fc / 6. Both give bb·bd²·fc / 12 at 0.5.
            wn = nd - (n_bal - nt_b / 2.0)
            eta = wn / nc_p
            If (eta < 0.5) Then
                rm = eta * (0.75 - eta) * 2.0 * bb * bd * bd * fc / 3.0
            Else
                rm = (1.0 - eta) * bb * bd * bd * fc / 6.0
            End If
            rm = 0.00001 * rm + m_b + m_r + m_bal
            rmy = m_r + m_bal
            smy = rm - rmy
        ElseIf (nd < nc_p + n_bal) Then
            ' eta is reused to hold m_b, which falls to 0 over the last nt_b/2 before nc_p +
            ' n_bal.
            eta = m_b
            wp = nc_p + n_bal - nt_b / 2.0
            wn = nd - wp
            rm = col_getx(eta, 0.0, 0.0, nt_b / 2.0, wn)
            rm = rm + m_r + m_bal
            rmy = m_r + m_bal
            smy = rm - rmy
        ElseIf (nd < nc_c + nc_p) Then
            ' Past the plate's capacity, the remaining force nd − nc_p goes to the concrete
            ' section.
            wn = nd - nc_p
            col_rna_base(b, d, bb, bd, fc, bn1, bn2)
            col_rma_base(b, d, bb, bd, fc, bn1, bn2, nc_c, wn, rm)
            rm = rm + m_r
            rmy = rm
        ElseIf (nd < nc_c + nc_p + nt_r) Then
            ' The bar moment falls from m_r to 0 as nd nears nc_c + nc_p + nt_r; above that rm
            ' stays 0.
            eta = nc_p + nc_c
            wn = nd - eta
            rm = col_getx(0.0, nt_r, m_r, 0.0, wn)
            rmy = rm
        End If

    End Sub

    ''' <summary>
    ''' Compressive force cn and moment cm of a b × d section with a central bb × bd area excluded,
    ''' for neutral-axis ratio xn1 and a linear stress block of peak fc. x1 and x2 are the depth
    ''' ratios where the excluded area starts and ends; its share is subtracted once the axis passes
    ''' x1. Results are scaled by 0.001 and 0.00001.
    ''' </summary>
    Private Sub col_nm(ByVal b As Single, ByVal d As Single, ByVal bb As Single, ByVal bd As Single, ByVal fc As Single, ByVal xn1 As Single, ByRef cn As Single, ByRef cm As Single)
        Dim ab As Single = bb / b
        Dim ad As Single = bd / d
        Dim x1 As Single = (d - bd) / (2.0 * d)
        Dim x2 As Single = (d + bd) / (2.0 * d)

        ' Before x1 only the full-width part is compressed: cn = xn/2 and cm = xn(3 − 2xn)/12, per
        ' b·d·fc and b·d²·fc.
        If (xn1 < x1) Then
            cn = xn1 / 2.0
            cm = xn1 * (3.0 - 2.0 * xn1) / 12.0
        ElseIf (xn1 < x2) Then
            cn = xn1 * xn1 - ab * (xn1 - x1) * (xn1 - x1)
            cn = cn / (2.0 * xn1)
            cm = xn1 * xn1 * (3.0 - 2.0 * xn1) - ab * (xn1 - x1) * (xn1 - x1) * (1.0 - 2.0 * xn1 + 2.0 * ad)
            cm = cm / (12.0 * xn1)
        Else
            cn = xn1 * xn1 - ab * ad * (2.0 * xn1 - 1.0)
            cn = cn / (2.0 * xn1)
            cm = xn1 * xn1 * (3.0 - 2.0 * xn1) - ab * ad * ad * ad
            cm = cm / (12.0 * xn1)
        End If

        cn = 0.001 * cn * b * d * fc
        cm = 0.00001 * cm * b * d * d * fc
    End Sub

    ''' <summary>
    ''' Linear interpolation of x at y0 on the line through (y1, x1) and (y2, X2); y values within
    ''' 0.001 of each other return x1. x = 0 at y = −10 and x = 5 at y = −2 give 2.5 at y = −6.
    ''' </summary>
    Private Function col_getx(ByVal x1 As Single, ByVal y1 As Single, ByVal X2 As Single, ByVal y2 As Single, ByVal y0 As Single) As Single
        Dim wa, wb As Single
        If (Math.Abs(y1 - y2) < 0.001) Then
            col_getx = x1
        Else
            wa = (x1 - X2) / (y1 - y2)
            wb = x1 - wa * y1
            col_getx = wa * y0 + wb
        End If
    End Function

    ''' <summary>
    ''' Unscaled axial forces at which col_nm's neutral axis reaches the start (bn1) and end (bn2)
    ''' of the excluded area; col_rma_base compares 1000 × nd with them.
    ''' </summary>
    Private Sub col_rna_base(ByVal b As Single, ByVal d As Single, ByVal bb As Single, ByVal bd As Single, ByVal fc As Single, ByRef bn1 As Single, ByRef bn2 As Single)
        Dim ab As Single = bb / b
        Dim ad As Single = bd / d
        Dim x1 As Single = (d - bd) / (2.0 * d)
        Dim x2 As Single = (d + bd) / (2.0 * d)
        Dim xn As Single = x1

        bn1 = b * d * fc * (xn / 2.0)
        xn = x2
        bn2 = xn * xn - ab * (xn - x1) * (xn - x1)
        bn2 = b * d * fc * bn2 / (2.0 * xn)
    End Sub

    ''' <summary>
    ''' Moment of the base concrete section at axial force nd with total capacity cnc. Above half of
    ''' cnc, the elastic moment (b·d³ − bb·bd³)·fc / (6d) shrinks linearly to 0 at cnc. Otherwise
    ''' the neutral axis is solved from the normalised force wn in the band set by bn1 and bn2, and
    ''' the moment comes from col_nm's formula.
    ''' </summary>
    Private Sub col_rma_base(ByVal b0 As Single, ByVal d0 As Single, ByVal bb As Single, ByVal bd As Single, ByVal fc As Single, ByVal bn1 As Single, ByVal bn2 As Single, ByVal cnc As Single, ByVal nd As Single, ByRef rm As Single)
        Dim qa, qb As Single
        Dim ab As Single = bb / b0
        Dim qc As Single
        Dim ad As Single = bd / d0
        Dim x1 As Single = (d0 - bd) / (2.0 * d0)
        Dim x2 As Single = (d0 + bd) / (2.0 * d0)
        Dim wn As Single

        If (nd > 0.5 * cnc) Then
            wn = (b0 * d0 * d0 * d0 - bb * bd * bd * bd) * fc / (6.0 * d0)
            rm = 0.00001 * (1.0 - nd / cnc) * wn
        Else
            wn = 1000.0 * nd / (b0 * d0 * fc)
            Dim xn As Single
            ' Band 1 inverts cn = xn/2. Bands 2 and 3 solve col_nm's force equations (1 − ab)xn² +
            ' 2(ab·x1 − wn)xn − ab·x1² = 0 and xn² − 2(ab·ad + wn)xn + ab·ad = 0, taking the
            ' larger root.
            If (1000.0 * nd < bn1) Then
                xn = 2 * wn
                rm = xn * (3.0 - 2.0 * xn) / 12.0
            ElseIf (1000.0 * nd < bn2) Then
                qa = 1.0 - ab
                qb = 2.0 * (ab * x1 - wn)
                qc = -ab * x1 * x1
                xn = (-qb + Math.Sqrt(qb * qb - 4.0 * qa * qc)) / (2.0 * qa)
                rm = xn * xn * (3.0 - 2.0 * xn) - ab * (xn - x1) * (xn - x1) * (1.0 - 2.0 * xn + 2.0 * ad)
                rm = rm / (12.0 * xn)
            Else
                qa = 1
                qb = -2.0 * (ab * ad + wn)
                qc = ab * ad
                xn = (-qb + Math.Sqrt(qb * qb - 4.0 * qa * qc)) / (2.0 * qa)
                rm = xn * xn * (3.0 - 2.0 * xn) - ab * ad * ad * ad
                rm = rm / (12.0 * xn)
            End If
            rm = 0.00001 * rm * b0 * d0 * d0 * fc
        End If
    End Sub

    ''' <summary>
    ''' Moment from bolts (tension ant, moment am0) and plate bearing (capacity bnc, size b × d) in
    ''' bands of nd. col_154 calls it with nd = 0, which falls in the bearing band: wn = ant/2, eta
    ''' = ant/(2·bnc), and rm is the bearing moment plus am0.
    ''' </summary>
    Private Sub col_bma(ByVal b As Single, ByVal d As Single, ByVal fc As Single, ByVal ant As Single, ByVal am0 As Single, ByVal bnc As Single, ByVal nd As Single, ByRef rm As Single)
        rm = 0.0

        If (nd > ant / 2.0 + bnc) Then

        ElseIf (nd > bnc) Then
            rm = am0 * (nd - bnc) / (ant / 2.0)

        ElseIf (nd > -ant / 2.0) Then
            Dim wn As Single = nd + ant / 2.0
            Dim eta As Single = wn / bnc
            If (eta < 0.5) Then
                rm = eta * (0.75 - eta) * 2.0 * b * d * d * fc / 3.0
            Else
                rm = (1.0 - eta) * b * d * d * fc / 6.0
            End If
            rm = 0.00001 * rm + am0

        ElseIf (nd > -ant) Then
            rm = am0 * (nd + ant) / (ant / 2.0)

        End If

    End Sub

    ''' <summary>
    ''' Base shear capacities per direction, long-term in 15/16 with ratio 30 and short-term in
    ''' 25/26 with ratio 31. The bolt term is 0.4 × (axial + bolt tension − balance axial) + 0.25 ×
    ''' bolt tension. The concrete term outside the plate is 0.004 × (b − plate width) × (d − dt) ×
    ''' 7/8 × stress, plus hoops when a pitch is set. The short-term bolt term uses the smaller
    ''' seismic axial force and is not allowed below 0.
    ''' </summary>
    Private Sub col_153_base(ByVal datf1 As Single(), ByVal dati1 As Int32(), ByVal opt As Int32(), ByRef resf As Single(,), ByVal ud As Int32(), ByVal kei_mat As Int32(), ByVal stress As Single(,), ByVal wk1 As Single(,))
        Dim bar_i2 As Int32
        Dim bw As Single
        Dim fst(1) As Single
        Dim fs(1) As Single
        con_fs(fst)
        Dim bar_i1 As Int32
        If (bar_maru(3) = 0) Then
            fs(0) = bar_ft(kei_mat(bar_use), 0)
            fs(1) = bar_ft(kei_mat(bar_use), 1)
            bar_i2 = 0
        Else
            If (bar_maru(6) = 1) Then
                bar_i1 = 4
            Else
                bar_i1 = 5
            End If
            fs(0) = bar_ft(bar_i1, 0)
            fs(1) = bar_ft(bar_i1, 1)
            bar_i2 = 11
        End If

        Dim wn As Single
        Dim j As Int32
        For j = 0 To 1
            If (ud(j) <> -1) Then
                If (j = 0) Then
                    bw = datf1(24)
                Else
                    bw = datf1(9)
                End If
                wn = stress(j, 0) + resf(j, 7) - resf(j, 11)
                resf(j, 15) = 0.4F * wn + 0.25 * resf(j, 7)
                resf(j, 16) = 0.004 * (wk1(j, 0) - bw) * (wk1(j, 1) - wk1(j, 2)) * 7.0 / 8.0 * fst(0)
                If (dati1(j * 7 + 2) > 0) Then
                    resf(j, 16) += 0.0005 * bar_at(bar_i2 + bar_use) * dati1(j * 7 + 2) * fs(0)
                End If
                resf(j, 30) = stress(j, 5) / (resf(j, 15) + resf(j, 16))

                If (stress(j, 1) < stress(j, 2)) Then
                    wn = stress(j, 1)
                Else
                    wn = stress(j, 2)
                End If
                wn = wn + resf(j, 17) - resf(j, 21)
                If (wn < 0.0) Then wn = 0.0
                resf(j, 25) = 0.4F * wn + 0.25 * resf(j, 17)
                resf(j, 26) = 0.004 * (wk1(j, 0) - bw) * (wk1(j, 1) - wk1(j, 2)) * 7.0 / 8.0 * fst(1)
                If (dati1(j * 7 + 2) > 0) Then
                    resf(j, 26) += 0.0005 * bar_at(bar_i2 + bar_use) * dati1(j * 7 + 2) * fs(1)
                End If
                resf(j, 31) = stress(j, 6) / (resf(j, 25) + resf(j, 26))
            End If
        Next j
    End Sub

    ''' <summary>
    ''' Stores the single-layer bar-centre distance from bar_dtf in both directions' slot 2.
    ''' </summary>
    Private Sub col_dtf(ByRef datf As Single())
        Dim dt As Single
        bar_dtf(0, 0, dt)
        datf(2) = dt
        datf(17) = dt
    End Sub

    ''' <summary>
    ''' Allowable moment of an RC rectangle at axial force d1 (×1000 inside), with breakpoints b1,
    ''' b2 and b3 from col_rna tested in that order. Above b1 the closed form for full compression
    ''' applies, between b1 and b2 compression governs through the ratio Xc, between b2 and b3 bar
    ''' tension governs, and below b3 only the bars act. ND2 = dt/d, and the result is scaled by
    ''' UNT2.
    ''' </summary>
    Private Sub col_rma(ByVal b As Single, ByVal d As Single, ByVal dt As Single, ByVal fc As Single, ByVal ft As Single, ByVal pt As Single, ByVal d1 As Single, ByVal b1 As Single, ByVal b2 As Single, ByVal b3 As Single, ByRef rma As Single)
        Dim a, rm, nt1, nc1, nc3, nd1 As Single
        Dim n As Single = get_n(con_use)
        nd1 = d1 * 1000.0
        nt1 = b1 * 1000.0
        nc1 = b2 * 1000.0
        nc3 = b3 * 1000.0
        Dim ND2 As Single = dt / d
        a = b * d
        rm = b * d * d

        Dim wk, Xc As Single
        If nd1 > nt1 Then
            Xc = (0.5 + n * pt) / (1.0 + 2.0 * n * pt - nd1 / (a * fc))
            rma = fc * rm * (Xc * Xc - Xc + 0.33 + (2.0 * Xc * Xc - 2.0 * Xc + 2.0 * ND2 * ND2 - 2.0 * ND2 + 1.0) * n * pt) / Xc + (0.5 - Xc) * nd1 * d
        ElseIf nd1 > nc1 Then
            wk = 2.0 * n * pt - nd1 / (a * fc)
            wk = wk * wk + 2.0 * n * pt
            ' The root argument is floored at 0.001 so Math.Sqrt never receives a negative value.
            If wk < 0.001 Then
                wk = 0.001
            End If
            Xc = nd1 / (a * fc) - 2.0 * n * pt + Math.Sqrt(wk)

            rma = fc * rm * (0.33 * Xc * Xc * Xc + (2.0 * Xc * Xc - 2.0 * Xc + 2.0 * ND2 * ND2 - 2.0 * ND2 + 1.0) * n * pt) / Xc + (0.5 - Xc) * nd1 * d
        ElseIf nd1 > nc3 Then
            wk = 2.0 * n * pt + n * nd1 / (a * ft)
            wk = wk * wk + 2.0 * (n * pt + 0.9 * n * nd1 / (a * ft))
            If wk < 0.001 Then
                wk = 0.001
            End If

            Xc = -n * nd1 / (a * ft) - 2.0 * n * pt + Math.Sqrt(wk)

            rma = ft * rm * (0.33 * Xc * Xc * Xc + (2.0 * Xc * Xc - 2.0 * Xc + 2.0 * ND2 * ND2 - 2.0 * ND2 + 1.0) * n * pt) / (n * (1.0 - Xc - ND2)) + (0.5 - Xc) * nd1 * d
        Else
            ' Bars only: (1 − 2·dt/d) × b·d² × (pt·ft + 0.5·N/(b·d)).
            rma = (1.0 - 2.0 * ND2) * rm * (pt * ft + 0.5 * nd1 / a)
        End If

        rma = rma * UNT2

    End Sub

    ''' <summary>
    ''' Circular counterpart of col_rma, with r = d/2, ND2 = (r − dt)/r and the neutral-axis angle
    ''' ttb from col_rna_en. The compression- and tension-governed bands bisect the axis angle on
    ''' [ttb, π] and [0, ttb] until the force at that angle is within 100 of nd1, then evaluate the
    ''' moment there. The other two bands use closed forms.
    ''' </summary>
    Private Sub col_rma_en(ByVal d As Single, ByVal dt As Single, ByVal fc As Single, ByVal ft As Single, ByVal pg As Single, ByVal d1 As Single, ByVal b1 As Single, ByVal b2 As Single, ByVal b3 As Single, ByVal ttb As Single, ByRef rma As Single)

        Dim rms, nt1, nc1, nc3, qc3, nd1 As Single
        Dim n As Single = get_n(con_use)

        nd1 = d1 * 1000.0
        nt1 = b1 * 1000.0
        nc1 = b2 * 1000.0
        nc3 = b3 * 1000.0

        Dim ND2, rtda As Single
        Dim r As Single = d / 2.0
        ND2 = (r - dt) / r

        Dim sb, sx1, sx2 As Single
        If nd1 > nt1 Then
            Dim sx As Single = -(1.0 + n * pg) / (nd1 / (fc * PI * r * r) - n * pg - 1.0)

            rma = fc * r * r * r / sx * (PI / 4.0 * (1.0 + 2.0 * n * pg * ND2 * ND2) + PI * (1.0 + n * pg) * (sx - 1.0) * (sx - 1.0)) - r * nd1 * (sx - 1.0)

        ElseIf nd1 > nc1 Then
            sx1 = ttb
            sx2 = PI
            Do
                sb = (sx1 + sx2) / 2.0
                qc3 = Math.Cos(sb)
                rtda = Math.Sin(sb)
                rms = fc * r * r / (1.0 - qc3) * (0.33 * rtda * (2.0 + qc3 * qc3) - sb * qc3 - n * pg * PI * qc3)

                ' The compression band also stops once the interval is narrower than 0.00001,
                ' taking the moment at the current angle.
                If (nd1 - rms > 100.0 And sx2 - sx1 > 0.00001) Then
                    sx1 = sb
                ElseIf (nd1 - rms < -100.0 And sx2 - sx1 > 0.00001) Then
                    sx2 = sb
                Else
                    rma = fc * r * r * r / (1.0 - qc3) * (sb * (0.25 + qc3 * qc3) - rtda * qc3 * (1.08 + 0.17 * qc3 * qc3) + n * PI * pg * (0.5 * ND2 * ND2 + qc3 * qc3)) + nd1 * r * qc3
                    Exit Do
                End If
            Loop

        ElseIf nd1 > nc3 Then

            sx1 = 0.0
            sx2 = ttb

            Do
                sb = (sx1 + sx2) / 2.0
                qc3 = Math.Cos(sb)

                rtda = Math.Sin(sb)
                rms = ft * r * r / (n * (ND2 + qc3)) * (0.33 * rtda * (2.0 + qc3 * qc3) - sb * qc3 - n * pg * PI * qc3)

                If (nd1 - rms > 100.0) Then
                    sx1 = sb
                ElseIf (nd1 - rms < -100.0) Then
                    sx2 = sb
                Else
                    rma = ft * r * r * r / (n * (ND2 + qc3)) * (sb * (0.25 + qc3 * qc3) - rtda * qc3 * (1.08 + 0.17 * qc3 * qc3) + n * PI * pg * (0.5 * ND2 * ND2 + qc3 * qc3)) + nd1 * r * qc3
                    Exit Do
                End If

            Loop

        Else

            rma = PI / 2.0 * r * r * r * ND2 * (ft * pg + nd1 / (PI * r * r))

        End If

        rma = rma * UNT2

    End Sub

    ''' <summary>
    ''' Axial limits and breakpoints for a rectangle with tension ratio pt on both faces, hence
    ''' 2·n·pt. rnc is the smaller of the concrete- and bar-limited compression on the transformed
    ''' area, and rnt the tension of all bars. bn1 is the force with the whole section compressed,
    ''' bn2 the force at the balanced axis ratio x2, and bn3 the tension-side breakpoint. All are
    ''' scaled by UNT1.
    ''' </summary>
    Private Sub col_rna(ByVal b As Single, ByVal d As Single, ByVal dt As Single, ByVal fc As Single, ByVal ft As Single, ByVal pt As Single, ByRef bn1 As Single, ByRef bn2 As Single, ByRef bn3 As Single, ByRef rnc As Single, ByRef rnt As Single)

        Dim a As Single
        Dim n As Single = get_n(con_use)

        a = b * d * (2.0 * n * pt + 1.0)

        Dim p As Single = dt / d
        ' With n = 15, fc = 80, ft = 2000 and dt/d = 0.1, x2 = 0.9 × 1200 / 3200 = 0.3375.
        Dim x2 As Single = (1.0 - p) * n * fc / (ft + n * fc)

        If (a * fc < a * ft / n) Then
            rnc = a * fc
        Else
            rnc = a * ft / n
        End If

        rnt = -2.0 * ft * b * d * pt

        p = dt / d

        bn1 = fc * b * d * (0.5 + n * pt)
        bn2 = fc * b * d * (0.5 * x2 * x2 + n * pt * (2.0 * x2 - 1.0)) / x2
        bn3 = -ft * pt * b * d / (1.0 - p)

        rnc = rnc * UNT1
        rnt = rnt * UNT1
        bn1 = bn1 * UNT1
        bn2 = bn2 * UNT1
        bn3 = bn3 * UNT1


    End Sub

    ''' <summary>
    ''' Circular counterpart of col_rna. rnc = πr²(fc + pg·ft) and rnt = −πr²·pg·ft. The balanced
    ''' axis lies at bb from the centre, and its angle ttb exceeds π/2 when bb is negative. The
    ''' breakpoints bn1–bn3 are scaled by UNT1.
    ''' </summary>
    Private Sub col_rna_en(ByVal d As Single, ByVal dt As Single, ByVal fc As Single, ByVal ft As Single, ByVal pg As Single, ByRef bn1 As Single, ByRef bn2 As Single, ByRef bn3 As Single, ByRef rnc As Single, ByRef rnt As Single, ByRef ttb As Single)
        Dim qx As Single
        Dim n As Single = get_n(con_use)
        Dim ND2, qe As Single
        Dim r As Single = d / 2.0
        ND2 = (r - dt) / r

        rnc = PI * r * r * (fc + pg * ft)
        rnt = -PI * r * r * pg * ft

        Dim bb As Single = r - (1.0 - dt / d) * n * fc * d / (ft + n * fc)
        Dim rtda As Single = Math.Sqrt(r * r - bb * bb)

        If (bb > 0) Then
            ttb = Math.Atan(rtda / bb)
        Else
            ttb = PI - Math.Atan(-rtda / bb)
        End If
        qx = Math.Cos(ttb)
        qe = Math.Sin(ttb)
        bn1 = 0.5 * fc * PI * r * r * (n * pg + 1.0)
        bn2 = fc * r * r / (1.0 - qx) * (0.33 * qe * (2.0 + qx * qx) - ttb * qx - n * pg * PI * qx)
        bn3 = -PI * r * r * ft * pg / (ND2 + 1.0)

        rnc = rnc * UNT1
        rnt = rnt * UNT1
        bn1 = bn1 * UNT1
        bn2 *= UNT1
        bn3 *= UNT1

    End Sub

    ''' <summary>
    ''' RC short-term shear capacity: pw is limited to 0.006, then the result is the smaller of
    ''' b·j·(fs + 0.5·ft·pw) and b·j·(2·b1·fs + ft·pw), with j = 0.875·(d − dt) and a factor of
    ''' 0.001.
    ''' </summary>
    Private Sub col_rqa(ByVal b As Single, ByVal d As Single, ByVal dt As Single, ByVal b1 As Single, ByVal fs As Single, ByVal ft As Single, ByVal pw As Single, ByRef rqa As Single)

        Dim pww As Single = pw
        If (pww > 0.006) Then pww = 0.006
        Dim q1 As Single = 0.001 * b * (d - dt) * 0.875 * (fs + 0.5 * ft * pww)
        Dim q2 As Single = 0.001 * b * (d - dt) * 0.875 * (2 * b1 * fs + ft * pww)
        If (q1 < q2) Then
            rqa = q1
        Else
            rqa = q2
        End If

    End Sub

    ''' <summary>
    ''' Returns 1 for the direction without its own steel (y under shape 3, x under 4), which
    ''' col_152 handles with the bn2 scheme, and 0 otherwise.
    ''' </summary>
    Public Function col_method(ByVal xy As Int32, ByVal shape As Int32) As Int32
        If (shape = 3 And xy = 1) Then
            col_method = 1
        ElseIf (shape = 4 And xy = 0) Then
            col_method = 1
        Else
            col_method = 0
        End If
    End Function

    ''' <summary>
    ''' Distance to the bar centre: dt_s + 0.1 × (hoop diameter + half the main-bar diameter), both
    ''' from gbar, or from hi_bar_data for hoops above MAX_STD_BAR, with round sizes offset by 11.
    ''' With n2 &gt; 0, a second layer sits 0.1 × (max(1.5 × ybar, 31.25) + gbar) further in, and
    ''' the result is the count-weighted mean. dt_s 4, a D10 hoop (11) and D25 bars (28) give 4 +
    ''' 0.1 × (11 + 14) = 6.5.
    ''' </summary>
    Private Sub bar_dtf(ByVal n1 As Int32, ByVal n2 As Int32, ByRef dt As Single)

        Dim wk0, wk1, bar_s As Single
        Dim i0 As Int32

        If (bar_maru(4) = 0) Then
            i0 = 0
        Else
            i0 = 11
        End If

        If (bar_use_s > MAX_STD_BAR) Then
            bar_s = hi_bar_data(bar_use_s - MAX_STD_BAR, 0)
        Else
            bar_s = gbar(i0 + bar_use_s)
        End If

        If (bar_maru(3) = 0) Then
            i0 = 0
        Else
            i0 = 11
        End If

        wk0 = dt_s + 0.1 * (bar_s + 0.5 * gbar(i0 + bar_use))

        If (n2 > 0) Then

            wk1 = 1.5 * ybar(i0 + bar_use)

            If (wk1 < 31.25) Then wk1 = 31.25

            wk1 = wk0 + 0.1 * (wk1 + gbar(i0 + bar_use))

            wk0 = (n1 * wk0 + n2 * wk1) / (n1 + n2)
        End If

        dt = wk0
    End Sub

    ''' <summary>
    ''' Prints records from pr_data_count up to counter on one page through col_181, filling pr_yn
    ''' entries per column in up to two columns (pr_xn). Returns the next record number when the
    ''' page is full and records remain, or 0 when all are printed or a read fails.
    ''' </summary>
    Public Function col_180(ByVal g As Graphics) As Int32
        Dim i As Int32
        Dim datf11(Dn1max), datf12(Dn1max) As Single
        Dim datf2(1, 7) As Single, dati11(Sn1max), dati12(Sn1max) As Integer, dati2(5) As Int32, opt(Optmax) As Int32
        Dim page0, page1 As Int32
        Dim resf1(1, Rn), resf2(1, Rn) As Single
        Dim title As String
        Dim ud(1) As Integer, kei_mat(10) As Integer

        page0 = pr_page_count
        page1 = pr_data_count


        cur_x = origin_x
        cur_y = origin_y

        pr_page(g, page0)

        Dim n1, n2, n3 As Int32
        n1 = 0
        n2 = 0

        For i = page1 To counter

            n3 = col_ref(datf11, datf12, datf2, dati11, dati12, dati2, opt, resf1, resf2, ud, title, kei_mat, i, 1)

            If (n3 > 0) Then

                col_181(g, datf11, datf12, datf2, dati11, dati12, dati2, opt, resf1, resf2, ud, title, kei_mat)
                n2 = n2 + 1
                ' After pr_yn records the page moves to its second column (n1 = 1). With one
                ' column, or with the second column full, the next record number is returned for a
                ' new page. With pr_xn 2 and pr_yn 1, records 1 and 2 are printed and 3 is
                ' returned.
                If (i < counter And n2 = pr_yn) Then
                    n2 = 0

                    If (pr_xn = 1 Or n1 = 1) Then
                        Return i + 1
                    End If

                    n1 = 1

                End If

                pr_set_info(n1, n2)

            Else
                Return 0
            End If
        Next

        Return 0

    End Function
    ''' <summary>
    ''' Draws one record's table. The left block shows headings, materials, sections, bars and
    ''' forces with ratios in four columns: x top, x bottom, y top and y bottom at characters 14,
    ''' 22, 30 and 38. Short-term rows appear only outside the snow case. The right block shows base
    ''' data, face lengths, clear heights, ultimate moments and seismic factors, and grid lines
    ''' finish the table. Positions are given as row and character numbers.
    ''' </summary>
    Private Sub col_181(ByVal g As Graphics, ByVal datf11 As Single(), ByVal datf12 As Single(), ByVal datf2 As Single(,), ByVal dati11 As Int32(), ByVal dati12 As Int32(), ByVal dati2 As Int32(), ByVal opt As Int32(), ByVal resf1 As Single(,), ByVal resf2 As Single(,), ByVal ud As Int32(), ByVal title As String, ByVal kei_mat As Int32())
        Dim buf(5) As String
        Dim ft1 As Font
        Dim i, k As Int32
        Dim s As Single
        Dim dat1 As Int32
        Dim qc As String
        Dim qe(4) As Single

        ft1 = New Font(pr_font_name, pr_font_size1)

        If (snow_case = 0) Then
            pr_print1(g, ft1, 0, 2, title)
        Else
            pr_print1(g, ft1, 0, 2, Trim(title) & "（積雪時）")
        End If
        buf(0) = "（ ｺﾝｸﾘｰﾄ：" & get_concrete_name(datf11(30), opt(8))
        If (bar_maru(3) = 0) Then
            qc = bar_m_c(kei_mat(opt(6)))
        Else
            If (bar_maru(6) <> 1) Then
                qc = bar_m_c(5)
            Else
                qc = bar_m_c(4)
            End If
        End If
        buf(1) = ", 主筋：" & qc
        ' Hoop grades above MAX_STD_BAR print as high-strength bar; otherwise the grade follows
        ' the same deformed/round rule as the main bars.
        If (opt(7) > MAX_STD_BAR) Then
            qc = "高強度筋"
        ElseIf (bar_maru(4) = 0) Then
            qc = bar_m_c(kei_mat(opt(7)))
        ElseIf (bar_maru(6) < 2) Then
            qc = bar_m_c(4)
        Else
            qc = bar_m_c(5)
        End If
        buf(2) = ", HOOP：" & qc & " ）"
        pr_print1(g, ft1, 0, 37, buf(0) & buf(1) & buf(2))

        If (opt(0) = 0) Then
            buf(0) = "Dx = " + Format(10.0 * datf11(1), "#####0")
            buf(0) = buf(0) + ", Dy = " + Format(10.0 * datf11(0), "#####0")
        Else
            buf(0) = "D = " + Format(10.0 * datf11(1), "#####0")
        End If
        pr_print2(g, ft1, 1, 2, "部材断面", 16, buf(0))

        buf(0) = "X方向："
        buf(1) = ""
        If (opt(4) <> 4) Then
            For i = 0 To 4
                qe(i) = datf2(0, i)
            Next i
            buf(1) = shape_steel(qe)
            If (opt(4) = 2) Then
                buf(1) = "T-" & buf(1)
            Else
                buf(1) = "H-" & buf(1)
            End If
            buf(1) = buf(1) & " (" & stl_c(opt(5)) & ")"
        End If
        buf(2) = "Y方向："
        buf(3) = ""
        If (opt(4) <> 3) Then
            For i = 0 To 4
                qe(i) = datf2(1, i)
            Next i
            buf(3) = shape_steel(qe)
            If (opt(4) = 1) Then
                buf(3) = "T-" & buf(3)
            Else
                buf(3) = "H-" & buf(3)
            End If
            If (opt(4) = 4) Then
                buf(3) = buf(3) & " (" & stl_c(opt(5)) & ")"
            End If
        End If
        pr_print2(g, ft1, 2, 2, "鉄骨断面", 16, buf(0) & buf(1))
        pr_print1(g, ft1, 3, 16, buf(2) & buf(3))
        pr_print2(g, ft1, 4, 20, "X方向", 36, "Y方向")
        pr_print4(g, ft1, 5, 17, "柱頭", 25, "柱脚", 33, "柱頭", 41, "柱脚")
        If (bar_maru(3) = 0) Then
            qc = bar_d_c(opt(6))
        Else
            qc = bar_d_c(11 + opt(6))
        End If

        ' Counts below 10 get an extra leading space so the columns align: "  8-D25" against "
        ' 12-D25".
        For i = 0 To 1
            dat1 = dati11(i * 7)
            If (dat1 < 10) Then
                buf(i) = " " & Format(dat1, "0")
            Else
                buf(i) = Format(dat1, "###")
            End If
            buf(i) = " " & buf(i) & "-" & qc
            dat1 = dati12(i * 7)
            If (dat1 < 10) Then
                buf(2 + i) = " " & Format(dat1, "0")
            Else
                buf(2 + i) = Format(dat1, "###")
            End If
            buf(2 + i) = " " & buf(2 + i) & "-" & qc
        Next i
        pr_print5(g, ft1, 6, 2, "主筋", 14, buf(0), 22, buf(2), 30, buf(1), 38, buf(3))

        If (snow_case = 0) Then
            num_out_42(100.0 * resf1(0, 30), buf(0))
            num_out_42(100.0 * resf2(0, 30), buf(1))
            pr_print5(g, ft1, 7, 7, "pg(%)", 14, buf(0), 22, buf(1), 30, buf(0), 38, buf(1))
        End If


        If (opt(7) > MAX_STD_BAR) Then
            qc = hi_bar_name(opt(7) - MAX_STD_BAR)
        ElseIf (bar_maru(4) = 0) Then
            qc = bar_d_c(opt(7))
        Else
            qc = bar_d_c(11 + opt(7))
        End If

        ' Hoop text is legs-size@pitch, such as 2-D10@100, with pw printed as a percentage.
        ' Unloaded directions stay blank.
        For i = 0 To 1
            If (ud(i) >= 0) Then
                buf(i) = Format(dati11(7 * i + 1), "0") & "-" & qc
                buf(i) = buf(i) & "@" & Format(dati11(7 * i + 2), "###")
                num_out_22(100.0 * resf1(i, 29), buf(2 + i))
            Else
                buf(i) = ""
                buf(2 + i) = ""
            End If
        Next i
        pr_print3(g, ft1, 8, 2, "HOOP", 17, buf(0), 33, buf(1))

        If (snow_case = 0) Then
            pr_print3(g, ft1, 9, 7, "pw(%)", 16, buf(2), 32, buf(3))
        End If

        num_out_70(datf11(3), buf(0))
        If (snow_case = 0) Then
            pr_print4(g, ft1, 10, 2, "長期", 9, "NL", 14, buf(0), 30, buf(0))
        Else
            pr_print4(g, ft1, 10, 2, "短期", 9, "NS", 14, buf(0), 30, buf(0))
        End If

        For i = 0 To 1
            num_out_70(datf11(i * 15 + 5), qc)
            buf(i) = qc
            num_out_70(datf12(i * 15 + 5), qc)
            buf(2 + i) = qc
        Next i
        If (snow_case = 0) Then
            pr_print5(g, ft1, 11, 9, "ML", 14, buf(0), 22, buf(2), 30, buf(1), 38, buf(3))
        Else
            pr_print5(g, ft1, 11, 9, "MS", 14, buf(0), 22, buf(2), 30, buf(1), 38, buf(3))
        End If

        ' num_out_22 may leave qc empty; only non-empty ratios are wrapped in parentheses.
        For i = 0 To 1
            buf(i) = ""
            num_out_22(resf1(i, 22), qc)
            If qc <> "" Then
                buf(i) = "(" & qc & ")"
            End If
            buf(2 + i) = ""
            num_out_22(resf2(i, 22), qc)
            If qc <> "" Then
                buf(2 + i) = "(" & qc & ")"
            End If
        Next i
        pr_print5(g, ft1, 12, 1, "(検定比)", 15, buf(0), 23, buf(2), 31, buf(1), 39, buf(3))


        If (snow_case = 0) Then
            For i = 0 To 1
                num_out_70(datf11(i * 15 + 4), qc)
                buf(i) = qc
            Next i
            pr_print4(g, ft1, 13, 2, "短期", 9, "NE", 14, buf(0), 30, buf(1))

            For i = 0 To 1
                num_out_70(datf11(i * 15 + 6), qc)
                buf(i) = qc
                num_out_70(datf12(i * 15 + 6), qc)
                buf(2 + i) = qc
            Next i
            pr_print5(g, ft1, 14, 9, "ME", 14, buf(0), 22, buf(2), 30, buf(1), 38, buf(3))

            For i = 0 To 1
                num_out_70(resf1(i, 4), qc)
                buf(i) = qc
                num_out_70(resf2(i, 4), qc)
                buf(2 + i) = qc
            Next i
            pr_print5(g, ft1, 15, 9, "MS", 14, buf(0), 22, buf(2), 30, buf(1), 38, buf(3))

            For k = 0 To 1
                For i = 0 To 1
                    num_out_70(resf1(i, k + 1), qc)
                    buf(i) = qc
                Next i
                If (k = 0) Then
                    qc = "NS+"
                Else
                    qc = "NS-"
                End If
                pr_print3(g, ft1, 16 + k, 9, qc, 14, buf(0), 30, buf(1))
            Next k

            If (calc_opt1 = 1) Then
                For i = 0 To 1
                    num_out_70(datf11(i * 15 + 14), qc)
                    buf(i) = qc
                    num_out_70(datf12(i * 15 + 14), qc)
                    buf(2 + i) = qc
                Next i
            Else
                For i = 0 To 3
                    buf(i) = ""
                Next i
            End If
            pr_print5(g, ft1, 18, 9, "ME'", 14, buf(0), 22, buf(2), 30, buf(1), 38, buf(3))

            For i = 0 To 1
                num_out_70(resf1(i, 11), buf(i))
                num_out_70(resf2(i, 11), buf(2 + i))
            Next i
            pr_print5(g, ft1, 19, 9, "sMo", 14, buf(0), 22, buf(2), 30, buf(1), 38, buf(3))

            For k = 0 To 1
                For i = 0 To 1
                    buf(i) = ""
                    num_out_22(resf1(i, k + 23), qc)
                    If qc <> "" Then
                        buf(i) = "(" & qc & ")"
                    End If
                    buf(2 + i) = ""
                    num_out_22(resf2(i, k + 23), qc)
                    If qc <> "" Then
                        buf(2 + i) = "(" & qc & ")"
                    End If
                Next i
                If (k = 0) Then
                    qc = "(検定比) +"
                Else
                    qc = "         -"
                End If
                pr_print5(g, ft1, 20 + k, 1, qc, 15, buf(0), 23, buf(2), 31, buf(1), 39, buf(3))
            Next k

        End If
        For i = 0 To 1
            num_out_70(datf11(i * 15 + 7), qc)
            buf(i) = qc
            num_out_70(datf12(i * 15 + 7), qc)
            buf(2 + i) = qc
        Next i
        If (snow_case = 0) Then
            pr_print2(g, ft1, 22, 2, "長期", 9, "QL")
            pr_print4(g, ft1, 22, 14, buf(0), 22, buf(2), 30, buf(1), 38, buf(3))
        Else
            pr_print2(g, ft1, 22, 2, "短期", 9, "QS")
            pr_print4(g, ft1, 22, 14, buf(0), 22, buf(2), 30, buf(1), 38, buf(3))
        End If
        For i = 0 To 1
            num_out_22(resf1(i, 25), qc)
            buf(i) = ""
            If qc <> "" Then
                buf(i) = "(" & qc & ")"
            End If
            num_out_22(resf2(i, 25), qc)
            buf(2 + i) = ""
            If qc <> "" Then
                buf(2 + i) = "(" & qc & ")"
            End If
        Next i
        pr_print5(g, ft1, 23, 1, "(検定比)", 15, buf(0), 23, buf(2), 31, buf(1), 39, buf(3))

        If (snow_case = 0) Then
            For i = 0 To 1
                num_out_70(datf11(i * 15 + 8), qc)
                buf(i) = qc
            Next i
            pr_print4(g, ft1, 24, 2, "短期", 9, "QE", 14, buf(0), 30, buf(1))
            For i = 0 To 1
                num_out_70(resf1(i, 6), qc)
                buf(i) = qc
                num_out_70(resf2(i, 6), qc)
                buf(i + 2) = qc
            Next i
            pr_print5(g, ft1, 25, 2, "sQd", 14, buf(0), 22, buf(2), 30, buf(1), 38, buf(3))
            For i = 0 To 1
                num_out_22(resf1(i, 26), qc)
                buf(i) = ""
                If (qc <> "") Then
                    buf(i) = "(" & qc & ")"
                End If
                ' For a non-embedded base the bottom sQd ratio is printed blank.
                If (opt(10) <> 1) Then
                    num_out_22(resf2(i, 26), qc)
                    buf(2 + i) = ""
                    If (qc <> "") Then
                        buf(2 + i) = "(" & qc & ")"
                    End If
                Else
                    buf(2 + i) = ""
                End If
            Next i
            pr_print5(g, ft1, 26, 1, "(検定比)", 15, buf(0), 23, buf(2), 31, buf(1), 39, buf(3))
            For i = 0 To 1
                num_out_70(resf1(i, 7), qc)
                buf(i) = qc
                num_out_70(resf2(i, 7), qc)
                buf(i + 2) = qc
            Next i
            pr_print5(g, ft1, 27, 2, "rQd", 14, buf(0), 22, buf(2), 30, buf(1), 38, buf(3))
            For i = 0 To 1
                num_out_22(resf1(i, 27), qc)
                buf(i) = ""
                If (qc <> "") Then
                    buf(i) = "(" & qc & ")"
                End If
                num_out_22(resf2(i, 27), qc)
                buf(2 + i) = ""
                If (qc <> "") Then
                    buf(2 + i) = "(" & qc & ")"
                End If
            Next i
            pr_print5(g, ft1, 28, 1, "(検定比)", 15, buf(0), 23, buf(2), 31, buf(1), 39, buf(3))
            ' s is the row counter of the right-hand block. pp(s) increments it and returns the
            ' new value, so successive pp(s) calls land on successive rows, and each extra s = s +
            ' 1 leaves a blank row.
            s = 1
            buf(0) = "柱脚の指定："
            If (opt(10) = 0) Then
                buf(0) = buf(0) & "なし"
                pr_print1(g, ft1, pp(s), 48, buf(0))
                s = s + 1
            Else
                If opt(10) = 1 Then
                    buf(0) = buf(0) + "非埋込み型"
                Else
                    buf(0) = buf(0) + "埋込み型"
                End If
                pr_print1(g, ft1, pp(s), 48, buf(0))
                pr_print1(g, ft1, pp(s), 65, "X方向 Y方向")
                buf(0) = "ﾍﾞｰｽﾌﾟﾚｰﾄの幅 "
                num_out_60(10.0 * datf2(0, 5), buf(1))
                num_out_60(10.0 * datf2(1, 5), buf(2))
                pr_print1(g, ft1, pp(s), 50, buf(0) & buf(1) + buf(2))
                buf(0) = "ｱﾝｶｰﾎﾞﾙﾄの間隔"
                num_out_60(10.0 * datf2(0, 6), buf(1))
                num_out_60(10.0 * datf2(1, 6), buf(2))
                pr_print1(g, ft1, pp(s), 50, buf(0) & buf(1) + buf(2))

                buf(0) = "ｱﾝｶｰﾎﾞﾙﾄの本数"
                num_out_60(dati2(2) + 0.1, buf(1))
                num_out_60(dati2(3) + 0.1, buf(2))
                pr_print1(g, ft1, pp(s), 50, buf(0) & buf(1) + buf(2))
                buf(0) = "ｱﾝｶｰﾎﾞﾙﾄの径  "
                num_out_60(opt(11) + 0.1, buf(1))

                ' A single bolt diameter serves both directions, so the same text is printed under
                ' X and Y.
                pr_print1(g, ft1, pp(s), 50, buf(0) & buf(1) + buf(1))

                If (opt(10) = 2) Then
                    buf(0) = "中柱・外柱の別"
                    For i = 0 To 1
                        If (dati2(4 + i) = 0) Then
                            buf(i + 1) = "  中柱"
                        Else
                            buf(i + 1) = "  側柱"
                        End If
                    Next i
                    pr_print1(g, ft1, pp(s), 50, buf(0) & buf(1) + buf(2))
                    buf(0) = "埋込み長さ    "
                    num_out_60(10.0 * datf11(34), buf(1))
                    pr_print1(g, ft1, pp(s), 50, buf(0) + buf(1))
                    buf(0) = "HOOP筋の間隔  "
                    num_out_60(opt(13) + 0.1, buf(1))
                    pr_print1(g, ft1, pp(s), 50, buf(0) & buf(1))

                End If
                s = s + 1
            End If
            For i = 0 To 1
                num_out_22(datf11(i * 15 + 13), buf(i))
                num_out_22(datf12(i * 15 + 13), buf(2 + i))
            Next i
            pr_print1(g, ft1, pp(s), 48, "フェイス長")
            pr_print2(g, ft1, pp(s), 50, "X方向", 58, "柱頭：" + buf(0))
            pr_print1(g, ft1, pp(s), 58, "柱脚：" + buf(2))
            pr_print2(g, ft1, pp(s), 50, "Y方向", 58, "柱頭：" + buf(1))
            pr_print1(g, ft1, pp(s), 58, "柱脚：" + buf(3))
            For i = 0 To 1
                num_out_22(datf11(i * 15 + 11), buf(i))
            Next i
            pr_print1(g, ft1, pp(s), 48, "内のり高さ")
            pr_print2(g, ft1, pp(s), 50, "X方向：" + buf(0), 65, "Y方向：" + buf(1))

            For i = 0 To 3
                buf(i) = ""
            Next i
            ' For each direction with rQd option 1, each end shows either the column value (slot
            ' 28) or, at a beam-flagged end, the beam moment, marked column or beam.
            For i = 0 To 1
                If (dati11(i * 7 + 3) = 1) Then
                    If (dati11(i * 7 + 5) + dati11(i * 7 + 6) = 0) Then
                        num_out_70(resf1(i, 28), qc)
                        buf(2 * i) = qc & "(柱)"
                        num_out_70(resf2(i, 28), qc)
                        buf(2 * i + 1) = qc & "(柱)"
                    ElseIf (dati11(i * 7 + 5) = 1 And dati11(i * 7 + 6) = 0) Then
                        num_out_70(datf11(i * 15 + 9), qc)
                        buf(2 * i) = qc & "(梁)"
                        num_out_70(resf2(i, 28), qc)
                        buf(2 * i + 1) = qc & "(柱)"
                    ElseIf (dati11(i * 7 + 5) = 0 And dati11(i * 7 + 6) = 1) Then
                        num_out_70(resf1(i, 28), qc)
                        buf(2 * i) = qc & "(柱)"
                        num_out_70(datf11(i * 15 + 10), qc)
                        buf(2 * i + 1) = qc & "(梁)"
                    End If
                End If
            Next i
            s = s + 1
            pr_print1(g, ft1, pp(s), 48, "終局曲げ耐力")
            pr_print2(g, ft1, pp(s), 50, "X方向", 58, "柱頭：" + buf(0))
            pr_print1(g, ft1, pp(s), 58, "柱脚：" + buf(1))
            pr_print2(g, ft1, pp(s), 50, "Y方向", 58, "柱頭：" + buf(2))
            pr_print1(g, ft1, pp(s), 58, "柱脚：" + buf(3))
            s = s + 1
            pr_print1(g, ft1, pp(s), 48, "地震時応力割増率")
            num_out_22(datf11(40), buf(0))
            num_out_22(datf11(41), buf(1))
            pr_print2(g, ft1, pp(s), 50, "X方向：" + buf(0), 65, "Y方向：" + buf(1))
        End If
        ' Frame of pr_xw characters by pr_yw − 1 rows, horizontal rules under the row groups, and
        ' vertical rules at characters 15, 23, 31, 39 and 47 separating labels from the four value
        ' columns.
        pr_box(g, 0, line_h, pr_xw * chrx, (pr_yw - 1) * line_h, 1)
        pr_line(g, 0, 6 * line_h, 47 * chrx, 6 * line_h, 0, 1)
        pr_line(g, 0, 8 * line_h, 47 * chrx, 8 * line_h, 0, 1)
        pr_line(g, 0, 10 * line_h, 47 * chrx, 10 * line_h, 0, 1)
        pr_line(g, 0, 13 * line_h, 47 * chrx, 13 * line_h, 0, 1)
        pr_line(g, 0, 22 * line_h, 47 * chrx, 22 * line_h, 0, 1)
        pr_line(g, 0, 24 * line_h, 47 * chrx, 24 * line_h, 0, 1)
        pr_line(g, 15 * chrx, 4 * line_h, 47 * chrx, 4 * line_h, 0, 1)
        pr_line(g, 15 * chrx, 5 * line_h, 47 * chrx, 5 * line_h, 0, 1)
        pr_line(g, 15 * chrx, 7 * line_h, 47 * chrx, 7 * line_h, 0, 1)
        pr_line(g, 15 * chrx, 9 * line_h, 47 * chrx, 9 * line_h, 0, 1)

        pr_line(g, 47 * chrx, 1 * line_h, 47 * chrx, (pr_yw - 1) * line_h, 0, 1)
        pr_line(g, 15 * chrx, 1 * line_h, 15 * chrx, (pr_yw - 1) * line_h, 0, 1)
        pr_line(g, 31 * chrx, 4 * line_h, 31 * chrx, (pr_yw - 1) * line_h, 0, 1)
        pr_line(g, 23 * chrx, 5 * line_h, 23 * chrx, (pr_yw - 1) * line_h, 0, 1)
        pr_line(g, 39 * chrx, 5 * line_h, 39 * chrx, (pr_yw - 1) * line_h, 0, 1)
        ft1.Dispose()

    End Sub
    ''' <summary>
    ''' Advances the row counter passed by reference and returns its new value.
    ''' </summary>
    Private Function pp(ByRef k As Single) As Single
        k += 1
        Return k
    End Function

End Module
