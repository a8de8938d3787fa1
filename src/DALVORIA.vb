Option Strict On
Option Explicit On

Partial Module DALVORIA
    '**********************************************************
    'TTです。（Module)
    '**********************************************************
    Private Const TopL As Integer = 3     'FTable 配置条件 ”全て”
    Private Const TopH As Integer = 2     'FTable 配置条件 ”その日最初”
    Private Const MMove As Integer = 100  '時限移動のしきい値

    Public PastFile As String                       '過去問シートのファイル名
    Private TDTotF As Boolean, TDTot As Integer     '総授業時数
    Private TDContF As Boolean, TDCont As Integer   '連続授業数
    Private TDContPlusF As Boolean, TDContPlus As Integer   '連続授業数のプラス設定

    Private TParaF As Boolean       'パラメータシートの有無

    Private SameSF As Boolean, SameSN As Integer    '同一ｸﾗｽ（選択）同時に出来ない時数
    Private SepaSF As Boolean, SepaSN As Integer    '分割クラス（選択）〃
    Private SParaF As Boolean           '分割クラスのパラメータシートがある場合、True

    Private SameSN1 As Integer      '同一ｸﾗｽ、分割クラスなしの場合の同時に出来ない時数
    Private SepaSN1 As Integer      '分割クラスありの場合の同時に出来ない時数

    Private SameKF As Boolean, SameKN As Integer    '同一教員（選択）同時に出来ない時数
    Private SepaKF As Boolean, SepaKN As Integer    '分割クラス（選択）〃

    Private ContF As Boolean             'kCont実行中を示すフラグ
    Private CPContF As Boolean           'kCont実行中,CPartの先頭コマの配置であることを示すフラグ
    Private KyoyouF As Boolean           '教養・体育				〃
    Private KibouF As Boolean            '希望					〃
    Private BunruiF As Boolean           '分類に基づく配置			〃　
    Private TDTotBothF As Boolean, TDContBothF As Boolean, TDContPlusBothF As Boolean
    Private FCheckF As Boolean

    ''' <summary>
    ''' Nine 7-bit fields packed into one Long, filled from index 1 by SetTTM: EFull(K) has every
    ''' bit of field K set, EEmpty(K) every bit except field K, and EOne(K) the lowest bit of field
    ''' K.
    ''' </summary>
    Private EFull() As Long = New Long(9) {}    'E1用　GetEの高速化
    Private EEmpty() As Long = New Long(9) {}
    Private EOne() As Long = New Long(9) {}
    ''' <summary>
    ''' Sum of 126 shifted into each of the nine fields, so that bits 1 to 6 of every field are set
    ''' and bit 0 of every field is clear.
    ''' </summary>
    Private EOut As Long                        'Outsideの場合の値

    Private TryDateS As Integer, TryDateE As Integer    '試行期間(最初のコマ₎
    Private DayS As Integer, DayE As Integer            '試行日

    'Shuffle2用
    Private KS As Integer, KQ As Integer
    ''' <summary>
    ''' Depth limit for the lift stack: KP may not grow past KM. ExeMove copies it from KX.
    ''' </summary>
    Private KM As Integer
    ''' <summary>
    ''' Result code of the last step: 0 means success, a positive code names the check that failed,
    ''' MFormOrder means give up, and a negative value means the user cancelled.
    ''' </summary>
    Private PX As Integer
    Private KX As Integer

    '月曜の授業の前になる時数関連の必要なデータを示す配列は
    'Class Kyokan を使用しないで配列内に入れてすむ方法にしてある。
    Private MovedKomaN As Integer, MovedKomaP(100) As Integer
    Private BeforeN As Integer, BeforeP(100) As Integer
    ''' <summary>
    ''' KP is the top of the lift stack. KR is copied into KQ after BackAll in ExeB.
    ''' </summary>
    Private KP As Integer, KR As Integer
    Private KN As Integer
    Private NLX As Integer

    '採用する配置の候補
    Private RI(100) As Integer
    ''' <summary>
    ''' RI, RD, RH, RG and RP are parallel stacks indexed by KP, holding item, day, start hour, the
    ''' part of the cell value above 10000, and the -2 marker. RDD(KP) is 1 when that entry was
    ''' lifted by DUp and 0 when it was lifted by UpAll. RDD has one more slot because Up1 and DUp
    ''' write RDD(KP + 1).
    ''' </summary>
    Private RD(100) As Integer
    Private RH(100) As Integer
    Private RG(100) As Integer
    Private RP(100) As Integer

    '採用キャンセル
    Private RDD(101) As Integer
    Private RandD As String
    Private RandH As String
    Private NJust As Integer

    Private FormOrder() As Integer = {0, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14}
    Private FormF(14) As Boolean
    Private FreePA As Integer, FreePB As Integer
    Private NOk As Integer, UA As Integer, UB As Integer
    ''' <summary>
    ''' Location of the last failure, set together with PX: ED day, EH hour, EF facility, EC class,
    ''' ET teacher.
    ''' </summary>
    Private ED As Integer, EM As Integer, EF As Integer
    Private EC As Integer, EV As Integer, ET As Integer, EH As Integer

    '同時並行即間入れ替え用SugNoを作成するための配列（同じ先生で）
    Private Const MFormOrder As Integer = 14
    Private Const MSug As Integer = 1000
    Private SugNo(30, 10) As Integer, NSug As Integer
    Private SugTop(300) As Integer
    Private SugKN(300) As Integer
    Private SugDH(300) As Integer
    Private SugData(4, 1000) As Integer
    Private FreeQ As Integer

    '過去問表関連の変数
    Public PastF As Boolean
    'Shuffleでロックにより配置できない場合などに用いる変数
    Private WM() As String = {"", "移動", "代入"}          'WorkMSG()

    ''' <summary>
    ''' Builds the masks. Field 1 is bits 0 to 6 (127), and each later field is the previous one
    ''' multiplied by 128, a shift of 7 bits. For example EFull(2) = 16256 and EOne(2) = 128. Field
    ''' 9 ends at bit 62, so the sign bit of the Long is never part of EFull.
    ''' </summary>
    Public Sub SetTTM()
        EFull(1) = 127
        EEmpty(1) = Not EFull(1)
        EOne(1) = 1
        ' 126 is 127 without bit 0. Multiplying E by 128 each pass and adding it builds EOut field
        ' by field.
        Dim E As Long = 126
        EOut = E
        For K As Integer = 2 To 9
            EFull(K) = EFull(K - 1) * 128
            EEmpty(K) = Not EFull(K)
            EOne(K) = EOne(K - 1) * 128
            E = E * 128
            EOut = EOut + E
        Next
    End Sub

    Private Sub ExeMove(ByVal I As Integer, ByVal D As Integer, ByVal H As Integer)
        KM = KX
        KP = 0
        KQ = 0
        KR = 0
        KN = 0
        RI(0) = I
        DispKM(KM)
        ' RP(0) = -2 makes the base entry satisfy BackD's loop test, so BackD stops on its KP = 0
        ' check instead of reading below the stack.
        RP(0) = -2
        ' Marks the entry above the base as not lifted by DUp, so DReDo has nothing to redo yet.
        RDD(1) = 0
        DUp(I, D)
        ' DUp has already undone its own lifts on failure; only the failing day is recorded.
        If PX > 0 Then
            ED = D
        Else
            UpAll(I, D, H)
            If PX > 0 Then
                BackAll(0, 0, 0)
            Else
                DispKP("2-", KP)
                ' KS is the first stack slot above what UpAll lifted for the target slot. ExeB
                ' compares KQ with it to decide whether backing off further is worthwhile.
                KS = KP + 1
                Down1(I, D, H)
                Search1(I)
                If PX = 0 Then Return
                ExeB(I)
                If PX > 0 Then
                    BackAll(0, 0, 0)
                End If
            End If
        End If
    End Sub

    Private Sub ExeB(ByVal I As Integer)
        Dim D As Integer, H As Integer
        Dim Mark As String
        If Not CheckTTotal(I) Then
            PX = MFormOrder
            Return
        End If
        Mark = "2-"
Restart:
        D = TryDateS
        Do
            H = 1
            Do
                PX = CheckDown(I, D, H)
                Select Case PX
                    Case 0
                        Down1(I, D, H)
                        Search1(I)
                        If PX = 0 Then Return
                        GoTo Restart
                    Case 1, 20
                        Exit Do
                End Select
                H = H + 1
            Loop While H <= VBMy.NHour
            D = D + 1
        Loop While D <= TryDateE
        ' CancelP is reset, then DoEvents lets the user interface run. A negative value afterwards
        ' means cancel: all lifts are undone and that value is returned in PX.
        VBMy.CancelP = 0
        Application.DoEvents()
        If VBMy.CancelP < 0 Then
            KQ = 0
            BackAll(0, 0, 0)
            PX = VBMy.CancelP
            Return
        End If
        ' With the lift stack already full, clearing a slot cannot work, so control goes straight
        ' to backing off.
        If KP >= KM Then GoTo BackStep
        DispKP(Mark, KP)
        D = TryDateS
NextDay:
        ' Day-level conflicts are lifted once per day before its hours are tried. If that fails,
        ' the whole day is skipped.
        DUp(I, D)
        If PX <> 0 Then GoTo SkipDay
        H = 1
NextHour:
        UpAll(I, D, H)
        If PX = 0 Then
            DispKP(Mark, KP)
            Down1(I, D, H)
            Search1(I)
            If PX = 0 Then Return
            GoTo Restart
        End If
SkipHour:
        H = H + 1
        If H <= VBMy.NHour Then GoTo NextHour
        ' The day's hours are used up, so DUp's lifts for this day are put back before moving to
        ' the next day.
        DUnDo()
SkipDay:
        D = D + 1
        If D <= TryDateE Then GoTo NextDay
        ' All days have been tried. If the stack never reached the KS threshold recorded by
        ' ExeMove, there is nothing to back off, so the move fails.
        If KQ < KS Then
            PX = MFormOrder
            Return
        End If
BackStep:
        ' Undoes lifts with BackAll, takes KQ from KR, re-lifts the DUp entries still recorded
        ' above KP with DReDo, and continues with the next hour. When KQ drops to 0, and KS is not
        ' 1, the move fails instead.
        BackAll(I, D, H)
        DispKP(Mark, KP)
        KQ = KR
        If KS = 1 Then
            DReDo()
            GoTo SkipHour
        End If
        If KQ = 0 Then
            PX = MFormOrder
        Else
            DReDo()
            GoTo SkipHour
        End If
    End Sub

    ''' <summary>
    ''' Pre-check on teachers' daily totals (only when TDTotF). Each block adds its span of DBH + 1
    ''' hours to every counted teacher (DAC &gt; 0), and each teacher needs at least one day where
    ''' the current count TTable(T, D, 0) plus the added hours is within GetTDTot. For example, a
    ''' count of 4, a 2-hour block and a limit of 6 passes, since 4 + 2 &lt;= 6.
    ''' </summary>
    Private Function CheckTTotal(ByVal I As Integer) As Boolean
        Dim Tot(200) As Integer
        Dim D As Integer, J As Integer, M As Integer, Q As Integer, Hrs As Integer, T As Integer
        If TDTotF Then
            J = I
            ' The members of an item are stored in consecutive blocks. Each block has DBQ + 1
            ' member entries starting at J, so the next block starts at J + Q + 1.
            For N As Integer = 0 To VBMy.DLN(I)
                Q = VBMy.DBQ(J)
                Hrs = VBMy.DBH(J) + 1
                For K As Integer = 0 To Q
                    M = J + K
                    If VBMy.DAC(M) > 0 Then
                        T = VBMy.DAT(M)
                        Tot(T) = Tot(T) + Hrs
                        For D = DayS To DayE
                            ' The loop leaves D equal to DayE + 1 only when no day satisfied the
                            ' limit.
                            If VBMy.TTable(T, D, 0) + Tot(T) <= GetTDTot(T, D) Then Exit For
                        Next
                        If D > DayE Then Return False
                    End If
                Next
                J = J + Q + 1
            Next
        End If
        Return True
    End Function

    Private Sub DUp(ByVal I As Integer, ByVal D As Integer)
        Dim C As Integer, H As Integer
        Dim J As Integer, K As Integer, K2 As Integer, L As Integer, L2 As Integer
        Dim M As Integer, M2 As Integer, S As Integer, V As Integer, Top As Integer, T As Integer, N As Integer
        ' Clears the flag slot above the top, so DUnDo later stops at the first entry that DUp did
        ' not lift.
        RDD(KP + 1) = 0
        J = I
        If SameSF Then
            For K = 0 To VBMy.DBQ(J)
                M = J + K
                S = VBMy.DDS(M)
                For L = VBMy.DSC1(M) To VBMy.DSC2(M)
                    C = VBMy.GC(L)
                    If VBMy.NCS(C, S, D) > 0 Then
                        For H = 1 To VBMy.NHour
                            V = VBMy.CTable(C, D, H)
                            ' Only cells holding an item below FixTop can be lifted. Fixed cells
                            ' and non-positive markers are left as they are.
                            If V > 0 And V < VBMy.FixTop Then
                                Top = V Mod 10000
                                For K2 = 0 To VBMy.DBQ(Top)
                                    M2 = Top + K2
                                    If S = VBMy.DDS(M2) Then
                                        For L2 = VBMy.DSC1(M2) To VBMy.DSC2(M2)
                                            If C = VBMy.GC(L2) Then
                                                ' Each lift needs a free stack slot. At the depth
                                                ' limit, everything DUp lifted is put back and
                                                ' MFormOrder is returned.
                                                If KP >= KM Then
                                                    PX = MFormOrder
                                                    DUnDo()
                                                    Return
                                                End If
                                                T = VBMy.DAT(Top)
                                                V = VBMy.TTable(T, D, H)
                                                If CheckKantoku(V, T, D, H) Then
                                                    DUnDo()
                                                    Return
                                                End If
                                                Up1(V, T, D, H)
                                                ' Flags the entry just pushed by Up1 as a DUp lift,
                                                ' for DUnDo and DReDo.
                                                RDD(KP) = 1
                                            End If
                                        Next
                                    End If
                                Next
                            End If
                        Next
                        ' The SameSN limit is applied only when GetSameSN returns a negative value
                        ' for this item.
                        N = GetSameSN(J)
                        If N < 0 Then
                            If VBMy.NCS(C, S, D) >= SameSN Then
                                PX = 1
                                ED = D
                                DUnDo()
                                Return
                            End If
                        End If
                    End If
                Next
            Next
        End If
        ' The same clearing, driven by the teacher-side group DDK and the classes from DKC1..DKC2.
        ' Here the limit SameKN is always applied and failure returns code 20.
        If SameKF Then
            For K = 0 To VBMy.DBQ(J)
                M = J + K
                S = VBMy.DDK(M)
                For L = VBMy.DKC1(M) To VBMy.DKC2(M)
                    C = VBMy.GC(L)
                    If VBMy.NCK(C, S, D) > 0 Then
                        For H = 1 To VBMy.NHour
                            V = VBMy.CTable(C, D, H)
                            If V > 0 And V < VBMy.FixTop Then
                                Top = V Mod 10000
                                For K2 = 0 To VBMy.DBQ(Top)
                                    M2 = Top + K2
                                    If S = VBMy.DDK(M2) Then
                                        For L2 = VBMy.DKC1(M2) To VBMy.DKC2(M2)
                                            If C = VBMy.GC(L2) Then
                                                If KP >= KM Then
                                                    PX = MFormOrder
                                                    DUnDo()
                                                    Return
                                                End If
                                                T = VBMy.DAT(Top)
                                                V = VBMy.TTable(T, D, H)
                                                If CheckKantoku(V, T, D, H) Then
                                                    DUnDo()
                                                    Return
                                                End If
                                                Up1(V, T, D, H)
                                                RDD(KP) = 1
                                            End If
                                        Next
                                    End If
                                Next
                            End If
                        Next
                        ' Reached after lifting, so the count only blocks the day if it still
                        ' reaches the limit.
                        If VBMy.NCK(C, S, D) >= SameKN Then
                            PX = 20
                            ED = D
                            DUnDo()
                            Return
                        End If
                    End If
                Next
            Next
        End If
        PX = 0
    End Sub

    ''' <summary>
    ''' Pops and restores the contiguous run of DUp entries (RDD = 1) at the top of the stack. The
    ''' records stay in the arrays for DReDo.
    ''' </summary>
    Private Sub DUnDo()
        Do While RP(KP) = -2 And RDD(KP) = 1
            PushDown(RI(KP), RD(KP), RH(KP), RG(KP))
            KP = KP - 1
        Loop
    End Sub

    ''' <summary>
    ''' Re-lifts entries above KP that are still flagged in RDD, restoring a day's DUp lifts after a
    ''' back-off without searching again. The 0 that Up1 or DUp writes after the last entry ends the
    ''' run.
    ''' </summary>
    Private Sub DReDo()
        Do While RDD(KP + 1) > 0
            KP = KP + 1
            PullUp(RI(KP), RD(KP), RH(KP))
        Loop
    End Sub

    Private Sub UpAll(ByVal I As Integer, ByVal D As Integer, ByVal H As Integer)
        Dim Top As Integer
        Dim R As Integer
        Dim HourList() As Integer
        Dim RankList(10) As Integer
        HourList = New Integer(10) {}
        Dim C1 As Integer, C As Integer, P As Integer, PE As Integer, D0 As Integer, FE As Integer
        Dim F As Integer, F2 As Integer, F3 As Integer
        Dim FCount(100) As Integer
        ' H is reused as the loop hour below, so the original day and hour are saved for the final
        ' CheckDown.
        D0 = D
        Dim HS As Integer, HE As Integer, LastTop As Integer, KTop As Integer
        Dim H0 As Integer = H
        Dim LastI As Integer, KI As Integer, J As Integer, M As Integer, K As Integer, K2 As Integer, N As Integer
        Dim V As Integer, MinK As Integer, Cnt As Integer, Q As Integer, G As Integer, T As Integer
        Dim Over As Boolean
        Dim Hrs As Integer
        ' The whole item spans DLH + 1 hours, so it fails when the last hour would pass the day's
        ' length. For example, DLH = 1 starting at H = 6 in a 6-hour day fails, since 6 + 1 > 6.
        If H + VBMy.DLH(I) > VBMy.DayHour(D) Then
            PX = 2
            ED = D
        Else
            J = I
            HS = H
            For N = 0 To VBMy.DLN(I)
                C1 = VBMy.DBC1(J)
                Q = VBMy.DBQ(J)
                Hrs = VBMy.DBH(J)
                HE = HS + Hrs
                For H = HS To HE
                    For G = VBMy.DBC1(J) To VBMy.DBC2(J)
                        V = VBMy.CTable(VBMy.GC(G), D, H)
                        ' A value above FixTop or -1 cannot be moved. A positive value is an item,
                        ' found through its teacher's cell so that Up1 gets the same value that
                        ' TTable holds.
                        Select Case V
                            Case Is > VBMy.FixTop, -1
                                PX = 4
                                EC = VBMy.GC(G)
                                ED = D
                                EH = H
                                BackD()
                                Return
                            Case Is > 0
                                T = VBMy.DAT(V Mod 10000)
                                V = VBMy.TTable(T, D, H)
                                If KP < KM Then
                                    If CheckKantoku(V, T, D, H) Then Return
                                    Up1(V, T, D, H)
                                Else
                                    BackD()
                                    PX = MFormOrder
                                    Return
                                End If
                            ' -2 in a class cell means the slot belongs to the class's course
                            ' group. Every class from CourseP to CourseP + CourseN is then checked
                            ' in the same way.
                            Case -2
                                P = VBMy.CourseP(VBMy.GC(C1))
                                PE = P + VBMy.CourseN(P)
                                For C = P To PE
                                    V = VBMy.CTable(C, D, H)
                                    Select Case V
                                        Case Is > VBMy.FixTop, -1
                                            PX = 4
                                            EC = C
                                            ED = D
                                            EH = H
                                            BackD()
                                            Return
                                        Case Is > 0
                                            T = VBMy.DAT(V Mod 10000)
                                            V = VBMy.TTable(T, D, H)
                                            If KP < KM Then
                                                If CheckKantoku(V, T, D, H) Then Return
                                                Up1(V, T, D, H)
                                            Else
                                                BackD()
                                                PX = MFormOrder
                                                Return
                                            End If
                                    End Select
                                Next
                        End Select
                    Next
                    ' Teachers of the block's members: anything still in their cell after the
                    ' class lifts is lifted too, unless TKTable shows more than one entry there.
                    For K = 0 To Q
                        T = VBMy.DAT(J + K)
                        V = VBMy.TTable(T, D, H)
                        Select Case V
                            Case Is > VBMy.FixTop, -1
                                PX = 5
                                ET = T
                                ED = D
                                EH = H
                                BackD()
                                Return
                            Case Is > 0
                                If KP < KM Then
                                    If VBMy.TKTable(T, D, H) > 1 Then
                                        PX = 33
                                        ET = T
                                        ED = D
                                        EH = H
                                        BackD()
                                        Return
                                    End If
                                    Up1(V, T, D, H)
                                Else
                                    BackD()
                                    PX = MFormOrder
                                    Return
                                End If
                        End Select
                    Next
                    ' Facility use is the remainder modulo MMove. A negative remainder means the
                    ' facility cannot be used at that hour.
                    For K = 0 To Q
                        F = VBMy.DAF(J + K)
                        If F > 0 Then
                            V = VBMy.FTable(F, D, H) Mod MMove
                            If V < 0 Then
                                PX = 10
                                EF = F
                                ED = D
                                EH = H
                                BackD()
                                Return
                            End If
                        End If
                    Next
                Next
                ' Daily-limit relief, done once per block with H set to the block's first hour. A
                ' teacher is over when the day count plus DBH reaches GetTDTot (the same as count
                ' + span > limit) or when CheckTDCont rejects the continuous run.
                If C1 > 0 Then
                    H = HS
                    For K2 = 0 To Q
                        T = VBMy.DAT(J + K2)
                        Over = False
                        ' Example: a count of 5, DBH = 1 (2 hours) and a limit of 6 gives 5 + 1 >=
                        ' 6, so this teacher is over.
                        If VBMy.TTable(T, D, 0) + Hrs >= GetTDTot(T, D) Then
                            Over = True
                        ElseIf TDContF Then
                            If Not CheckTDCont(Hrs, T, D, H, 0, 0) Then Over = True
                        End If
                        If Over Then
                            Cnt = 0
                            LastI = 0
                            LastTop = 0
                            ' Collects the teacher's movable items of the day, one entry per
                            ' distinct item and start hour, with each item's KomaRank and hour.
                            ' RankList and HourList use slots 1 and up.
                            For H = 1 To VBMy.DayHour(D)
                                V = VBMy.TTable(T, D, H)
                                If V > 0 And V < VBMy.FixTop Then
                                    If VBMy.TKTable(T, D, H) < 2 Then
                                        KI = GetI(V)
                                        KTop = FindTop(KI, T, D, H)
                                        If LastI <> KI Or LastTop <> KTop Then
                                            LastI = KI
                                            LastTop = KTop
                                            Cnt = Cnt + 1
                                            RankList(Cnt) = VBMy.KomaRank(LastI)
                                            HourList(Cnt) = H
                                        End If
                                        ' Skips the remaining hours of the block just recorded, so
                                        ' a multi-hour item is counted once.
                                        H = H + VBMy.DBH(GetJ(V))
                                    End If
                                End If
                            Next
                            H = HS
                            ' Lifts the lowest-ranked candidates one at a time until the teacher
                            ' is no longer over. If the candidates run out, the loop simply ends
                            ' and the final CheckDown decides.
                            Do While Cnt > 0
                                MinK = 1
                                For K = 2 To Cnt
                                    If RankList(MinK) > RankList(K) Then MinK = K
                                Next
                                If KP >= KM Then
                                    BackD()
                                    PX = MFormOrder
                                    Return
                                End If
                                Up1(VBMy.TTable(T, D, HourList(MinK)), T, D, HourList(MinK))
                                Over = False
                                If VBMy.TTable(T, D, 0) + Hrs >= GetTDTot(T, D) Then
                                    Over = True
                                ElseIf TDContF Then
                                    If Not CheckTDCont(Hrs, T, D, H, 0, 0) Then Over = True
                                End If
                                If Not Over Then Exit Do
                                ' Moves the used candidate to the end so that the live list stays
                                ' in 1..Cnt-1.
                                VBAll.Swap(RankList(MinK), RankList(Cnt))
                                VBAll.Swap(HourList(MinK), HourList(Cnt))
                                Cnt = Cnt - 1
                            Loop
                        End If
                    Next
                End If
                ' Facility capacity check per hour. FCount counts how many members of this block
                ' use each facility, and CheckFTable judges current use plus that count.
                If FCheckF Then
                    For H = HS To HE
                        Array.Clear(FCount, 0, FCount.Length)
                        For K = 0 To Q
                            F = VBMy.DAF(J + K)
                            FE = VBMy.DAE(J + K)
                            If F > 0 Then
                                F2 = F
                                FCount(F) = FCount(F) + 1
                                V = VBMy.FTable(F, D, H) Mod MMove
                                ' Example: a current use of 1 plus 2 members of this block gives R
                                ' = 3, which CheckFTable compares with the facility's capacity.
                                R = V + FCount(F)
                                R = CheckFTable(F, FE, D, H, R)
                                If R > 0 Then
                                    ' Only when others already use the facility can lifting help.
                                    ' Each class cell is scanned for an item whose member uses the
                                    ' same facility, one such member is lifted per class cell, and
                                    ' the scan stops when the use count reaches 0.
                                    If V > 0 Then
                                        For C = 1 To VBMy.NC
                                            V = VBMy.CTable(C, D, H)
                                            If V > 0 And V < VBMy.FixTop Then
                                                Top = V Mod 10000
                                                For K2 = 0 To VBMy.DBQ(Top)
                                                    M = Top + K2
                                                    F3 = VBMy.DAF(M)
                                                    If F2 = F3 Then
                                                        T = VBMy.DAT(M)
                                                        V = VBMy.TTable(T, D, H)
                                                        If KP < KM Then
                                                            If CheckKantoku(V, T, D, H) Then Return
                                                            Up1(V, T, D, H)
                                                            Exit For
                                                        End If
                                                        BackD()
                                                        PX = MFormOrder
                                                        Return
                                                    End If
                                                Next
                                                If VBMy.FTable(F, D, H) Mod MMove = 0 Then Exit For
                                            End If
                                        Next
                                        ' Rechecks capacity after the lifts. If CheckFTable still
                                        ' returns a positive code, that code becomes PX.
                                        R = VBMy.FTable(F, D, H) Mod MMove + FCount(F)
                                        R = CheckFTable(F, FE, D, H, R)
                                        If R > 0 Then
                                            BackD()
                                            PX = R
                                            EF = F
                                            ED = D
                                            EH = H
                                            Return
                                        End If
                                    Else
                                        BackD()
                                        PX = R
                                        EF = F
                                        ED = D
                                        EH = H
                                        Return
                                    End If
                                End If
                                ' With classification placement on, a facility of BunruiP 3 has
                                ' its other-group items cleared for the whole day. BunruiP 4 is
                                ' cleared only in the half of the day (up to LunchP, or after it)
                                ' that contains this hour.
                                If FE > 0 Then
                                    If BunruiF Then
                                        Select Case VBMy.BunruiP(F)
                                            Case 3
                                                UpBlock(F, FE, D, 1, VBMy.DayHour(D))
                                                If PX > 0 Then Return
                                            Case 4
                                                If H <= VBMy.LunchP Then
                                                    UpBlock(F, FE, D, 1, VBMy.LunchP)
                                                    If PX > 0 Then Return
                                                Else
                                                    UpBlock(F, FE, D, VBMy.LunchP + 1, VBMy.DayHour(D))
                                                    If PX > 0 Then Return
                                                End If
                                        End Select
                                    End If
                                End If
                            End If
                        Next
                    Next
                End If
                ' Advances to the next block, whose hours start right after this one.
                J = J + Q + 1
                HS = HE + 1
            Next
            PX = CheckDown(I, D0, H0)
            If PX > 0 Then BackD()
        End If
    End Sub

    ''' <summary>
    ''' Refuses to lift the item in cell value M when any of its teachers has a TKTable above 1 in
    ''' any hour of its span starting at the hour FindTop gives. In that case it sets PX = 33 and
    ''' the location, and rolls back with BackD. Callers return at once on True.
    ''' </summary>
    Private Function CheckKantoku(ByVal M As Integer, ByVal T As Integer, ByVal D As Integer, ByVal H As Integer) As Boolean
        Dim HS As Integer, HE As Integer
        Dim KI As Integer = GetI(M)
        HS = FindTop(KI, T, D, H)
        Dim J As Integer = KI
        For N As Integer = 0 To VBMy.DLN(KI)
            HE = HS + VBMy.DBH(J)
            ' The loop reuses parameter H, and its first value is HS, the start of the item found
            ' by FindTop.
            For H = HS To HE
                For K As Integer = 0 To VBMy.DBQ(J)
                    If VBMy.TKTable(VBMy.DAT(J + K), D, H) > 1 Then
                        PX = 33
                        ET = T
                        ED = D
                        EH = H
                        BackD()
                        Return True
                    End If
                Next
            Next
            J = J + VBMy.DBQ(J) + 1
            HS = HE + 1
        Next
        Return False
    End Function

    ''' <summary>
    ''' Clears hours HS..HE of facility F for group E. It acts only when CheckBlockDown returns
    ''' False. In each hour where ETable shows another group's bits, class cells are scanned for
    ''' items with the same facility and a different positive group. Movable ones are lifted; a
    ''' fixed one fails with PX = 30.
    ''' </summary>
    Private Sub UpBlock(ByVal F As Integer, ByVal E As Integer, ByVal D As Integer, ByVal HS As Integer, ByVal HE As Integer)
        Dim C As Integer, V As Integer, Top As Integer, M As Integer, F2 As Integer, E2 As Integer, T As Integer
        If Not CheckBlockDown(F, E, D, HS, HE) Then
            For H As Integer = HS To HE
                ' And-ing with EEmpty(E) keeps every field except group E's, so a nonzero result
                ' means another group is recorded there.
                If (VBMy.ETable(F, D, H) And EEmpty(E)) > 0 Then
                    For C = 1 To VBMy.NC
                        V = VBMy.CTable(C, D, H)
                        If V > 0 Then
                            Top = V Mod 10000
                            For K As Integer = 0 To VBMy.DBQ(Top)
                                M = Top + K
                                F2 = VBMy.DAF(M)
                                E2 = VBMy.DAE(M)
                                ' Items without a group (E2 = 0) or of group E itself do not
                                ' conflict.
                                If E2 > 0 And F = F2 And E <> E2 Then
                                    If V < VBMy.FixTop Then
                                        If KP < KM Then
                                            T = VBMy.DAT(M)
                                            V = VBMy.TTable(T, D, H)
                                            Up1(V, T, D, H)
                                            Exit For
                                        End If
                                        BackD()
                                        PX = MFormOrder
                                        Return
                                    End If
                                    BackD()
                                    PX = 30
                                    EF = F
                                    ED = D
                                    EH = H
                                    Return
                                End If
                            Next
                            ' Stops scanning classes once no other group remains in this hour.
                            If (VBMy.ETable(F, D, H) And EEmpty(E)) = 0 Then Exit For
                        End If
                    Next
                End If
            Next
        End If
        PX = 0
    End Sub

    ''' <summary>
    ''' Lifts the item in cell value M, found from teacher T's day D at hour H, from the start hour
    ''' FindTop gives, and pushes a record so BackD or DUnDo can put it back with PushDown.
    ''' </summary>
    Private Sub Up1(ByVal M As Integer, ByVal T As Integer, ByVal D As Integer, ByVal H As Integer)
        Dim HS As Integer
        Dim KI As Integer = GetI(M)
        HS = FindTop(KI, T, D, H)
        PullUp(KI, D, HS)
        KP = KP + 1
        RI(KP) = KI
        RD(KP) = D
        RH(KP) = HS
        ' The part of the cell value above 10000 is kept so that PushDown can restore the original
        ' value.
        RG(KP) = M \ 10000
        RP(KP) = -2
        ' Ends any DReDo run here, and makes the new entry count as an UpAll lift unless DUp marks
        ' it afterwards.
        RDD(KP + 1) = 0
    End Sub

    ''' <summary>
    ''' Pops and restores the contiguous run of non-DUp entries (RDD = 0) at the top of the stack.
    ''' It stops at a DUp entry, at an entry whose RP is not -2, or at the base.
    ''' </summary>
    Private Sub BackD()
        Do While RP(KP) = -2 And RDD(KP) = 0
            ' The base entry is never popped. It holds the item being moved, not a lifted one.
            If KP = 0 Then Return
            PushDown(RI(KP), RD(KP), RH(KP), RG(KP))
            KP = KP - 1
        Loop
    End Sub

End Module
