' Event handlers of the main form that show one column-design record at a time, let the user edit
' a few inputs and recalculate, and browse, print or preview the records. The load handler wires
' the numbered controls into arrays, fills the bar combos and shows record 1. Every move to
' another record first copies the editors back with get_val and passes them to col_170 for the
' current record, then calls col_ref for the target record, and refreshes only when both return 1.
' current, mode, ng_count and ng_index are shared by these handlers, and frm_act = 1 tells
' cboTitle_SelectedIndexChanged to ignore selection changes made by code. Printing resets
' pr_page_count and pr_data_count to 1, and PrintDocument1_PrintPage then runs until col_180
' returns 0.
Option Strict Off
Option Explicit On 

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
#Region "フォームロード"
	''' <summary>
	''' Wiring the numbered controls into LabelDatf, txtDati and lblResf has to come before show_dat
	''' and show_res, which write to them only by index. The load then shows record 1 through the
	''' same col_ref, show_dat, show_res and set_stat sequence that the navigation handlers use.
	''' </summary>
	Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        job_name = "柱の設計(SRC)"
        Text = job_name

		LabelDatf(0) = LabelDatf0
		LabelDatf(1) = LabelDatf1
		LabelDatf(2) = LabelDatf2
		LabelDatf(3) = LabelDatf3
		LabelDatf(4) = LabelDatf4
		LabelDatf(5) = LabelDatf5
		LabelDatf(6) = LabelDatf6
		LabelDatf(7) = LabelDatf7
		LabelDatf(8) = LabelDatf8
		LabelDatf(9) = LabelDatf9
		LabelDatf(10) = LabelDatf10
		LabelDatf(11) = LabelDatf11
		LabelDatf(12) = LabelDatf12
		LabelDatf(13) = LabelDatf13
		LabelDatf(14) = LabelDatf14
		LabelDatf(15) = LabelDatf15
		LabelDatf(16) = LabelDatf16
		LabelDatf(17) = LabelDatf17
		LabelDatf(18) = LabelDatf18
		LabelDatf(19) = LabelDatf19
		LabelDatf(20) = LabelDatf20
		LabelDatf(21) = LabelDatf21
		LabelDatf(22) = LabelDatf22
		LabelDatf(23) = LabelDatf23
		LabelDatf(24) = LabelDatf24
		LabelDatf(25) = LabelDatf25
		LabelDatf(26) = LabelDatf26
		LabelDatf(27) = LabelDatf27
        LabelDatf(28) = LabelDatf28
        LabelDatf(29) = LabelDatf29
        LabelDatf(30) = LabelDatf30
        LabelDatf(31) = LabelDatf31
        LabelDatf(32) = LabelDatf32
        LabelDatf(33) = LabelDatf33
        ' The clearing loop runs to MAX_DATF, so every slot up to that bound must have been
        ' assigned above; an unassigned slot is Nothing and setting its Text would throw.
        Dim i As Integer
        For i = 0 To MAX_DATF
            LabelDatf(i).Text = ""
        Next i

		txtDati(0) = txtDati0
		txtDati(1) = txtDati1
		txtDati(2) = txtDati2
		txtDati(3) = txtDati3
		txtDati(4) = txtDati4
		txtDati(5) = txtDati5
		txtDati(6) = txtDati6
		txtDati(7) = txtDati7

        lblResf(0) = lblResf0
        lblResf(1) = lblResf1
        lblResf(2) = lblResf2
        lblResf(3) = lblResf3
        lblResf(4) = lblResf4
        lblResf(5) = lblResf5
        lblResf(6) = lblResf6
        lblResf(7) = lblResf7
        lblResf(8) = lblResf8
        lblResf(9) = lblResf9
        lblResf(10) = lblResf10
        lblResf(11) = lblResf11
        lblResf(12) = lblResf12
        lblResf(13) = lblResf13
        lblResf(14) = lblResf14
        lblResf(15) = lblResf15
        lblResf(16) = lblResf16
        lblResf(17) = lblResf17
        lblResf(18) = lblResf18
        lblResf(19) = lblResf19
        lblResf(20) = lblResf20
        lblResf(21) = lblResf21
        lblResf(22) = lblResf22
        lblResf(23) = lblResf23
        lblResf(24) = lblResf24
        lblResf(25) = lblResf25
        lblResf(26) = lblResf26
        lblResf(27) = lblResf27
        lblResf(28) = lblResf28
        lblResf(29) = lblResf29
        lblResf(30) = lblResf30
        lblResf(31) = lblResf31
        lblResf(32) = lblResf32
        lblResf(33) = lblResf33
        lblResf(34) = lblResf34
        lblResf(35) = lblResf35
        lblResf(36) = lblResf36
        lblResf(37) = lblResf37
        lblResf(38) = lblResf38
        lblResf(39) = lblResf39
        lblResf(40) = lblResf40
        lblResf(41) = lblResf41
        lblResf(42) = lblResf42
        lblResf(43) = lblResf43
        lblResf(44) = lblResf44
        lblResf(45) = lblResf45
        lblResf(46) = lblResf46
        lblResf(47) = lblResf47
        For i = 0 To MAX_RESF
            lblResf(i).Text = ""
        Next i

        ' ng_index is sized counter + 1 so that positions 1 to counter are free for the NG list,
        ' which cboMode_SelectedIndexChanged fills starting at position 1; position 0 is not used
        ' as a list entry.
        mode = 0
        ReDim ng_index(counter + 1)
        Dim j As Integer
        For j = 0 To counter
            ng_index(j) = 0
        Next

        Dim k As Integer
        ' Each combo gets MAX_STD_BAR + 1 standard entries, taken from bar_d_c starting at 0 or at
        ' 11 depending on bar_maru(3) or bar_maru(4). For example, with bar_maru(3) = 1, the first
        ' item of cboBar1 is bar_d_c(11). Item order matters because opt(6) and opt(7) store
        ' SelectedIndex.
        For k = 0 To MAX_STD_BAR
            If bar_maru(3) = 0 Then
                cboBar1.Items.Add((bar_d_c(k)))
            Else
                cboBar1.Items.Add((bar_d_c(11 + k)))
            End If

            If bar_maru(4) = 0 Then
                cboBar2.Items.Add((bar_d_c(k)))
            Else
                cboBar2.Items.Add((bar_d_c(11 + k)))
            End If
        Next k

        ' The hi_bar_name entries are appended after the standard entries of cboBar2 only, so a
        ' SelectedIndex of MAX_STD_BAR + j in opt(7) selects hi_bar_name(j).
        For j = 1 To hi_bar_list
            cboBar2.Items.Add(hi_bar_name(j))
        Next

        ' Setting this raises cboMode_SelectedIndexChanged, which returns at once because the
        ' index already equals mode.
        cboMode.SelectedIndex = mode

        ' When snow_case is 1, three label ranges and three result ranges are hidden, "：積雪時" is
        ' appended to the window title, and the remaining row captions are renamed NS, MS and QS.
        If snow_case = 1 Then
            For k = 6 To 7
                LabelDatf(k).Visible = False
            Next
            For k = 12 To 19
                LabelDatf(k).Visible = False
            Next
            For k = 24 To 31
                LabelDatf(k).Visible = False
            Next
            For k = 0 To 15
                lblResf(k).Visible = False
            Next
            For k = 20 To 27
                lblResf(k).Visible = False
            Next
            For k = 32 To 47
                lblResf(k).Visible = False
            Next

            Me.Text = job_name & "：積雪時"
            lblDatfNL.Text = "NS"
            lblDatfML.Text = "MS"
            lblDatfQL.Text = "QS"
            LabelMLR.Text = "MS"
            LabelQLR.Text = "QS"
        End If

        ' title_set reads only mode and counter, so it can run before current is set; cboTitle's
        ' index is always current - 1.
        title_set()

        current = 1

        ' show_dat and show_res then display whatever the arrays passed to col_ref hold.
        col_ref(datf11, datf12, datf2, dati11, dati12, dati2, opt, resf1, resf2, ud, title, kei_mat, current, 0)
        show_dat()
        show_res()

        set_stat()

    End Sub
#End Region
#Region "タイトル一覧の設定"
    ''' <summary>
    ''' Each title is read with title_fil from the position (record - 1) * datsize + 1; for example,
    ''' with datsize 100, record 3 starts at 201. In mode 1, list position i takes its record number
    ''' from ng_index(i), so the list holds only NG records, in scan order.
    ''' </summary>
    Private Sub title_set()

        ' Clearing and refilling the items can change SelectedIndex; frm_act = 1 keeps those
        ' changes from being treated as a user choice.
        frm_act = 1
        cboTitle.Items.Clear()

        Dim strTitle As String
        Dim i As Integer

        If mode = 0 Then
            For i = 1 To counter
                title_fil(strTitle, 1, (i - 1) * datsize + 1)
                cboTitle.Items.Add(Trim(strTitle))
            Next i
        Else
            For i = 1 To ng_count
                title_fil(strTitle, 1, (ng_index(i) - 1) * datsize + 1)
                cboTitle.Items.Add(Trim(strTitle))
            Next i
        End If

        frm_act = 0

    End Sub
#End Region
#Region "データをフォームに反映"
	''' <summary>
	''' Copies the current arrays into the display. Entries 0 to 3 are multiplied by 10, integer
	''' fields use "#####0", and ratio-like fields use two decimals. Most label pairs read index n
	''' and n + 15 of datf11 or datf12; for example, LabelDatf(8) and LabelDatf(9) show datf11(5)
	''' and datf11(20).
	''' </summary>
	Private Sub show_dat()
        Dim strp As String
        Dim i As Integer
        Dim svf(4) As Single

        LabelDatf(0).Text = Format(10 * datf11(0), "#####0")
        LabelDatf(1).Text = Format(10 * datf11(1), "#####0")
        LabelDatf(2).Text = Format(10 * datf11(15), "#####0")
        LabelDatf(3).Text = Format(10 * datf11(16), "#####0")
        LabelDatf(4).Text = Format(datf11(3), "#####0")
        LabelDatf(5).Text = Format(datf11(3), "#####0")
        LabelDatf(6).Text = Format(datf11(4), "#####0")
        LabelDatf(7).Text = Format(datf11(19), "#####0")
        LabelDatf(8).Text = Format(datf11(5), "#####0")
        LabelDatf(9).Text = Format(datf11(20), "#####0")
        LabelDatf(10).Text = Format(datf12(5), "#####0")
        LabelDatf(11).Text = Format(datf12(20), "#####0")
        LabelDatf(12).Text = Format(datf11(6), "#####0")
        LabelDatf(13).Text = Format(datf11(21), "#####0")
        LabelDatf(14).Text = Format(datf12(6), "#####0")
        LabelDatf(15).Text = Format(datf12(21), "#####0")
        LabelDatf(16).Text = Format(datf11(14), "#####0")
        LabelDatf(17).Text = Format(datf11(29), "#####0")
        LabelDatf(18).Text = Format(datf12(14), "#####0")
        LabelDatf(19).Text = Format(datf12(29), "#####0")
        LabelDatf(20).Text = Format(datf11(7), "#####0")
        LabelDatf(21).Text = Format(datf11(22), "#####0")
        LabelDatf(22).Text = Format(datf12(7), "#####0")
        LabelDatf(23).Text = Format(datf12(22), "#####0")
        LabelDatf(24).Text = Format(datf11(8), "#####0")
        LabelDatf(25).Text = Format(datf11(23), "#####0")
        LabelDatf(26).Text = Format(datf11(13), "###0.00")
        LabelDatf(27).Text = Format(datf11(28), "###0.00")
        LabelDatf(28).Text = Format(datf12(13), "###0.00")
        LabelDatf(29).Text = Format(datf12(28), "###0.00")
        LabelDatf(30).Text = Format(datf11(11), "###0.00")
        LabelDatf(31).Text = Format(datf11(26), "###0.00")
        LabelDatf(32).Text = Format(datf11(40), "###0.00")
        LabelDatf(33).Text = Format(datf11(41), "###0.00")

        ' These six dati11 and two dati12 slots are the only inputs shown in editors; get_val
        ' writes them back with the same mapping.
        txtDati(0).Value = dati11(0)
        txtDati(1).Value = dati11(1)
        txtDati(2).Value = dati11(2)
        txtDati(3).Value = dati11(7)
        txtDati(4).Value = dati11(8)
        txtDati(5).Value = dati11(9)
        txtDati(6).Value = dati12(0)
        txtDati(7).Value = dati12(7)

        ' frm_act = 1 keeps the combo changes below from running the title handler, which would
        ' otherwise save and reload records.
        frm_act = 1
        cboBar1.SelectedIndex = opt(6)
        cboBar2.SelectedIndex = opt(7)
        ' A new, empty work file (calc_stat 3) has no title to select.
        If cboTitle.Items.Count >= current Then cboTitle.SelectedIndex = current - 1
        frm_act = 0

        '鉄骨情報表示
        If opt(4) = 4 Then
            ' When opt(4) is 4 the first steel shows "-"; otherwise the five values in datf2 row 0
            ' go through shape_steel and get the prefix "T-" if opt(4) is 2, or "H-" if not. The
            ' second block mirrors this with datf2 row 1, hiding it when opt(4) is 3 and using
            ' "T-" when it is 1.
            strp = "-"
        Else
            For i = 0 To 4
                svf(i) = datf2(0, i)
            Next i
            strp = shape_steel(svf)
            If opt(4) = 2 Then
                strp = "T-" & strp
            Else
                strp = "H-" & strp
            End If
        End If
        LabelSteel0.Text = strp

        If opt(4) = 3 Then
            strp = "-"
        Else
            For i = 0 To 4
                svf(i) = datf2(1, i)
            Next i
            strp = shape_steel(svf)
            If opt(4) = 1 Then
                strp = "T-" & strp
            Else
                strp = "H-" & strp
            End If
        End If
        LabelSteel1.Text = strp

        ' opt(5) indexes stl_c directly, so it must lie within that array's bounds.
        LabelSteel2.Text = stl_c(opt(5))

        ' The link is enabled only when opt(10) is nonzero; LinkShowBase_LinkClicked checks the
        ' same flag.
        If opt(10) = 0 Then
            LabelBaseInfo.Text = "なし"
            LinkShowBase.Enabled = False
        Else
            LabelBaseInfo.Text = "あり"
            LinkShowBase.Enabled = True
        End If

        show_err()

    End Sub
    ''' <summary>
    ''' Only the first err_index entry from 0 to 6 that is greater than 0 picks the message, so if
    ''' several are set, the lowest index wins; for example, with err_index(1) = 0 and err_index(3)
    ''' = 2, the pg message is shown. If none is set, the text is "なし".
    ''' </summary>
    Private Sub show_err()
        Dim i As Integer
        Dim idx As Integer
        Dim s_err As String

        idx = -1

        For i = 0 To 6
            If err_index(i) > 0 Then
                idx = i
                Exit For
            End If
        Next

        Select Case idx
            Case -1
                s_err = "なし"
            Case 0
                s_err = "曲げ耐力が不足"
            Case 1
                s_err = "せん断耐力が不足"
            Case 2
                s_err = "pwが規定値以下"
            Case 3
                s_err = "全鋼材比pgが規定値以下"
            Case 4
                s_err = "最大圧縮応力度が規定値を超える"
            Case 5
                s_err = "主筋径が規定以下"
            Case 6
                s_err = "HOOP間隔が100mmを超える"
        End Select

        lblWarning.Text = s_err

    End Sub

#End Region
#Region "計算結果をフォームに反映"
	''' <summary>
	''' Builds all result texts in lstr, and builds red flags in cW, before touching the labels. For
	''' each i in 0 and 1, a resf1 value and the matching resf2 value land in adjacent slots; for
	''' example, with i = 1, resf1(1, 22) goes to slot 18 and resf2(1, 22) to slot 19. The first two
	''' items instead interleave by i, so slots 0 and 1 hold resf1(0, 1) and resf1(1, 1).
	''' </summary>
	Private Sub show_res()

		Dim lstr(MAX_RESF) As String
        Dim cW(MAX_RESF) As Integer

        Dim i As Integer
        For i = 0 To MAX_RESF
            lstr(i) = ""
            cW(i) = 0
        Next i

        ' A negative ud(i) leaves that whole group of slots blank and black.
        For i = 0 To 1
            If (ud(i) >= 0) Then
                num_out_70(resf1(i, 1), lstr(i))
                num_out_70(resf1(i, 2), lstr(2 + i))
                num_out_70(resf1(i, 4), lstr(4 + 2 * i))
                num_out_70(resf2(i, 4), lstr(5 + 2 * i))
                num_out_70(resf1(i, 6), lstr(8 + 2 * i))
                num_out_70(resf2(i, 6), lstr(9 + 2 * i))
                num_out_70(resf1(i, 7), lstr(12 + 2 * i))
                num_out_70(resf2(i, 7), lstr(13 + 2 * i))
                num_out_32(resf1(i, 22), lstr(16 + 2 * i))
                ' For items 22 to 27, a value above 1 turns the label red; a value of exactly 1
                ' stays black.
                If (resf1(i, 22) > 1) Then
                    cW(16 + 2 * i) = 1
                End If
                num_out_32(resf2(i, 22), lstr(17 + 2 * i))
                If (resf2(i, 22) > 1) Then
                    cW(17 + 2 * i) = 1
                End If
                num_out_32(resf1(i, 23), lstr(20 + 2 * i))
                If (resf1(i, 23) > 1) Then
                    cW(20 + 2 * i) = 1
                End If
                num_out_32(resf2(i, 23), lstr(21 + 2 * i))
                If (resf2(i, 23) > 1) Then
                    cW(21 + 2 * i) = 1
                End If
                num_out_32(resf1(i, 24), lstr(24 + 2 * i))
                If (resf1(i, 24) > 1) Then
                    cW(24 + 2 * i) = 1
                End If
                num_out_32(resf2(i, 24), lstr(25 + 2 * i))
                If (resf2(i, 24) > 1) Then
                    cW(25 + 2 * i) = 1
                End If
                num_out_32(resf1(i, 25), lstr(28 + 2 * i))
                If (resf1(i, 25) > 1) Then
                    cW(28 + 2 * i) = 1
                End If
                num_out_32(resf2(i, 25), lstr(29 + 2 * i))
                If (resf2(i, 25) > 1) Then
                    cW(29 + 2 * i) = 1
                End If
                num_out_32(resf1(i, 26), lstr(32 + 2 * i))
                If (resf1(i, 26) > 1) Then
                    cW(32 + 2 * i) = 1
                End If
                num_out_32(resf2(i, 26), lstr(33 + 2 * i))
                If (resf2(i, 26) > 1) Then
                    cW(33 + 2 * i) = 1
                End If
                num_out_32(resf1(i, 27), lstr(36 + 2 * i))
                If (resf1(i, 27) > 1) Then
                    cW(36 + 2 * i) = 1
                End If
                num_out_32(resf2(i, 27), lstr(37 + 2 * i))
                If (resf2(i, 27) > 1) Then
                    cW(37 + 2 * i) = 1
                End If
                num_out_70(resf1(i, 11), lstr(40 + 2 * i))
                num_out_70(resf2(i, 11), lstr(41 + 2 * i))
                ' Item 30 is shown as 100 times its value, but the red check compares the unscaled
                ' value with 0.008; for example, 0.007 is shown from 0.7 and flagged red.
                num_out_32(100 * resf1(i, 30), lstr(44 + 2 * i))
                If (resf1(i, 30) < 0.008) Then
                    cW(44 + 2 * i) = 1
                End If
                num_out_32(100 * resf2(i, 30), lstr(45 + 2 * i))
                If (resf2(i, 30) < 0.008) Then
                    cW(45 + 2 * i) = 1
                End If
            End If
        Next i

        ' With opt(10) = 1, slots 9, 11, 33, 35, 41 and 43 are blanked. These are the resf2 values
        ' of items 6, 26 and 11 for both i, and their colour flags are still applied.
        If opt(10) = 1 Then
            lstr(9) = ""
            lstr(11) = ""
            lstr(33) = ""
            lstr(35) = ""
            lstr(41) = ""
            lstr(43) = ""
        End If


        ' lstr, cW and lblResf all share the bound MAX_RESF, so the loop covers every label that
        ' load wired up.
        For i = 0 To MAX_RESF
            lblResf(i).Text = lstr(i)
            If cW(i) = 0 Then
                lblResf(i).ForeColor = System.Drawing.Color.Black
            Else
                lblResf(i).ForeColor = System.Drawing.Color.Red
            End If
        Next i

        ' show_res repeats show_err because btnCalc0 refreshes only through show_res, and the
        ' warning must follow the new err_index.
        show_err()

    End Sub
#End Region
#Region "スタータスの設定"
    ''' <summary>
    ''' Both buttons are enabled first and then disabled at the ends, so with a single record both
    ''' stay off. The count is counter in mode 0 and ng_count in mode 1; the Close button is not
    ''' touched.
    ''' </summary>
    Private Sub set_stat()

        ToolBar2.Buttons(0).Enabled = True
        ToolBar2.Buttons(1).Enabled = True

        If mode = 0 Then
            If current = 1 Then
                ToolBar2.Buttons(0).Enabled = False
            End If

            If current = counter Then
                ToolBar2.Buttons(1).Enabled = False
            End If

            LabelCurData.Text = Format(current, "###0") & " / " & Format(counter, "###0")
        Else
            If current = 1 Then
                ToolBar2.Buttons(0).Enabled = False
            End If

            If current = ng_count Then
                ToolBar2.Buttons(1).Enabled = False
            End If

            LabelCurData.Text = Format(current, "###0") & " / " & Format(ng_count, "###0")
        End If

    End Sub
#End Region
#Region "フォームからデータを取り出す"
    ''' <summary>
    ''' Must run before any col_170 or col_150 call so that those calls see the user's edits. dati12
    ''' slots 1, 2, 8 and 9 are forced equal to the dati11 slots, so only slots 0 and 7 of dati12
    ''' can differ.
    ''' </summary>
    Private Sub get_val()

        dati11(0) = txtDati(0).Value
        dati11(1) = txtDati(1).Value
        dati11(2) = txtDati(2).Value
        dati11(7) = txtDati(3).Value
        dati11(8) = txtDati(4).Value
        dati11(9) = txtDati(5).Value

        dati12(1) = dati11(1)
        dati12(2) = dati11(2)
        dati12(8) = dati11(8)
        dati12(9) = dati11(9)

        dati12(0) = txtDati(6).Value
        dati12(7) = txtDati(7).Value

        opt(6) = cboBar1.SelectedIndex
        opt(7) = cboBar2.SelectedIndex

    End Sub
#End Region
#Region "先頭データ表示"
	''' <summary>
	''' Saves the current record, then loads current - 1. current changes and the display refreshes
	''' only if both calls return 1; otherwise the old record stays on screen. set_stat disables
	''' this button at 1, which keeps index 0 from being requested.
	''' </summary>
	Private Sub show_before()

        Dim k As Integer

        get_val()

        k = col_170(datf11, datf12, datf2, dati11, dati12, dati2, opt, resf1, resf2, ud, title, kei_mat, current)

		If (k = 1) Then
            k = col_ref(datf11, datf12, datf2, dati11, dati12, dati2, opt, resf1, resf2, ud, title, kei_mat, current - 1, 0)
            If (k = 1) Then
                current = current - 1
                show_dat()
                show_res()
                set_stat()
            End If
		End If

	End Sub
#End Region
#Region "次のデータ表示"
	''' <summary>
	''' Mirror of show_before, moving to current + 1; set_stat disables the Next button at the last
	''' position.
	''' </summary>
	Private Sub show_next()
		'現在のデータの入力されたデータチェック
		Dim k As Integer

        get_val()

        k = col_170(datf11, datf12, datf2, dati11, dati12, dati2, opt, resf1, resf2, ud, title, kei_mat, current)

        If (k = 1) Then
            k = col_ref(datf11, datf12, datf2, dati11, dati12, dati2, opt, resf1, resf2, ud, title, kei_mat, current + 1, 0)
            If (k = 1) Then
                current = current + 1
                show_dat()
                show_res()
                set_stat()
            End If
        End If

	End Sub
#End Region
#Region "印刷"
	''' <summary>
	''' A new PrinterSettings is created on every call, so earlier dialog choices are not kept. The
	''' record is saved, and the counters are reset to 1, only after OK, so a cancel leaves
	''' everything untouched.
	''' </summary>
	Private Sub print_begin()
        Dim i As Integer

        PrintDialog1.PrinterSettings = New System.Drawing.Printing.PrinterSettings
        If PrintDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            get_val()
            i = col_170(datf11, datf12, datf2, dati11, dati12, dati2, opt, resf1, resf2, ud, title, kei_mat, current)
            pr_page_count = 1
            pr_data_count = 1
            PrintDocument1.PrinterSettings = PrintDialog1.PrinterSettings
            PrintDocument1.DocumentName = job_name
            PrintDocument1.PrintController = New PrintControllerWithStatusDialog(New System.Drawing.Printing.StandardPrintController) ' プレビューが残した制御を戻す
            PrintDocument1.Print()
        End If

    End Sub
#End Region
#Region "印刷プレビュー"
    ''' <summary>
    ''' The record is saved, and the counters are reset, before the preview renders, so the preview
    ''' starts from page 1 with current data. OK in the preview calls print_begin, which opens the
    ''' printer dialog and prints again from the start. Dispose is needed because ShowDialog does
    ''' not dispose the form.
    ''' </summary>
    Private Sub preview_begin()

        Dim Form1 As New frmPreview
        Dim i As Integer

        get_val()
        i = col_170(datf11, datf12, datf2, dati11, dati12, dati2, opt, resf1, resf2, ud, title, kei_mat, current)
        pr_page_count = 1
        pr_data_count = 1
        PrintDocument1.DocumentName = job_name
        PrintDocument1.PrintController = New System.Drawing.Printing.StandardPrintController

        Form1.PrintPreviewControl1.Document = PrintDocument1
        If Form1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            print_begin()
        End If
        Form1.Dispose()


    End Sub
#End Region
#Region "データ集計モード変更"
	''' <summary>
	''' The early exit also stops re-entry: when this handler sets SelectedIndex back to 0 below,
	''' the event fires again while mode is still 0 and returns at once.
	''' </summary>
	Private Sub cboMode_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboMode.SelectedIndexChanged

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer

        If cboMode.SelectedIndex = mode Then Exit Sub

        get_val()
        col_170(datf11, datf12, datf2, dati11, dati12, dati2, opt, resf1, resf2, ud, title, kei_mat, current)
        If cboMode.SelectedIndex = 1 Then
            ' Loads every record in turn and appends the ones with any err_index entry from 0 to 9
            ' above 0. For example, with counter 5 and records 2 and 4 flagged, ng_count is 2,
            ' ng_index(1) is 2 and ng_index(2) is 4.
            ng_count = 0
            For i = 1 To counter
                col_ref(datf11, datf12, datf2, dati11, dati12, dati2, opt, resf1, resf2, ud, title, kei_mat, i, 0)
                k = 0
                For j = 0 To 9
                    If err_index(j) > 0 Then
                        k = k + 1
                    End If
                Next
                If k > 0 Then
                    ng_count = ng_count + 1
                    ng_index(ng_count) = i
                End If
            Next

            ' The scan leaves the arrays holding the last record scanned, so the current record is
            ' loaded again before returning to mode 0.
            If ng_count = 0 Then
                MsgBox("NG部材はありません", MsgBoxStyle.Information, job_name)
                cboMode.SelectedIndex = 0
                col_ref(datf11, datf12, datf2, dati11, dati12, dati2, opt, resf1, resf2, ud, title, kei_mat, current, 0)
                Exit Sub
            End If

            mode = 1

            title_set()

            current = 1
            col_ref(datf11, datf12, datf2, dati11, dati12, dati2, opt, resf1, resf2, ud, title, kei_mat, current, 0)
            show_dat()
            show_res()
            set_stat()
        Else
            mode = 0
            title_set()
            current = 1
            col_ref(datf11, datf12, datf2, dati11, dati12, dati2, opt, resf1, resf2, ud, title, kei_mat, current, 0)
            show_dat()
            show_res()
            set_stat()
        End If
	End Sub
#End Region
#Region "タイトル選択変更"
	''' <summary>
	''' Saves the shown record, then loads the chosen one (position + 1). On failure the combo is
	''' set back to current - 1, which raises this handler again with the old record number.
	''' </summary>
	Private Sub cboTitle_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboTitle.SelectedIndexChanged

        Dim i, k As Integer

        If (frm_act = 1) Then Exit Sub

        get_val()

        i = col_170(datf11, datf12, datf2, dati11, dati12, dati2, opt, resf1, resf2, ud, title, kei_mat, current)

        k = cboTitle.SelectedIndex + 1

        If col_ref(datf11, datf12, datf2, dati11, dati12, dati2, opt, resf1, resf2, ud, title, kei_mat, k, 0) = 1 Then
            current = k
            show_dat()
            show_res()
        Else
            cboTitle.SelectedIndex = current - 1
        End If

        set_stat()

    End Sub
#End Region
#Region "再計算"
	''' <summary>
	''' col_150 works on the arrays as just edited, without a record number; only a result of 1
	''' refreshes the results, and the record is not saved here.
	''' </summary>
	Private Sub btnCalc0_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCalc0.Click
        Dim i As Integer

        get_val()

        i = col_150(datf11, datf12, datf2, dati11, dati12, dati2, opt, resf1, resf2, ud, kei_mat)

        If (i = 1) Then
            show_res()
        End If

	End Sub
#End Region
#Region "メインメニュー処理"
	''' <summary>
	''' Index 0 prints and index 1 previews; other buttons do nothing.
	''' </summary>
	Private Sub ToolBar1_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        Dim index As Short = ToolBar1.Buttons.IndexOf(eventArgs.Button)
		Select Case index
			Case 0 'print
                print_begin()
			Case 1 'preview
                preview_begin()

		End Select
	End Sub
#End Region
#Region "ステータスバーの処理"
	''' <summary>
	''' Before and Next go through show_before and show_next, which save and validate the current
	''' record.
	''' </summary>
	Private Sub ToolBar2_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar2.ButtonClick
		Dim index As Short = ToolBar2.Buttons.IndexOf(eventArgs.Button)
		Select Case index
            Case 0 'Before
                show_before()
            Case 1 'Next
                show_next()
            Case 2 'Close
                Me.Close()
        End Select
    End Sub
#End Region
#Region "断面形状"
    ''' <summary>
    ''' svf1 and svf2 carry four values of each datf2 row to frmSection. Both are zeroed first, so a
    ''' steel that opt(4) marks as absent (4 for row 0, 3 for row 1) is passed as zeros. On OK, both
    ''' rows are written back, including any zeros, but index 4 of each row is left unchanged.
    ''' </summary>
    Private Sub btnSection_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSection.Click
        Dim i As Integer
        Dim frmBuf As New frmSection

        For i = 0 To 3
            svf1(i) = 0
            svf2(i) = 0
        Next i
        If opt(4) <> 4 Then
            For i = 0 To 3
                svf1(i) = datf2(0, i)
            Next i
        End If
        If opt(4) <> 3 Then
            For i = 0 To 3
                svf2(i) = datf2(1, i)
            Next i
        End If
        '現在の値を断面形状フォームに移す

        If frmBuf.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            For i = 0 To 3
                datf2(0, i) = svf1(i)
                datf2(1, i) = svf2(i)
            Next i
            ' Only the data display is refreshed; the results are not recalculated until btnCalc0
            ' or a save.
            show_dat()
        End If

        frmBuf.Dispose()

    End Sub
#End Region
#Region "印刷ページ"
    ''' <summary>
    ''' pr_page_count = 1 marks the first page, where pr_init measures the page; a zero pr_xn or
    ''' pr_yn stops printing. Either counter at 0 makes any further call return at once.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage

        If pr_page_count = 0 Or pr_data_count = 0 Then Exit Sub

        If pr_page_count = 1 Then
            pr_init(e.Graphics, e.PageBounds.Width, e.PageBounds.Height)
            If pr_xn = 0 Or pr_yn = 0 Then
                pr_page_count = 0
                pr_data_count = 0
                e.HasMorePages = False
                Exit Sub
            End If
        End If
        ' A printer's page is drawn in 1/100 inch given explicitly as points scaled by 0.72, the
        ' same as Display; under Mono only then do text and lines agree. The scale is set, not
        ' multiplied, as Mono hands the same Graphics to each page. The preview keeps its own.
        If Not PrintDocument1.PrintController.IsPreview Then
            e.Graphics.PageUnit = GraphicsUnit.Point
            e.Graphics.Transform = New Drawing2D.Matrix(0.72F, 0, 0, 0.72F, 0, 0)
        End If

        ' col_180 draws one page with the scale set above and returns 0 when nothing is left.
        ' max_page counts the extra pages and is not reset here.
        pr_data_count = col_180(e.Graphics)

        If pr_data_count = 0 Then
            pr_page_count = 0
            e.HasMorePages = False
        Else
            pr_page_count = pr_page_count + 1
            max_page = max_page + 1
            e.HasMorePages = True
        End If

    End Sub
#End Region
#Region "基礎情報を表示"
    ''' <summary>
    ''' Labels 8 to 11 are cleared first and are filled only for opt(10) values other than 1, so
    ''' they stay empty for "非埋込み型". Lengths are multiplied by 10, and datf11(34) is multiplied by
    ''' 0.01. "中柱" is shown when dati2(4) or dati2(5) is 0, and "側柱" otherwise.
    ''' </summary>
    Private Sub LinkShowBase_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkShowBase.LinkClicked

        Dim frmBH As New frmShowBase

        If opt(10) = 0 Then
            Exit Sub
        End If

        frmBH.LabelBase8.Text = ""
        frmBH.LabelBase9.Text = ""
        frmBH.LabelBase10.Text = ""
        frmBH.LabelBase11.Text = ""

        With frmBH
            .LabelBase1.Text = Format(10 * datf2(0, 5), "#####0")
            .LabelBase2.Text = Format(10 * datf2(1, 5), "#####0")
            .LabelBase3.Text = Format(10 * datf2(0, 6), "#####0")
            .LabelBase4.Text = Format(10 * datf2(1, 6), "#####0")
            .LabelBase5.Text = Format(dati2(2), "#####0")
            .LabelBase6.Text = Format(dati2(3), "#####0")
            .LabelBase7.Text = Format(opt(11), "#####0")
            If opt(10) = 1 Then
                .LabelBase0.Text = "非埋込み型"
            Else
                .LabelBase0.Text = "埋込み型"
                .LabelBase8.Text = Format(0.01 * datf11(34), "#####0.00")
                .LabelBase9.Text = Format(opt(13), "#####0")
                If dati2(4) = 0 Then
                    .LabelBase10.Text = "中柱"
                Else
                    .LabelBase10.Text = "側柱"
                End If
                If dati2(5) = 0 Then
                    .LabelBase11.Text = "中柱"
                Else
                    .LabelBase11.Text = "側柱"
                End If
            End If
        End With

        frmBH.ShowDialog()
        frmBH.Dispose()

    End Sub
#End Region
End Class
