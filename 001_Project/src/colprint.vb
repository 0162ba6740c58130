''' <summary>
''' 印刷のレイアウト・ページカウンタ・数値の書式。
''' 1 部材は pr_xw × pr_yw 文字のシート (行 0 がタイトル、枠は行 1 から行 pr_yw - 1 まで) で、
''' 1 ページに横 pr_xn × 縦 pr_yn 枚並ぶ。位置は文字単位 (列 × chrx、行 × line_h) を
''' 現在のシート原点 cur_x, cur_y からの相対で与える。
''' </summary>
Module ColPrint

    Public pr_xw, pr_yw As Integer
    Public pr_xn, pr_yn As Integer
    Public line_h, chrx As Single
    Public origin_x, origin_y As Single
    Public cur_x, cur_y As Single
    Public pr_font_name As String
    Public pr_font_size1 As Single

    Public pr_page_count As Integer
    Public pr_data_count As Integer
    Public max_page As Integer

    ''' <summary>
    ''' シートの間 (横) の空き文字数と、上下左右の余白の文字数・行数。
    ''' </summary>
    Private Const SHEET_GAP As Integer = 2
    Private Const MARGIN_X As Integer = 5
    Private Const MARGIN_Y As Integer = 3

    Private page_w As Single

    ''' <summary>
    ''' 1 ページ目の前に、用紙 (width × height、g の単位) に対するフォント・文字寸法・原点と
    ''' シートの並び数を決める。半角 1 文字はフォントの 1 em の半分。見出しは原点の 2 行上。
    ''' シートが 1 枚も入らなければ pr_xn または pr_yn が 0。
    ''' </summary>
    Public Sub pr_init(ByVal g As Graphics, ByVal width As Single, ByVal height As Single)
        Dim ft As Font

        pr_font_name = "ＭＳ ゴシック"
        pr_font_size1 = 8
        ft = New Font(pr_font_name, pr_font_size1)
        line_h = ft.GetHeight(g)
        chrx = 0.5 * line_h * ft.FontFamily.GetEmHeight(ft.Style) / ft.FontFamily.GetLineSpacing(ft.Style)
        line_h = 1.25 * line_h
        ft.Dispose()

        origin_x = MARGIN_X * chrx
        origin_y = (MARGIN_Y + 2) * line_h
        page_w = width - 2 * origin_x
        pr_xn = Int((page_w + SHEET_GAP * chrx) / ((pr_xw + SHEET_GAP) * chrx))
        pr_yn = Int((height - origin_y - MARGIN_Y * line_h) / (pr_yw * line_h))
        If pr_xn < 0 Then pr_xn = 0
        If pr_yn < 0 Then pr_yn = 0
    End Sub

    ''' <summary>
    ''' ページ見出し: 左に業務名、右端にページ番号。
    ''' </summary>
    Public Sub pr_page(ByVal g As Graphics, ByVal page As Integer)
        Dim ft As New Font(pr_font_name, pr_font_size1)
        Dim s As String = "- " & Format(page, "0") & " -"

        g.DrawString(job_name, ft, Brushes.Black, origin_x, origin_y - 2 * line_h, StringFormat.GenericTypographic)
        g.DrawString(s, ft, Brushes.Black, origin_x + page_w - Len(s) * chrx, origin_y - 2 * line_h, StringFormat.GenericTypographic)
        ft.Dispose()
    End Sub

    ''' <summary>
    ''' 現在のシートを列 n1、行 n2 (いずれも 0 から) に移す。
    ''' </summary>
    Public Sub pr_set_info(ByVal n1 As Integer, ByVal n2 As Integer)
        cur_x = origin_x + n1 * (pr_xw + SHEET_GAP) * chrx
        cur_y = origin_y + n2 * pr_yw * line_h
    End Sub

    ''' <summary>
    ''' シートの行 row、文字列 col に text を書く。"" は書かない。
    ''' </summary>
    Public Sub pr_print1(ByVal g As Graphics, ByVal ft As Font, ByVal row As Single, ByVal col As Single, ByVal text As String)
        If text = "" Then Exit Sub
        g.DrawString(text, ft, Brushes.Black, cur_x + col * chrx, cur_y + row * line_h, StringFormat.GenericTypographic)
    End Sub

    ''' <summary>
    ''' pr_print2～5: 同じ行に (列, 文字列) の組を 2～5 組書く。
    ''' </summary>
    Public Sub pr_print2(ByVal g As Graphics, ByVal ft As Font, ByVal row As Single, ByVal c1 As Single, ByVal t1 As String, ByVal c2 As Single, ByVal t2 As String)
        pr_print1(g, ft, row, c1, t1)
        pr_print1(g, ft, row, c2, t2)
    End Sub

    Public Sub pr_print3(ByVal g As Graphics, ByVal ft As Font, ByVal row As Single, ByVal c1 As Single, ByVal t1 As String, ByVal c2 As Single, ByVal t2 As String, ByVal c3 As Single, ByVal t3 As String)
        pr_print2(g, ft, row, c1, t1, c2, t2)
        pr_print1(g, ft, row, c3, t3)
    End Sub

    Public Sub pr_print4(ByVal g As Graphics, ByVal ft As Font, ByVal row As Single, ByVal c1 As Single, ByVal t1 As String, ByVal c2 As Single, ByVal t2 As String, ByVal c3 As Single, ByVal t3 As String, ByVal c4 As Single, ByVal t4 As String)
        pr_print3(g, ft, row, c1, t1, c2, t2, c3, t3)
        pr_print1(g, ft, row, c4, t4)
    End Sub

    Public Sub pr_print5(ByVal g As Graphics, ByVal ft As Font, ByVal row As Single, ByVal c1 As Single, ByVal t1 As String, ByVal c2 As Single, ByVal t2 As String, ByVal c3 As Single, ByVal t3 As String, ByVal c4 As Single, ByVal t4 As String, ByVal c5 As Single, ByVal t5 As String)
        pr_print4(g, ft, row, c1, t1, c2, t2, c3, t3, c4, t4)
        pr_print1(g, ft, row, c5, t5)
    End Sub

    ''' <summary>
    ''' シート原点からの (x1, y1)-(x2, y2) の線。style は DashStyle の値 (0 実線)、width は線幅。
    ''' </summary>
    Public Sub pr_line(ByVal g As Graphics, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal style As Integer, ByVal width As Single)
        Dim pen As New Pen(Color.Black, width)

        pen.DashStyle = style
        g.DrawLine(pen, cur_x + x1, cur_y + y1, cur_x + x2, cur_y + y2)
        pen.Dispose()
    End Sub

    ''' <summary>
    ''' シート原点からの (x1, y1) と (x2, y2) を対角とする枠。
    ''' </summary>
    Public Sub pr_box(ByVal g As Graphics, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal width As Single)
        Dim pen As New Pen(Color.Black, width)

        g.DrawRectangle(pen, cur_x + x1, cur_y + y1, x2 - x1, y2 - y1)
        pen.Dispose()
    End Sub

    ''' <summary>
    ''' num_out_ab: 整数部 a 桁 (右詰め)、小数 b 桁の固定幅の文字列 (幅 a、b > 0 なら a + 1 + b)。
    ''' その桁数で 0 と表される値 (四捨五入して 0) は "" (印刷・表示しない)。
    ''' </summary>
    Private Sub num_out(ByVal value As Single, ByRef text As String, ByVal a As Integer, ByVal b As Integer)
        text = If(b > 0, float_to_str(value, b), Format(value, "0"))
        If Val(text) = 0 Then
            text = ""
        Else
            text = text.PadLeft(a + If(b > 0, b + 1, 0))
        End If
    End Sub

    Public Sub num_out_22(ByVal value As Single, ByRef text As String)
        num_out(value, text, 2, 2)
    End Sub

    Public Sub num_out_32(ByVal value As Single, ByRef text As String)
        num_out(value, text, 3, 2)
    End Sub

    Public Sub num_out_42(ByVal value As Single, ByRef text As String)
        num_out(value, text, 4, 2)
    End Sub

    Public Sub num_out_60(ByVal value As Single, ByRef text As String)
        num_out(value, text, 6, 0)
    End Sub

    Public Sub num_out_70(ByVal value As Single, ByRef text As String)
        num_out(value, text, 7, 0)
    End Sub

End Module
