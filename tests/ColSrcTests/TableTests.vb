Imports System.Linq

''' <summary>
''' 材料の表・許容応力度・単位 (coltable.vb) が col_150 の検定に入る規則。
''' 部材は col_import と同じ詰め方: 80×80 cm、H-600x300x12x25 (SS400) を X・Y に、主筋 D25 (SD345)
''' 1 辺 5 本、HOOP 2-D10@100、Fc24、かぶり 5、N = 700 t、ML = 40 t·m、QL = 20 t (柱頭・柱脚とも)。
''' </summary>
Public Class TableTests
    Implements IDisposable

    Private d1(Dn1max), d2(Dn1max), f2(1, 7), r1(1, Rn), r2(1, Rn) As Single
    Private i1(Sn1max), i2(Sn1max), i3(5), opt(Optmax), ud(1), km(10) As Integer

    Public Sub New()
        Settings()
        Priv(Nothing, "ext_def")
        For Each d As Single() In {d1, d2}
            d(0) = 80 : d(1) = 80 : d(15) = 80 : d(16) = 80
            d(3) = 700 : d(18) = 700 : d(5) = 40 : d(20) = 40 : d(7) = 20 : d(22) = 20
            d(6) = 30 : d(21) = 30 : d(8) = 10 : d(23) = 10
            d(11) = 3 : d(26) = 3 : d(12) = 1 : d(27) = 1 : d(32) = 1 : d(33) = 1
            d(30) = 24 : d(31) = 5
        Next
        For Each i As Integer() In {i1, i2}
            i(0) = 5 : i(7) = 5 : i(1) = 2 : i(8) = 2 : i(2) = 100 : i(9) = 100
        Next
        For j As Integer = 0 To 1
            f2(j, 0) = 600 : f2(j, 1) = 300 : f2(j, 2) = 12 : f2(j, 3) = 25
            i3(j) = 3
        Next
        opt(1) = 1 : opt(2) = 1 : opt(6) = 5 : opt(9) = 1
        For j As Integer = 0 To 10
            km(j) = 1
        Next
    End Sub

    Private Sub Settings(Optional snow As Integer = 0, Optional si As Integer = 0, Optional conv As Integer = 0)
        snow_case = snow : unit_si = si : unit_conv = conv : calc_opt1 = 0 : user_mat = 0
        bar_maru = New Integer(9) {}
        hi_bar_list = 0 : ReDim hi_bar_name(0), hi_bar_data(0, 3)
        import = 1
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Settings()
        import = 0
    End Sub

    Private Sub Check()
        Assert.Equal(1, col_150(d1, d2, f2, i1, i2, i3, opt, r1, r2, ud, km))
    End Sub

    ''' <summary>
    ''' stubs の部材 k (1 から) だけを、edit で行 (0 が 1 行目) を直して取り込み、d1 … に読む。
    ''' </summary>
    Private Sub LoadMember(k As Integer, Optional edit As Action(Of String()) = Nothing)
        Dim lines() As String = File.ReadAllLines(Path.Combine(Stubs, "exp_col.txt"))
        lines = lines.Take(4).Concat(lines.Skip(4 + 11 * (k - 1)).Take(11)).ToArray()
        If edit IsNot Nothing Then edit(lines)
        Dim exp As String = Path.GetTempFileName()
        File.WriteAllLines(exp, lines)
        OpenImported(exp)
        import = 1
        col_ref(d1, d2, f2, i1, i2, i3, opt, r1, r2, ud, "", km, 1, 1)
    End Sub

    ''' <summary>入力の力 (t, t·m) を kN, kN·m で入れ直す。</summary>
    Private Sub ForcesInKn()
        For Each d As Single() In {d1, d2}
            For Each k As Integer In {3, 5, 6, 7, 8, 18, 20, 21, 22, 23}
                d(k) *= 9.80665F
            Next
        Next
    End Sub

    <Fact>
    Sub BendingAndShearRatiosMatchTheHandCalculation()
        Check()
        ' 曲げ (長期、X 柱頭): RC の圧縮耐力 = 0.001 (Ac + n·ag) fc (1 - 15 sa/Ac)
        '   Ac = 6400, ag = 16 × 5.07 = 81.12, n = 15 (Fc24), fc = 240/3 = 80, sa = 30 × 2.5 = 75
        '   = 0.001 × 7616.8 × 80 × 0.82421875 = 502.225 t (鉄筋側 7616.8 × 2200/15 の方が大きい)
        ' 鉄骨: A = 2 × 30 × 2.5 + 55 × 1.2 = 216、Z = (30 × 60³ - 28.8 × 55³)/12/30 = 4690
        '   NL = 2 方向 × 216 × 2.4/1.5 = 691.2 t、ML = 0.01 × 4690 × 2.4/1.5 = 75.04 t·m
        ' N = 700 は RC の耐力を超え、超えた分だけ鉄骨の曲げが減る:
        '   75.04 × (1 - (700 - 502.225)/691.2) = 53.569 → 40 / 53.569 = 0.7467
        Assert.Equal(0.7467, r1(0, 22), 3)
        Assert.Equal(53.569, r1(0, 12), 2)
        ' せん断 (長期、コンクリート): fs = min(240/30, 5 + 2.4) = 7.4 kg/cm²
        '   j 部 = 80 × (80 - 7.5) × 7/8 = 5075、ウェブ 15 × 1.2 × 57.5 = 1035
        '   割増し 4/(40/(20 × 0.725) + 1) = 1.064 は 3 × (80 - 60)/80 = 0.75 で抑える
        '   0.001 × (5075 + 1035) × 0.75 × 7.4 = 33.911 t → 20 / 33.911 = 0.5898
        Assert.Equal(0.5898, r1(0, 25), 3)
        Assert.Equal(0.5898, r2(1, 25), 3)
    End Sub

    <Fact>
    Sub SnowCaseChecksWithShortTermAllowables()
        Check()
        Dim shear As Single = r1(0, 25), bending As Single = r1(0, 22)
        Settings(snow:=1)
        Check()
        ' 長期の許容せん断応力度が短期 (1.5 倍) になる
        Assert.Equal(shear / 1.5, r1(0, 25), 3)
        Assert.True(r1(0, 22) < bending)
        ' 短期の検定はしない
        Assert.Equal(0.0F, r1(0, 23))
    End Sub

    <Fact>
    Sub SiUnitsConvertForcesAndSwitchBarAllowables()
        Check()
        Dim ratio As Single = r1(0, 22), ma As Single = r1(0, 12), qa As Single = r1(0, 32)
        ' kN 入力: 比は同じ、耐力は kN·m で返る
        Settings(si:=1)
        ForcesInKn()
        Check()
        Assert.Equal(ratio, r1(0, 22), 3)
        Assert.Equal(ma * 9.80665, r1(0, 12), 1)
        ' SI の許容応力度 (unit_conv): HOOP は 3000 に代えて SD345 の短期 3450
        '   0.001 × 80 × 72.5 × 7/8 × (2 × 0.25 × 11.1 + ft × 2 × 0.71/800)
        Assert.Equal(5.075 * (5.55 + 3000 * 0.001775), qa, 2)
        ' コンクリートの許容せん断応力度も SI の値: 短期 1.5 × min(240/30, 4.9 + 2.4) = 10.95
        Settings(si:=1, conv:=1)
        Check()
        Assert.Equal(5.075 * (0.5 * 10.95 + 3450 * 0.001775) * 9.80665, r1(0, 32), 1)
        ' D29 以上の長期の鉄筋: 2000 kg/cm² に代えて 1950 (195 N/mm²)、主筋の引張耐力 16 × 6.42 × ft
        opt(6) = 6
        Check()
        Assert.Equal(0.001 * 16 * 6.42 * 1950 * 9.80665, r1(0, 15), 1)
        Settings()
        Check()
        Assert.Equal(0.001 * 16 * 6.42 * 2000, r1(0, 15), 2)
    End Sub

    <Fact>
    Sub HighStrengthHoopUsesItsRowOfTheSettings()
        ' 設定 hi_bar=KH785,11,0.785,0,5900: 径 11 (かぶりは D10 と同じ 7.5)、断面積 0.785、許容 5900
        hi_bar_list = 1
        hi_bar_name = {"", "KH785"}
        hi_bar_data = New Single(1, 3) {{0, 0, 0, 0}, {11, 0.785, 0, 5900}}
        opt(7) = MAX_STD_BAR + 1
        Check()
        ' pw = 2 × 0.785 / 800、短期の RC せん断耐力 0.001 × 80 × 72.5 × 7/8 × (11.1 + 0.5 × 5900 × pw)
        Assert.Equal(0.0019625, r1(0, 29), 5)
        Assert.Equal(5.075 * (11.1 + 0.5 * 5900 * 0.0019625), r1(0, 32), 2)
        ' 埋込み柱脚の側柱 (1C4 を X の側柱に): 柱脚の支圧を抑える帯筋の力も設定の許容応力度のまま。
        ' D10 と同じ断面積 0.71、許容 3000 の行は D10 と同じ鉄骨の短期曲げ (抑えた値) を与える
        LoadMember(4, Sub(l) l(14) = "1 1 0 1 1 0 1 0")
        Check()
        Dim m As Single = r2(0, 11)
        hi_bar_data = New Single(1, 3) {{0, 0, 0, 0}, {11, 0.71, 0, 3000}}
        opt(7) = MAX_STD_BAR + 1
        Check()
        Assert.Equal(m, r2(0, 11))
    End Sub

    <Fact>
    Sub RoundBarsUseRTablesAndSrAllowables()
        ' bar_maru(3) 主筋と (4) HOOP を丸鋼に、(6) = 1 で SR235 (長期 1600、短期 2400)
        bar_maru(3) = 1 : bar_maru(4) = 1 : bar_maru(6) = 1
        Check()
        ' R25 は 4.91 cm²、16 本: 主筋の引張耐力 0.001 × 78.56 × ft
        Assert.Equal(0.001 * 78.56 * 1600, r1(0, 15), 2)
        Assert.Equal(0.001 * 78.56 * 2400, r1(0, 18), 2)
        ' HOOP R9 (0.64 cm²)
        Assert.Equal(2 * 0.64 / 800, r1(0, 29), 6)
    End Sub

    <Fact>
    Sub CircularRcMomentIsContinuousAcrossItsRanges()
        ' 円形 D = 80、主筋 12 本: 短期の RC 曲げは釣合い点 (col_rna_en の bn2, bn3) で範囲が変わっても続く
        opt(0) = 1
        For Each d As Single() In {d1, d2}
            d(0) = 0 : d(15) = 0
        Next
        i1(0) = 12 : i1(7) = 12 : i2(0) = 12 : i2(7) = 12
        Dim m(1) As Single
        For k As Integer = 0 To 1
            d1(3) = 10 * k : d1(18) = 10 * k
            Check()
            m(k) = r1(0, 20)
        Next
        Assert.InRange(m(0) / m(1), 0.97, 1.0)
        ' 鉄骨が X だけ (opt(4) = 3) の Y: 鉄骨の短期軸耐力 518.4 t を超えた分も短期の許容応力度で受ける
        opt(4) = 3
        For k As Integer = 0 To 1
            d1(3) = 500 + 50 * k : d1(18) = d1(3)
            Check()
            m(k) = r1(1, 20)
            ' 2 軸の項: X の軸力を受ける Y の耐力を X の行に
            Assert.Equal(m(k), r1(0, 35))
        Next
        Assert.InRange(m(1) / m(0), 0.97, 1.03)
        ' Fc60、丸鋼 SR235、小さな鉄骨 (H-200x100x5.5x8): 短期の釣合いの中立軸が中心を越える
        ' (col_rna_en の bb < 0)。軸力を上げても RC の曲げは跳ばない
        opt(4) = 0
        bar_maru(3) = 1 : bar_maru(6) = 1
        For j As Integer = 0 To 1
            f2(j, 0) = 200 : f2(j, 1) = 100 : f2(j, 2) = 5.5 : f2(j, 3) = 8
        Next
        For Each d As Single() In {d1, d2}
            d(30) = 60
        Next
        Dim last As Single = -1
        For n As Integer = 0 To 1400 Step 10
            d1(3) = n : d1(18) = n
            Check()
            If last >= 0 Then Assert.InRange(r1(0, 20) - last, -5, 5)
            last = r1(0, 20)
        Next
    End Sub

    <Fact>
    Sub NonEmbeddedBaseMomentHasNoJumpAlongTheAxialForce()
        ' 1C3 (露出柱脚): 柱脚の長期の曲げ耐力 = ML / 検定比。引張りから圧縮まで、ボルト・ベース
        ' プレート・主筋とコンクリートの範囲が替わっても 1 t ごとの変化は小さい
        LoadMember(3)
        Dim last As Single = 0
        For n As Integer = -400 To 700
            d2(3) = n : d2(18) = n
            Check()
            Dim rm As Single = If(r2(0, 22) < 99, d2(5) / r2(0, 22), 0)
            Assert.InRange(rm - last, -1, 1)
            last = rm
        Next
    End Sub
End Class
