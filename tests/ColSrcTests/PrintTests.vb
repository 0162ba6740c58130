Imports System.Drawing
Imports System.Drawing.Printing

''' <summary>
''' 印刷 (C9, C10): col_180 のページ送りと、報告書・結果画面の数値の書式。
''' </summary>
Public Class PrintTests

    ''' <summary>PrintPage と同じ順で col_180 を 1 ページずつ呼び、各ページの部材数を返す。</summary>
    Private Function PageCounts(g As Graphics, xn As Integer, yn As Integer) As Integer()
        Dim pages As New List(Of Integer)
        pr_init(g, 1169, 827)
        pr_xn = xn
        pr_yn = yn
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
            ng_count = 1
            ReDim ng_index(counter + 1)
            ng_index(1) = 5
            Try
                Assert.Equal({5}, PageCounts(g, 2, 3))
            Finally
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
            Dim e As New PrintPageEventArgs(g, New Rectangle(0, 0, 100, 100), New Rectangle(0, 0, 100, 100), Nothing)
            e.HasMorePages = True
            Priv(f, "PrintDocument1_PrintPage", f.PrintDocument1, e)
            Assert.Equal(0, pr_xn * pr_yn)
            Assert.False(e.HasMorePages)
            Assert.Equal(0, pr_page_count)
        End Using
    End Sub

    Private Delegate Sub NumOut(v As Single, ByRef s As String)

    Private Function Num(out As NumOut, v As Single) As String
        Dim s As String = Nothing
        out(v, s)
        Return s
    End Function

    <Fact>
    Sub NumOut_FixedWidthRightAlignedRounded()
        Assert.Equal(" 0.52", Num(AddressOf num_out_22, 0.523))
        Assert.Equal(" 99.99", Num(AddressOf num_out_32, 99.99))
        Assert.Equal("   1.24", Num(AddressOf num_out_42, 1.236))
        Assert.Equal("     4", Num(AddressOf num_out_60, 4.1))
        Assert.Equal("   1235", Num(AddressOf num_out_70, 1234.6))
        Assert.Equal("    -13", Num(AddressOf num_out_70, -12.6))
    End Sub

    <Fact>
    Sub NumOut_ValueShownAsZeroGivesEmpty()
        Assert.Equal("", Num(AddressOf num_out_22, 0))
        Assert.Equal("", Num(AddressOf num_out_22, 0.004))
        Assert.Equal(" 0.01", Num(AddressOf num_out_22, 0.006))
        Assert.Equal("", Num(AddressOf num_out_70, -0.4))
        Assert.Equal("", Num(AddressOf num_out_60, 0.1))
    End Sub

End Class
