' Checks a timetable against placement rules, both per C index (JustC) and per F index (JustF),
' and tries to repair each violation by moving the offending piece through Just1. Each repair
' helper counts an attempt in UA and, when Just1 leaves PX at 0, a success in UB. DisplayResult
' later turns UA and UB into a mark. JustifyNo picks the mode: 1 moves pieces, 2 stops at the
' first violation JustF finds, and 3 marks the slot in MovedF. A JustifyException thrown by Just1
' unwinds to the Try in JustC or JustF and ends that pass. The remaining routines build the
' one-year plan-day tables and the date label strings.
Option Strict Off
Option Explicit On

Partial Module DALVORIA

    ''' <summary>
    ''' Walks every start slot of C in the trial day range and runs each enabled rule check on the
    ''' piece there. The checks do not exclude each other, so one piece can be handed to a repair
    ''' helper several times.
    ''' </summary>
    Private Sub JustC(ByVal C As Integer)
        Dim cList(500) As Integer '不適  JustErr
        Dim JDTmp, KnoMae, CNoJ, CNoAto, DBH1, KnoMaeLen, KnoAto, NKnoAto, cKrank As Integer
        Dim DD1, D, H, D1, DD2, e, HKou As Integer '移動位置、ｸﾗｽ
        Dim ToBase1, cKen, Kno1 As Integer
        Dim JustifyA As JustifyException
        Try
            For D = TryDateS To TryDateE
                For H = 1 To NHour
                    ' A cell value above 0 marks a piece; its low four decimal digits (value Mod
                    ' 10000) index the per-piece arrays.
                    JDTmp = CTable(C, D, H) '移動コマのcNo
                    If JDTmp > 0 Then
                        KnoMae = JDTmp Mod 10000 '前のJugNo
                        DBH1 = DBH(KnoMae)
                        ' DBH holds the extra hours after the start, so the piece occupies DBH1+1
                        ' hours (H through H+DBH1).
                        KnoMaeLen = DBH1 + 1
                        If DBH1 > 0 Then
                            If ContF Then
                                ' Repairs the piece when DBX of the piece falls inside the hours
                                ' it occupies here. For example, H=3 and DBH1=1 cover hours 3 and
                                ' 4.
                                If (DBX(KnoMae) >= H) And (DBX(KnoMae) < (H + DBH1)) Then JustC1(KnoMae, D, H)
                            End If
                        End If
                        If SameSF Then
                            SameSN1 = GetSameSN(KnoMae)
                            If SameSN1 < 0 Then
                                JDTmp = 0
                                ' A negative GetSameSN selects the simple rule: each sub-entry
                                ' KnoMae..KnoMae+DBQ(KnoMae) is checked against the SameSN limit.
                                For NKnoAto = 0 To DBQ(KnoMae) '0は元数を含める
                                    KnoAto = KnoMae + NKnoAto
                                    CNoAto = DDS(KnoAto)
                                    For ToBase1 = DSC1(KnoAto) To DSC2(KnoAto)
                                        If GC(ToBase1) = C Then
                                            NCS(C, CNoAto, D) = NCS(C, CNoAto, D) - KnoMaeLen
                                            If NCS(C, CNoAto, D) >= SameSN Then
                                                '当日同教科を含んでいたらカウントする.
                                                JDTmp = 1
                                            End If
                                            NCS(C, CNoAto, D) = NCS(C, CNoAto, D) + KnoMaeLen
                                        End If
                                    Next ToBase1
                                Next NKnoAto
                                If JDTmp > 0 Then JustC1(KnoMae, D, H)
                            Else
                                ' Otherwise SameSN1 is the limit for pieces sharing the same GetS
                                ' value. The day's hours holding such pieces are counted,
                                ' including this piece itself, and more than SameSN1 triggers one
                                ' repair.
                                cKen = GetS(KnoMae)
                                If cKen > 0 Then
                                    For ToBase1 = DBC1(KnoMae) To DBC2(KnoMae)
                                        CNoAto = 0
                                        For D1 = 1 To DayHour(D)
                                            JDTmp = CTable(C, D, D1)
                                            If JDTmp > 0 Then
                                                Kno1 = GetS(JDTmp Mod 10000)
                                                If Kno1 = cKen Then
                                                    CNoAto = CNoAto + 1
                                                End If
                                            End If
                                        Next D1
                                        If CNoAto > SameSN1 Then
                                            JustC1(KnoMae, D, H) : Exit For
                                        End If
                                    Next
                                End If
                            End If
                        End If
                        ' Same remove-compare-restore test as the SameSF branch, using the
                        ' DDK/DKC/NCK tables and the SameKN limit.
                        If SameKF Then 'SameKN は 類似型の基準回数
                            JDTmp = 0
                            For NKnoAto = 0 To DBQ(KnoMae)
                                KnoAto = KnoMae + NKnoAto
                                CNoAto = DDK(KnoAto)
                                For ToBase1 = DKC1(KnoAto) To DKC2(KnoAto)
                                    If GC(ToBase1) = C Then
                                        NCK(C, CNoAto, D) = NCK(C, CNoAto, D) - KnoMaeLen
                                        If NCK(C, CNoAto, D) >= SameKN Then
                                            '異なる教科を含んでいたらカウントする.
                                            JDTmp = 1
                                        End If
                                        NCK(C, CNoAto, D) = NCK(C, CNoAto, D) + KnoMaeLen
                                    End If
                                Next ToBase1
                            Next NKnoAto
                            If JDTmp > 0 Then JustC1(KnoMae, D, H)
                        End If
                        If SepaSF Then
                            SepaSN1 = GetSepaSN(KnoMae)
                            If SepaSN1 < 0 Then
                                '単純型の離れを解消
                                DD1 = DayHour(D) - H - DBH1
                                If SepaSN < DD1 Then DD1 = SepaSN
                                DD2 = D : HKou = H + DBH1
                                For e = 1 To DD1
                                    HKou = HKou + 1
                                    JDTmp = CTable(C, DD2, HKou)
                                    If JDTmp > 0 Then
                                        CNoJ = JDTmp Mod 10000
                                        ' Two pieces conflict when a sub-entry of each has the
                                        ' same DDS value and both include C. Each matching pair
                                        ' calls JustSepa, so one later piece can trigger several
                                        ' attempts.
                                        For NKnoAto = 0 To DBQ(KnoMae)
                                            KnoAto = KnoMae + NKnoAto
                                            If ExistDS(KnoAto, C) = 1 Then
                                                For ToBase1 = 0 To DBQ(CNoJ)
                                                    cKrank = CNoJ + ToBase1
                                                    If DDS(KnoAto) = DDS(cKrank) Then
                                                        If (ExistDS(cKrank, C) = 1) Then JustSepa(C, D, H, DD2, HKou)
                                                    End If
                                                Next ToBase1
                                            End If
                                        Next NKnoAto
                                    End If
                                Next e
                            Else
                                ' Otherwise the scan window is capped by SepaSN1 instead. Any
                                ' later piece in it with the same nonzero GetS value is a
                                ' conflict.
                                cKen = GetS(KnoMae)
                                If cKen > 0 Then
                                    DD1 = DayHour(D) - H - DBH1
                                    If SepaSN1 < DD1 Then DD1 = SepaSN1
                                    DD2 = D : HKou = H + DBH1
                                    For e = 1 To DD1
                                        HKou = HKou + 1
                                        JDTmp = CTable(C, DD2, HKou)
                                        If JDTmp > 0 Then
                                            Kno1 = GetS(JDTmp Mod 10000)
                                            If Kno1 = cKen Then JustSepa(C, D, H, DD2, HKou)
                                        End If
                                    Next
                                End If
                            End If
                        End If
                        ' Same forward scan as the simple SepaSF branch, using ExistDK/DDK and the
                        ' SepaKN cap.
                        If SepaKF Then 'SepaKN は 類似型の基準回数
                            DD1 = DayHour(D) - H - DBH1
                            If SepaKN < DD1 Then DD1 = SepaKN
                            DD2 = D : HKou = H + DBH1
                            For e = 1 To DD1
                                HKou = HKou + 1
                                JDTmp = CTable(C, DD2, HKou)
                                If JDTmp > 0 Then
                                    CNoJ = JDTmp Mod 10000
                                    For NKnoAto = 0 To DBQ(KnoMae)
                                        KnoAto = KnoMae + NKnoAto
                                        If ExistDK(KnoAto, C) = 1 Then
                                            For ToBase1 = 0 To DBQ(CNoJ)
                                                cKrank = CNoJ + ToBase1
                                                If DDK(KnoAto) = DDK(cKrank) Then
                                                    If (ExistDK(cKrank, C) = 1) Then JustSepa(C, D, H, DD2, HKou)
                                                End If
                                            Next ToBase1
                                        End If
                                    Next NKnoAto
                                End If
                            Next e
                        End If
                        If CPContF Then
                            cKen = GetS(KnoMae)
                            If cKen > 0 Then
                                ' Skipped at the last hour and at LunchP, so the check never pairs
                                ' across lunch or past the end of the day.
                                If (H <> NHour) And (H <> LunchP) Then
                                    JDTmp = CTable(C, D, H + 1)
                                    If JDTmp > 0 Then
                                        Kno1 = GetS(JDTmp Mod 10000)
                                        For ToBase1 = 1 To NLX
                                            ' A match on any listed (DS1, DS2) pair of GetS values
                                            ' for this hour and the next one triggers JustCPCont.
                                            If (cKen = DS1(ToBase1)) And (Kno1 = DS2(ToBase1)) Then JustCPCont(C, D, H)
                                        Next
                                    End If
                                End If
                            End If
                        End If
                        ' Advances H past the remaining hours of a multi-hour piece, so the For's
                        ' own step lands on the slot after it.
                        H = H + DBH1
                    End If
                Next H
            Next D
            ' A JustifyException from Just1 lands in the empty Catch below and silently ends the
            ' scan for this C.
            Exit Sub
        Catch JustifyA
        End Try
    End Sub

    ''' <summary>
    ''' In mode 1, each slot of F is repaired with the helper matching each failing check, in a
    ''' fixed order: usage count, then category, then block. Other modes only count failures.
    ''' </summary>
    Private Sub JustF(ByVal F As Integer)
        Dim e, o As Integer
        Dim JustifyA As JustifyException
        Try

            If JustifyNo = 1 Then
                For e = TryDateS To TryDateE
                    For o = 1 To NHour
                        If Not CheckShiyousuu(F, e, o) Then JustShiyousuu(F, e, o)
                        If Not CheckBunrui(F, e, o) Then JustBunrui(F, e, o)
                        If Not CheckBlockJust(F, e, o) Then JustBlock(F, e, o)
                    Next
                Next
            Else
                For e = TryDateS To TryDateE
                    For o = 1 To NHour
                        ' The block rule is tested only where ETable holds bits, matching
                        ' JustBlock, which does nothing on an empty slot.
                        If Not CheckShiyousuu(F, e, o) OrElse Not CheckBunrui(F, e, o) OrElse (ETable(F, e, o) > 0 AndAlso Not CheckBlockJust(F, e, o)) Then
                            UA = UA + 1
                            If JustifyNo = 2 Then Exit Sub '被制約数のみ
                            ' In modes other than 1 and 2, failing slots are marked 3 in MovedF.
                            MovedF(e, o) = 3
                        End If
                    Next
                Next
            End If
            Exit Sub
        Catch JustifyA
        End Try
    End Sub

    ''' <summary>
    ''' Counts one attempt, moves the piece's DAT entry via Just1, and counts a success when PX
    ''' comes back 0.
    ''' </summary>
    Private Sub JustC1(ByVal J1 As Integer, ByVal D As Integer, ByVal H As Integer)
        UA = UA + 1
        Call Just1(DAT(J1), D, H) '総当たり的処理
        If PX = 0 Then UB = UB + 1
    End Sub

    ''' <summary>
    ''' Counts a single attempt for the pair. It tries moving the piece at H first, then the one at
    ''' H+1, and stops after the first success.
    ''' </summary>
    Private Sub JustCPCont(ByVal C As Integer, ByVal D As Integer, ByVal H As Integer)
        Dim D2, h2, HH, CNo3, J3 As Integer
        UA = UA + 1
        D2 = D : h2 = H
        For HH = h2 To h2 + 1
            CNo3 = CTable(C, D2, HH)
            If CNo3 > 0 Then
                J3 = CNo3 Mod 10000
                Call Just1(DAT(J3), D2, HH)
                If PX = 0 Then UB = UB + 1 : Exit For
            End If
        Next HH
    End Sub

    ''' <summary>
    ''' Tries the earlier piece (D,H) first and the later piece (D2,H2) only if that move fails. One
    ''' UA increment covers both tries.
    ''' </summary>
    Private Sub JustSepa(ByVal C As Integer, ByVal D As Integer, ByVal H As Integer, _
    ByVal D2 As Integer, ByVal H2 As Integer)
        Dim cn3, j3 As Integer
        UA = UA + 1
        cn3 = CTable(C, D, H)
        If cn3 > 0 Then
            j3 = cn3 Mod 10000
            Call Just1(DAT(j3), D, H)
            If PX = 0 Then UB = UB + 1 : Exit Sub
        End If
        cn3 = CTable(C, D2, H2)
        If cn3 > 0 Then
            j3 = cn3 Mod 10000
            Call Just1(DAT(j3), D2, H2)
            If PX = 0 Then UB = UB + 1 : Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Returns 1 if C appears in GC over K's DSC1..DSC2 range, otherwise 0. An empty range gives 0.
    ''' </summary>
    Private Function ExistDS(ByVal K As Integer, ByVal C As Integer) As Integer
        ExistDS = 0
        Dim ToBase1 As Integer
        For ToBase1 = DSC1(K) To DSC2(K)
            If C = GC(ToBase1) Then
                ExistDS = 1 : Exit Function
            End If
        Next ToBase1
    End Function

    ''' <summary>
    ''' Same membership test as ExistDS over the DKC1..DKC2 range.
    ''' </summary>
    Private Function ExistDK(ByVal K As Integer, ByVal C As Integer) As Integer
        ExistDK = 0
        Dim ToBase1 As Integer
        For ToBase1 = DKC1(K) To DKC2(K)
            If C = GC(ToBase1) Then ExistDK = 1 : Exit Function
        Next ToBase1
    End Function

    ''' <summary>
    ''' Tries, one C at a time, to move a piece at (D,H) whose sub-entry belongs to F, until
    ''' CheckShiyousuu passes.
    ''' </summary>
    Private Sub JustShiyousuu(ByVal F As Integer, ByVal D As Integer, ByVal H As Integer)
        'Fgakkyuu=0でも実行される
        Dim CN1, ToBank, j, KrankTo As Integer
        ' The fixed size 100 means C indexes and GC values above 100 cannot be marked here.
        Dim UsedC(100) As Boolean
        Dim e As Integer
        UA = UA + 1
        For e = 1 To NC
            If Not UsedC(e) Then
                CN1 = CTable(e, D, H)
                If CN1 > 0 Then
                    j = CN1 Mod 10000
                    For KrankTo = 0 To DBQ(j)
                        If F = DAF(j + KrankTo) Then
                            Call Just1(DAT(j), D, H) '対象C全てが空きになっているべき
                            If PX = 0 Then
                                UB = UB + 1
                                ' A success that still leaves the slot failing starts a fresh
                                ' attempt, so UA rises again while the loop moves on to the next
                                ' C.
                                If CheckShiyousuu(F, D, H) Then Exit Sub
                                UA = UA + 1
                            Else
                                ' When a move fails, every C the piece spans is marked so the same
                                ' multi-C piece is not retried from another C.
                                For ToBank = DBC1(j) To DBC2(j)
                                    UsedC(GC(ToBank)) = True '同じCの複数コマは無視する
                                Next ToBank
                            End If
                            ' Only the first sub-entry matching F is acted on for each C.
                            GoTo NextC
                        End If
                    Next KrankTo
NextC:
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Like JustShiyousuu, but a candidate must carry a category (DAE above 0) that clashes with
    ''' the rest of the slot.
    ''' </summary>
    Private Sub JustBunrui(ByVal F As Integer, ByVal D As Integer, ByVal H As Integer)
        Dim CN1, ToBank, j, KrankTo, I1 As Integer
        Dim UsedC(100) As Boolean
        Dim e As Integer
        Dim JTmp As Long
        Dim FLincF As Boolean
        UA = UA + 1
        For e = 1 To NC
            If Not UsedC(e) Then
                CN1 = CTable(e, D, H)
                If CN1 > 0 Then
                    j = CN1 Mod 10000
                    For KrankTo = 0 To DBQ(j)
                        If F = DAF(j + KrankTo) Then
                            I1 = DAE(j + KrankTo)
                            If I1 > 0 Then
                                ' Subtracts this piece's own category bit from the slot mask, so
                                ' the test sees only what the other pieces contribute.
                                JTmp = ETable(F, D, H) - EOne(I1)
                                FLincF = True
                                ' BunruiP 1 treats the other pieces' bits overlapping EFull of
                                ' this category as a clash; any other BunruiP uses EEmpty.
                                If BunruiP(F) = 1 Then
                                    If (JTmp And EFull(I1)) > 0 Then FLincF = False
                                Else
                                    If (JTmp And EEmpty(I1)) > 0 Then FLincF = False
                                End If
                                If Not FLincF Then
                                    Call Just1(DAT(j), D, H)
                                    If PX = 0 Then
                                        UB = UB + 1
                                        If CheckBunrui(F, D, H) Then Exit Sub
                                        UA = UA + 1
                                    Else
                                        For ToBank = DBC1(j) To DBC2(j)
                                            UsedC(GC(ToBank)) = True '同じCの複数コマは無視する
                                        Next ToBank
                                    End If
                                    GoTo NextC
                                End If
                            End If
                        End If
                    Next KrankTo
NextC:
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same candidate loop for the block rule. Any piece of F with a category qualifies, and moves
    ''' continue until CheckBlockJust passes.
    ''' </summary>
    Private Sub JustBlock(ByVal F As Integer, ByVal D As Integer, ByVal H As Integer)
        Dim CN1, ToBank, j, KrankTo As Integer
        Dim UsedC(100) As Boolean
        Dim e, o As Integer
        UA = UA + 1
        If ETable(F, D, H) > 0 Then
            For e = 1 To NC
                If Not UsedC(e) Then
                    CN1 = CTable(e, D, H)
                    If CN1 > 0 Then
                        j = CN1 Mod 10000
                        For KrankTo = 0 To DBQ(j)
                            If F = DAF(j + KrankTo) Then
                                o = DAE(j + KrankTo)
                                If o > 0 Then
                                    Call Just1(DAT(j), D, H)
                                    If PX = 0 Then
                                        UB = UB + 1
                                        If CheckBlockJust(F, D, H) Then Exit Sub
                                        UA = UA + 1
                                    Else
                                        For ToBank = DBC1(j) To DBC2(j)
                                            UsedC(GC(ToBank)) = True '同じCの複数コマは無視する
                                        Next ToBank
                                    End If
                                    GoTo NextC
                                End If
                            End If
                        Next KrankTo
NextC:
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' FTable packs two counts into one value: the quotient by MMove and the remainder.
    ''' </summary>
    Private Function CheckShiyousuu(ByVal F As Integer, ByVal D As Integer, ByVal H As Integer) As Boolean
        Dim K1, KT As Integer
        KT = FTable(F, D, H)
        If KyoyouF Then
            ' Fails when the remainder part exceeds F's FKyoyou allowance.
            If (KT Mod MMove) > FKyoyou(F) Then
                CheckShiyousuu = False : Exit Function
            End If
        End If
        If KibouF Then
            If KT >= 0 Then
                ' For example, MMove=100 and KT=203 give K1=2 and a remainder of 3. Since 2<3, the
                ' check fails.
                K1 = KT \ MMove
                KT = KT Mod MMove
                If K1 < KT Then
                    CheckShiyousuu = False : Exit Function
                End If
            End If
        End If
        CheckShiyousuu = True '指定数以下であればTrue
    End Function

    ''' <summary>
    ''' Category rules apply only when the remainder count in FTable is above 1. A single item in
    ''' the slot always passes.
    ''' </summary>
    Private Function CheckBunrui(ByVal F As Integer, ByVal D As Integer, ByVal H As Integer) As Boolean
        Dim I As Integer
        Dim SU As Integer
        If BunruiF Then
            If (FTable(F, D, H) Mod MMove) > 1 Then
                Select Case BunruiP(F)
                    ' BunruiP 1 fails on any EOut bit in the slot mask.
                    Case 1
                        If (ETable(F, D, H) And EOut) > 0 Then
                            CheckBunrui = False : Exit Function
                        End If
                    ' BunruiP 2 counts how many of the nine EFull masks are present and fails when
                    ' more than one is.
                    Case 2
                        SU = 0
                        For I = 1 To 9
                            If (ETable(F, D, H) And EFull(I)) > 0 Then SU = SU + 1
                        Next
                        If SU > 1 Then
                            CheckBunrui = False : Exit Function
                        End If
                    Case Else
                End Select
            End If
        End If
        CheckBunrui = True
    End Function

    ''' <summary>
    ''' For BunruiP 3 and 4, every hour of a block must carry at most one EFull category. Any other
    ''' BunruiP passes.
    ''' </summary>
    Private Function CheckBlockJust(ByVal F As Integer, ByVal D As Integer, ByVal H As Integer) As Boolean
        Dim I, kH As Integer
        Dim HDTmp, kH1 As Integer
        If BunruiF Then
            Select Case BunruiP(F)
                Case 3
                    kH = 1 : HDTmp = DayHour(D)
                Case 4
                    ' BunruiP 4 splits the day at LunchP. For example, LunchP=4, DayHour=6 and H=5
                    ' check hours 5 to 6.
                    If H <= LunchP Then kH = 1 : HDTmp = LunchP Else kH = LunchP + 1 : HDTmp = DayHour(D)
                Case Else
                    CheckBlockJust = True : Exit Function
            End Select
            kH1 = 0
            ' H is ByVal, so reusing it as the loop variable does not affect the caller.
            For H = kH To HDTmp
                For I = 1 To 9
                    If (ETable(F, D, H) And EFull(I)) > 0 Then
                        ' The first category seen in the block is remembered, and any different
                        ' one makes the check fail.
                        If kH1 = 0 Then kH1 = I Else If Not kH1 = I Then CheckBlockJust = False : Exit Function
                    End If
                Next
            Next H
        End If
        CheckBlockJust = True
    End Function

    ''' <summary>
    ''' Result is reported through PX: 0 means the piece was moved, and a positive value means it
    ''' was not.
    ''' </summary>
    Private Sub Just1(ByVal T As Integer, ByVal D As Integer, ByVal H As Integer)
        Dim I, T1, KT As Integer
        Select Case JustifyNo
            Case 1
                T1 = TTable(T, D, H)
                ' A TTable value of -1, or one above FixTop, means this piece cannot be moved.
                If T1 = -1 Or T1 > FixTop Then PX = 99 : Exit Sub '不適なら右行く=>PX=99で戻る
                I = GetI(T1)
                ' PullUp lifts the piece before ExeJust searches for a new place. If the search
                ' fails, PushDown with the same KT restores the earlier state.
                KT = FindTop(I, T, D, H)
                Call PullUp(I, D, KT)
                Call ExeJust(I)
                If PX = 0 Then Exit Sub
                Call PushDown(I, D, KT, 0)
                ' A negative PX after PushDown throws, which ends the whole JustC or JustF pass
                ' through its Catch.
                If PX < 0 Then Throw New JustifyException("") Else Exit Sub 'PX=0で抜ける
            ' Modes 2 and 3 never move anything. They report failure so callers count the attempt
            ' only.
            Case 2
                PX = 99
            Case 3
                MovedF(D, H) = 3 : PX = 99
        End Select
    End Sub

    Private Sub ExeJust(ByVal I As Integer)
        'KM=式　KnoList(KS)の対象Iに対する式
        'KM=1 右行く　=2　戻る　=3　左行く
        'JD対象ＩがＳ内のコマ数 JD()Sの式
        KM = KX
        KP = 0
        KQ = 0
        KR = 0
        KS = 1 '対象Iの初期設定 式は初期値0 全てのコマは
        RI(0) = I '0行き先対象I
        RG(0) = 0 '項目に関わりない行き先数　右は一律
        Call DispKM(KM)
        RP(0) = -2 'KM =1時の初期セット
        RDD(1) = 0
        Call ExeB(I)
    End Sub

    '指定回数未満等も含んだderuted確定後の処理
    'JustCは移動先を基準としているため、その対象が結果として複数になることはある
    Private Sub DisplayResult(ByVal P As Integer, ByVal Q As Integer, ByVal D As String)
        Dim e As String
        ' Nothing is shown in mode 3 and above, or when no attempt was counted.
        If JustifyNo >= 3 Then Exit Sub
        If UA <= 0 Then Exit Sub
        ' The first report of a run sets up the window, and NChecked restarts at 0 so
        ' CheckedW/CheckedP are filled from index 1.
        If Not FormResult.Visible Then
            If JustifyNo = 1 Then
                FormResult.Text = "適正化の結果"
            Else
                FormResult.Text = "条件不適"
            End If
            FormResult.List1.Items.Clear()
            FormResult.Enabled = True
            FormResult.Show()
            If FormExe.Visible = True Then FormExe.Activate()
            UsedParaP = ParaP
            NChecked = 0
        End If
        NChecked = NChecked + 1
        CheckedW(NChecked) = P
        CheckedP(NChecked) = Q
        If JustifyNo = 1 Then
            ' ◎ means every attempt succeeded, △ means some did, and × means none did. NJust and
            ' NOk accumulate these totals across items.
            If UA = UB Then
                e = "◎"
            Else
                If UB > 0 Then e = "△" Else e = "×"
            End If
            FormResult.List1.Items.Add(e & D)
            NJust = NJust + UA
            NOk = NOk + UB
        Else
            FormResult.List1.Items.Add("　" & D)
        End If
    End Sub

    ''' <summary>
    ''' Builds one-year plan tables from StartDay, and sets IPlanNow to the index of the reference
    ''' day.
    ''' </summary>
    Sub SetPlanDay()
        Dim tmpD0 As Date
        Dim K As Integer
        NowDay = Now.ToString("yyyy/MM/dd")
        If IsDate(StartDay) Then
            tmpD0 = Date.Parse(StartDay)
            ' Zero-padded year/month/day strings compare in date order, so NowDay becomes the
            ' later of today and the start day.
            If (tmpD0.ToString("yyyy/MM/dd") > NowDay) Then NowDay = tmpD0.ToString("yyyy/MM/dd")
            'NowDayは曜日基準となる日を求める.
        Else
            MsgOkE("授業計画の開始年月日が正しくありません。")
            tmpD0 = Date.Parse(NowDay)
        End If
        ' Gives a 1-based index: if the start is the 1st and NowDay is the 3rd, IPlanNow is 3.
        IPlanNow = DateDiff(DateInterval.Day, tmpD0, Date.Parse(NowDay), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
        'IPlanNowはNowDayに対応する配列の添字
        NDays = DateDiff(DateInterval.Day, tmpD0, tmpD0.AddYears(1), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
        If IPlanNow > NDays Then IPlanNow = NDays
        For K = 1 To NDays
            PlanY(K) = tmpD0.Year
            PlanW(K) = tmpD0.DayOfWeek
            ' DayOfWeek gives Sunday as 0; mapping it to 7 makes Monday through Sunday run 1 to 7.
            If PlanW(K) = 0 Then PlanW(K) = 7
            ' Str puts a leading space on positive numbers, so Right(...,2) pads single digits to
            ' a width of two, for example " 4/12".
            PlanD(0, K) = Right(Str(tmpD0.Month), 2) & "/" & Right(Str(tmpD0.Day), 2) & "(" & DayName(PlanW(K)) & ")"
            tmpD0 = tmpD0.AddDays(1)
        Next
        ' The loop has already stepped one day past the final plan day, so one day is subtracted
        ' back.
        LastDay = tmpD0.AddDays(-1).ToString("yyyy/M/d")
    End Sub

    Private Sub DeleteSpace(ByRef A As String)
        Dim S1 As String
        Dim B1 As String = ""
        Dim I As Integer
        For I = 1 To Len(A)
            S1 = Mid(A, I, 1)
            ' Only half-width spaces are removed. Other whitespace stays, and the result replaces
            ' the caller's string.
            If S1 <> " " Then B1 = B1 & S1
        Next
        A = B1
    End Sub

    Private Function MakeDateHour(ByVal D As Integer, ByVal H As Integer) As String
        MakeDateHour = MakeDate(D) & HourName(H) & "限"
    End Function

    ''' <summary>
    ''' Turns a "M/D" DT entry into "M月D日（weekday）" by replacing the first slash. Text without a
    ''' slash is kept unchanged before the suffix.
    ''' </summary>
    Function MakeDate(ByVal D As Integer) As String
        Dim I As Integer
        MakeDate = DT(D) '.月日(])の場合
        I = InStr(MakeDate, "/")
        If I > 0 Then MakeDate = Left(MakeDate, I - 1) & "月" & Mid(MakeDate, I + 1)
        MakeDate = MakeDate & "日（" & DayName(DW(D)) & "）"
    End Function

    Function MakeDateF(ByVal D As Integer) As String
        Dim I As Integer
        MakeDateF = DT(D) '.月日(])の場合
        I = InStr(MakeDateF, "/")
        If I > 0 Then
            ' Pads month and day to width two with a space, so "4/1" becomes " 4月 1".
            MakeDateF = Right(" " & Left(MakeDateF, I - 1), 2) & "月" & Right(" " & Mid(MakeDateF, I + 1), 2)
        End If
        MakeDateF = MakeDateF & "日（" & DayName(DW(D)) & "）"
    End Function

End Module
