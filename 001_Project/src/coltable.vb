''' <summary>
''' 材料の表・許容応力度・単位換算。鉄骨は t/cm²、鉄筋とコンクリートは kg/cm² (con_use = Fc × 10)、
''' 力は t と t·m で計算する。unit_si = 1 では入力と結果が kN、kN·m。unit_conv = 1 では鉄筋の
''' 許容応力度を SI の値 (N/mm²) × 10 で使う。
''' </summary>
Module ColTable

    ''' <summary>
    ''' 1 t = 9.80665 kN (重力の標準値)。
    ''' </summary>
    Private Const G_KN As Single = 9.80665F

    ''' <summary>
    ''' 鋼材の F 値 (t/cm²)。stl_40 は板厚 40mm を超えるもの。アンカーボルトも同じ表を引く。
    ''' </summary>
    Public Sub stl_def()
        Dim c() As String = {"SS400", "SM400", "SN400", "SM490", "SN490", "SM520"}
        Dim f() As Single = {2.4, 2.4, 2.4, 3.3, 3.3, 3.6}
        Dim f40() As Single = {2.15, 2.15, 2.15, 3.0, 3.0, 3.4}
        Dim i As Int32

        For i = 0 To 5
            stl_c(i) = c(i)
            stl_f(i) = f(i)
            stl_40(i) = f40(i)
        Next i
    End Sub

    ''' <summary>
    ''' 鉄筋の許容引張応力度 ft(種別, 0 長期 / 1 短期)。種別は bar_m_c の順 (SD295 … SR295)。
    ''' kg/cm²、unit_si と unit_conv がともに 1 なら N/mm² × 10。D29 以上の長期は呼び側で抑える。
    ''' </summary>
    Public Sub set_bar_ft1(ByRef ft As Single(,))
        Dim kg(,) As Single = {{2000, 3000}, {2200, 3500}, {2200, 4000}, {2200, 5000}, {1600, 2400}, {1600, 3000}}
        Dim si(,) As Single = {{1950, 2950}, {2150, 3450}, {2150, 3900}, {2150, 4900}, {1550, 2350}, {1550, 2950}}
        Dim i, j As Int32

        For i = 0 To 5
            For j = 0 To 1
                If unit_si = 1 And unit_conv = 1 Then
                    ft(i, j) = si(i, j)
                Else
                    ft(i, j) = kg(i, j)
                End If
            Next j
        Next i
    End Sub

    ''' <summary>
    ''' SI 換算時の鉄筋の長期許容引張応力度 (N/mm² × 10): D29 (径の番号 6) 以上は 195、それ未満は 215。
    ''' </summary>
    Public Function bar_si(ByVal bar_i As Int32) As Single
        If bar_i >= 6 Then Return 1950
        Return 2150
    End Function

    ''' <summary>
    ''' コンクリートの許容せん断応力度: 長期 min(Fc/30, 5 + Fc/100)、SI の値 (unit_si と unit_conv が
    ''' ともに 1) では min(Fc/30, 4.9 + Fc/100)、短期はその 1.5 倍 (con_use = Fc × 10)。
    ''' </summary>
    Public Sub con_fs(ByRef fst As Single())
        fst(0) = Math.Min(con_use / 30.0F, If(unit_si = 1 And unit_conv = 1, 4.9F, 5.0F) + con_use / 100.0F)
        fst(1) = 1.5F * fst(0)
    End Sub

    ''' <summary>
    ''' ヤング係数比: Fc (× 10) が 270 以下 15、360 以下 13、480 以下 11、それを超えると 9。
    ''' </summary>
    Public Function get_n(ByVal fc As Single) As Single
        If fc <= 270 Then Return 15
        If fc <= 360 Then Return 13
        If fc <= 480 Then Return 11
        Return 9
    End Function

    ''' <summary>
    ''' H 形鋼 stress_d = H, B, tw, tf (mm) の断面性能: stress_a(0) 断面積 (cm²)、(1) 強軸の断面二次
    ''' モーメント (cm⁴)、(3) 断面係数 (cm³)。
    ''' </summary>
    Public Sub bh_ai(ByVal stress_d As Single(), ByRef stress_a As Single())
        Dim h, b, tw, tf As Single

        h = 0.1 * stress_d(0)
        b = 0.1 * stress_d(1)
        tw = 0.1 * stress_d(2)
        tf = 0.1 * stress_d(3)

        stress_a(0) = 2.0 * b * tf + (h - 2.0 * tf) * tw
        stress_a(1) = (b * h * h * h - (b - tw) * (h - 2.0 * tf) ^ 3) / 12.0
        stress_a(3) = 2.0 * stress_a(1) / h
    End Sub

    ''' <summary>
    ''' 入力の力・モーメントを計算の単位 t、t·m にする。unit_si = 1 なら kN、kN·m から換算する。
    ''' </summary>
    Public Function kn_to_t(ByVal v As Single) As Single
        If unit_si = 1 Then Return v / G_KN
        Return v
    End Function

    ''' <summary>
    ''' t、t·m を kN、kN·m にする。呼び側は unit_si = 1 のときだけ呼ぶ。
    ''' </summary>
    Public Function t_to_kn(ByVal v As Single) As Single
        Return v * G_KN
    End Function

    ''' <summary>
    ''' 印字するコンクリートの名称: "Fc24"、con_mat 1 と 2 は軽量 1 種・2 種。
    ''' </summary>
    Public Function get_concrete_name(ByVal fc As Single, ByVal con_mat As Int32) As String
        get_concrete_name = "Fc" & Format(fc, "0.#")
        If con_mat = 1 Then get_concrete_name &= "(軽量1種)"
        If con_mat = 2 Then get_concrete_name &= "(軽量2種)"
    End Function

End Module
