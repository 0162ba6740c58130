Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Linq

''' <summary>
''' 印刷 (C9, C10): col_180 のページ送りと、報告書・結果画面の数値の書式。
''' </summary>
Public Class PrintTests

    ''' <summary>PrintPage と同じ順で col_180 を 1 ページずつ呼び、各ページの部材数を返す。</summary>
    Private Function PageCounts(g As Graphics, xn As Integer, yn As Integer) As Integer()
        ' Returns one count per page. col_180 gives back the number of the next member still to
        ' print, or 0 when it has printed the last one. On the last page the count therefore runs
        ' to counter + 1. With counter = 5 and one column of 2, the calls return 3, 5 and 0, which
        ' gives 3 - 1 = 2, 5 - 3 = 2 and 6 - 5 = 1.
        Dim pages As New List(Of Integer)
        ' The page is the same 1169 × 827 size as the bitmap the tests draw on.
        pr_init(g, 1169, 827)
        ' pr_xn columns of pr_yn members each is the layout col_180 fills, judged by the
        ' assertions in the test below.
        pr_xn = xn
        pr_yn = yn
        ' Both counters start at 1, as the PrintPage handler's caller is set up in the no-room
        ' test further down.
        pr_page_count = 1
        pr_data_count = 1
        Do
            Dim first As Integer = pr_data_count
            pr_data_count = col_180(g)
            pages.Add(If(pr_data_count = 0, counter + 1, pr_data_count) - first)
            pr_page_count += 1
        Loop Until pr_data_count = 0
        Return pages.ToArray()
    End Function

    <Fact>
    Sub C9_Col180FillsColumnsThenBreaksThePage()
        OpenImported()
        job_name = "柱の設計(SRC)"
        Using b As New Bitmap(1169, 827), g As Graphics = Graphics.FromImage(b)
            ' 1 列: pr_yn 部材で改ページ
            Assert.Equal({2, 2, 1}, PageCounts(g, 1, 2))
            ' 2 列: 1 列目が埋まると 2 列目へ、2 列目が埋まると改ページ
            Assert.Equal({4, 1}, PageCounts(g, 2, 2))
            ' 3 列入っても使うのは 2 列まで
            Assert.Equal({2, 2, 1}, PageCounts(g, 3, 1))
            ' NG のみの表示中でも全部材を作業ファイルの順に印刷する (ng_index は使わない)
            mode = 1
            ' This sets up an NG-only view with one NG member, member 5, in an index array sized
            ' counter + 1.
            ng_count = 1
            ReDim ng_index(counter + 1)
            ng_index(1) = 5
            Try
                ' Two columns of 3 give 6 slots, so all five members fit on one page. If ng_index
                ' were followed, the page would hold only member 5 and the count would be 1.
                Assert.Equal({5}, PageCounts(g, 2, 3))
            Finally
                ' mode is reset in Finally so that a failed assertion does not leave the NG view
                ' switched on for the tests that run after this one.
                mode = 0
            End Try
        End Using
    End Sub

    <Fact>
    Sub C9_PageWithNoRoomForASheetPrintsNothing()
        OpenImported()
        Using f As New frmMain, b As New Bitmap(100, 100), g As Graphics = Graphics.FromImage(b)
            pr_page_count = 1
            pr_data_count = 1
            ' The page and margin bounds are both 100 × 100, and the page settings are Nothing.
            Dim e As New PrintPageEventArgs(g, New Rectangle(0, 0, 100, 100), New Rectangle(0, 0, 100, 100), Nothing)
            ' HasMorePages is preset to True so that the assertion below shows the handler cleared
            ' it.
            e.HasMorePages = True
            Priv(f, "PrintDocument1_PrintPage", f.PrintDocument1, e)
            ' A zero product means either the column count or the row count was computed as 0, so
            ' no sheet fits on the page.
            Assert.Equal(0, pr_xn * pr_yn)
            Assert.False(e.HasMorePages)
            Assert.Equal(0, pr_page_count)
        End Using
    End Sub

    <Fact>
    Sub C9_PrintsEveryRowAndPageNumberToThePrinter()
        ' プリンタは PDF プリンタ (.ci/run): 印刷した報告書は ~/PDF に PDF になる
        Dim pdf As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
        Directory.CreateDirectory(pdf)
        ' The files already in the folder are kept so that the newly printed PDF can be found by
        ' set difference.
        Dim before() As String = Directory.GetFiles(pdf)
        ' 主筋と HOOP は丸鋼、bar_maru(6) = 1 で SR235
        bar_maru(3) = 1 : bar_maru(4) = 1 : bar_maru(6) = 1
        Try
            OpenImported()
            Using f As New frmMain
                f.Show()
                ' This runs print_begin and presses the default button of the dialog it opens.
                Dialogs(Sub() Priv(f, "print_begin"), Sub(d) d.AcceptButton.PerformClick())
            End Using
        Finally
            ' A new 10-element array (indices 0 to 9) resets every round-bar flag, even when the
            ' test fails.
            bar_maru = New Integer(9) {}
        End Try
        Dim made() As String = {}
        ' This polls for up to 120 × 0.5 s = 60 s until a new file exists and is not empty.
        For i As Integer = 1 To 120
            made = Directory.GetFiles(pdf).Except(before).ToArray()
            If made.Length > 0 AndAlso New FileInfo(made(0)).Length > 0 Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Threading.Thread.Sleep(1000)
        ' With -bbox and output "-", pdftotext writes each word with its coordinates to standard
        ' output.
        Dim p As Process = Process.Start(New ProcessStartInfo("pdftotext", "-bbox """ & made.Single() & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Splitting on "<page " gives one chunk per page, with the header before the first page
        ' skipped. Each word becomes its text and its rounded xMin and yMin.
        Dim pages = p.StandardOutput.ReadToEnd().Split({"<page "}, StringSplitOptions.None).Skip(1).Select(
            Function(pg) System.Text.RegularExpressions.Regex.Matches(pg, "xMin=""([\d.]+)"" yMin=""([\d.]+)""[^>]*>([^<]*)<").Cast(Of System.Text.RegularExpressions.Match)().Select(
                Function(m) (Text:=m.Groups(3).Value, X:=Math.Round(CDbl(m.Groups(1).Value)), Y:=Math.Round(CDbl(m.Groups(2).Value)))).ToList()).ToList()
        ' 1 ページに 2 部材で 3 ページ。どのページも 1 ページ目と同じ配置で、ページ番号 "- n -" と
        ' 各部材の最後の行 (rQd) まで
        Dim number = Function(n As Integer) pages(n - 1).First(Function(w) w.Text = CStr(n))
        Dim rqd = Function(n As Integer) pages(n - 1).Where(Function(w) w.Text = "rQd").Select(Function(w) w.Y)
        Assert.Equal(3, pages.Count)
        ' Two "rQd" rows on page 1 means two members on that page.
        Assert.Equal(2, rqd(1).Count())
        ' 見出しの材料名は検定に使った許容応力度のもの: 1 部材に主筋と HOOP の 2 つ
        Assert.Equal(4, pages(0).Where(Function(w) w.Text.Contains("SR235")).Count())
        For n As Integer = 1 To 3
            Assert.Equal((number(1).X, number(1).Y), (number(n).X, number(n).Y))
            ' Pages 1 and 2 carry two rQd rows at page 1's heights. Page 3 carries only the first
            ' one, for the fifth member.
            Assert.Equal(rqd(1).Take(If(n < 3, 2, 1)), rqd(n))
        Next
    End Sub

    <Fact>
    Sub C10_PreviewAfterAPrintShowsThePagesAndPrintsNothing()
        OpenImported()
        Using f As New frmMain
            f.Show()
            Dim preview As New List(Of Boolean)
            ' This records, for every page rendered, whether the controller in use was a preview
            ' controller.
            AddHandler f.PrintDocument1.PrintPage, Sub(s, e) preview.Add(f.PrintDocument1.PrintController.IsPreview)
            ' 印刷 (print_begin) が文書に残す制御
            f.PrintDocument1.PrintController = New PrintControllerWithStatusDialog(New StandardPrintController)
            ' 2 度目のプレビューも
            For n As Integer = 1 To 2
                ' Each run pumps messages until 3 pages per run have been recorded in total (3,
                ' then 6), or until 60 s have passed. Only then does it close the preview dialog.
                Dialogs(Sub() Priv(f, "preview_begin"), Sub(d)
                                                            Dim until As Date = Now.AddSeconds(60)
                                                            Do Until preview.Count >= 3 * n OrElse Now > until
                                                                Application.DoEvents()
                                                            Loop
                                                            d.Close()
                                                        End Sub)
            Next
            ' 6 = 2 runs × 3 pages. All True means no page went to the StandardPrintController set
            ' above.
            Assert.Equal(Enumerable.Repeat(True, 6), preview)
        End Using
    End Sub

    ''' <summary>
    ''' This matches the num_out_* routines, which write their text into a ByRef string.
    ''' </summary>
    Private Delegate Sub NumOut(v As Single, ByRef s As String)

    ''' <summary>
    ''' This turns the ByRef output into a return value so that results can be compared directly.
    ''' </summary>
    Private Function Num(out As NumOut, v As Single) As String
        Dim s As String = Nothing
        out(v, s)
        Return s
    End Function

    <Fact>
    Sub NumOut_FixedWidthRightAlignedRounded()
        ' The fields are fixed width and right-aligned. 0.523 rounds to 0.52 in width 5, 99.99
        ' fills width 6, and 1.236 rounds up to 1.24 in width 7.
        Assert.Equal(" 0.52", Num(AddressOf num_out_22, 0.523))
        Assert.Equal(" 99.99", Num(AddressOf num_out_32, 99.99))
        Assert.Equal("   1.24", Num(AddressOf num_out_42, 1.236))
        Assert.Equal("     4", Num(AddressOf num_out_60, 4.1))
        ' With no decimals, 1234.6 rounds to 1235 and -12.6 rounds to -13, both in width 7.
        Assert.Equal("   1235", Num(AddressOf num_out_70, 1234.6))
        Assert.Equal("    -13", Num(AddressOf num_out_70, -12.6))
    End Sub

    <Fact>
    Sub NumOut_ValueShownAsZeroGivesEmpty()
        ' A value that rounds to zero at the format's precision prints as empty. 0.004 shows as
        ' 0.00, so the result is empty, while 0.006 rounds to 0.01. For the whole-number formats,
        ' -0.4 and 0.1 both round to 0.
        Assert.Equal("", Num(AddressOf num_out_22, 0))
        Assert.Equal("", Num(AddressOf num_out_22, 0.004))
        Assert.Equal(" 0.01", Num(AddressOf num_out_22, 0.006))
        Assert.Equal("", Num(AddressOf num_out_70, -0.4))
        Assert.Equal("", Num(AddressOf num_out_60, 0.1))
    End Sub

End Class
