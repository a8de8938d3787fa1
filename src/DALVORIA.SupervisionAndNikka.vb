' Keeps the day-by-day timetable of lesson changes and the supervision of absent teachers'
' classes, and saves and loads it. EraseHason finds the run of slots a lesson fills on a day.
' FindTopA finds the top hour of that lesson's block in the plan grid. EraseHasonKoma then clears
' the class, teacher, room and count tables for the block. Supervision marks the covering teacher
' with -3 in TTable and links both teachers through TKTable, while TK holds each teacher's load
' and TKQ/TKP rank teachers by it, which SortKan must build before AutoKan or ManualKan pick
' anyone. SaveNikka writes the tables per day and hour, and LoadNikka, ReadNikkaDay and MergeNikka
' read them back in that order.
Option Strict Off
Option Explicit On

Imports System.IO
Partial Module DALVORIA

    ''' <summary>
    ''' Walks the DLN(I)+1 sub-blocks of a lesson starting at data row I: each spans DBH hours below
    ''' its top and owns DBQ extra rows, so the next starts at row I1+Q+1 and hour EndH+1. Example:
    ''' top 2 with DBH 1, then DBH 0, covers hours 2-3 and then hour 4. Hours are clipped to HS..HE,
    ''' and each marked cell keeps its low four digits with 30000 added.
    ''' </summary>
    Private Sub SetHasonKoma(I As Integer, D As Integer, HTop As Integer, HS As Integer, HE As Integer)
        Dim I1, C1, Q, TopH, EndH, S1, E1, H1, C, J, J1, i2 As Integer
        I1 = I
        TopH = HTop
        For i2 = 0 To DLN(I)
            C1 = DBC1(I1)
            Q = DBQ(I1)
            EndH = TopH + DBH(I1)
            S1 = TopH
            E1 = EndH
            If S1 < HS Then S1 = HS
            If E1 > HE Then E1 = HE
            For H1 = S1 To E1
                For C = DBC1(I1) To DBC2(I1)
                    CTable(GC(C), D, H1) = CTable(GC(C), D, H1) Mod 10000 + 30000
                Next
                For j = 0 To Q
                    J1 = I1 + j
                    ' CheckUnKan1 takes TTable Mod 10000 as the data row, so the row survives this
                    ' marking.
                    TTable(DAT(J1), D, H1) = TTable(DAT(J1), D, H1) Mod 10000 + 30000
                Next
            Next
            I1 = I1 + Q + 1
            TopH = EndH + 1
        Next
    End Sub

    ''' <summary>
    ''' Removes teacher T's lesson from the continuous run of slots around slot H on day D. The two
    ''' scans extend the run while each neighbouring slot keeps the same FileA and WeekA and its
    ''' HourA moves by exactly one. They yield BT (first slot), BS (its plan hour) and BE (last plan
    ''' hour).
    ''' </summary>
    Sub EraseHason(T As Integer, D As Integer, H As Integer)
        Dim File1, Week1, BH, BS, BE, BT, J, I, TopH, H7, H1 As Integer
        File1 = FileA(D, H)
        Week1 = WeekA(D, H)
        BH = HourA(D, H)
        BT = H
        BS = BH
        For H1 = H - 1 To 1 Step -1
            BH -= 1
            If File1 = FileA(D, H1) And Week1 = WeekA(D, H1) And BH = HourA(D, H1) Then
                BT = H1
                BS = BH
            Else
                Exit For
            End If
        Next
        BH = HourA(D, H)
        BE = BH
        For H1 = H + 1 To NHour
            BH += 1
            If File1 = FileA(D, H1) And Week1 = WeekA(D, H1) And BH = HourA(D, H1) Then
                BE = BH
            Else
                Exit For
            End If
        Next
        ' BH is reset because the scans changed it, so the plan grid is read at slot H's own plan
        ' hour.
        BH = HourA(D, H)
        J = TTableA(File1, T, Week1, BH)
        I = GetI(J)
        TopH = FindTopA(I, T, File1, Week1, BH)
        ' H7 converts plan hours to slot numbers on this day. Example: slots 3-4 holding plan
        ' hours 5-6 give BT 3, BS 5 and H7 -2, so a block top at plan hour 5 becomes slot 3 and
        ' the clip range becomes slots 3..4.
        H7 = BT - BS
        EraseHasonKoma(I, D, TopH + H7, BS + H7, BE + H7)
        ChangedNikkaF = True
        DisplayAllTable()
    End Sub

    ''' <summary>
    ''' Uses the same sub-block walk as SetHasonKoma, but empties each clipped hour. Class cells are
    ''' set to 0, the teachers' cells are cleared, and NCK, NCS, the day and hour totals, FTable and
    ''' ETable are reduced for every row of the sub-block.
    ''' </summary>
    Private Sub EraseHasonKoma(I As Integer, D As Integer, HTop As Integer, HS As Integer, HE As Integer)
        Dim Values, I1, C1, A, C, Q, TopH, EndH, S, E, E1, H1, ND, K, K1, T, J, J1, File1, Week1, i2 As Integer

        I1 = I
        TopH = HTop
        For i2 = 0 To DLN(I)
            C1 = DBC1(I1)
            Q = DBQ(I1)
            EndH = TopH + DBH(I1)
            S = TopH
            E = EndH
            If S < HS Then S = HS
            If E > HE Then E = HE
            For H1 = S To E
                For C = DBC1(I1) To DBC2(I1)
                    CTable(GC(C), D, H1) = 0
                Next
                '能力工夫１重複を解除する
                If CTable(CourseP(GC(C1)), D, H1) = -2 Then
                    A = CourseP(CourseP(GC(C1)))
                    E1 = A + CourseN(A)
                    For C = A To E1
                        If Not CTable(C, D, H1) = 0 Then GoTo Continue1
                    Next
                    A = CourseP(GC(C1))
                    E1 = A + CourseN(A)
                    For C = A To E1
                        CTable(C, D, H1) = 0
                    Next
                End If
Continue1:
                For j = 0 To Q
                    J1 = I1 + j
                    ND = DDK(J1)
                    For K = DKC1(J1) To DKC2(J1)
                        K1 = GC(K)
                        NCK(K1, ND, D) -= 1
                    Next
                    ND = DDS(J1)
                    For K = DSC1(J1) To DSC2(J1)
                        K1 = GC(K)
                        NCS(K1, ND, D) -= 1
                    Next
                    T = DAT(J1)
                    File1 = DAF(J1)
                    Week1 = DAE(J1)
                    ' Totals move by Sign(DAC), so a row with DAC 0 clears its cell without
                    ' changing the day or hour totals, and a negative DAC raises them.
                    Values = Math.Sign(DAC(J1))
                    TTable(T, D, H1) = 0
                    TTable(T, D, 0) = TTable(T, D, 0) - Values
                    TTable(T, 0, H1) = TTable(T, 0, H1) - Values
                    FTable(File1, D, H1) -= 1
                    ' Rows with Week1 0 leave ETable unchanged.
                    If Week1 > 0 Then ETable(File1, D, H1) -= EOne(Week1)
                Next
            Next
            I1 = I1 + Q + 1
            TopH = EndH + 1
        Next
    End Sub

    ''' <summary>
    ''' Returns the first hour, in teacher T's plan grid TTableA, of the block that contains hour H.
    ''' When DLH(I) is 0 or the block length is zero, H itself is used. Example: BH 1 with copies of
    ''' J at 2-3 and 6-7, H 7: hour 2 matches but 7&gt;3, so the scan jumps to 4, then 5, then 6
    ''' matches and gives 6.
    ''' </summary>
    Private Function FindTopA(I As Integer, T As Integer, File1 As Integer, Week1 As Integer, H As Integer) As Integer
        Dim J, J1, BH, H1 As Integer

        J = TTableA(File1, T, Week1, H)
        If DLH(I) = 0 Then Return H
        J1 = GetJ(J)
        BH = DBH(J1)
        If BH = 0 Then
            H1 = H
        Else
            H1 = 1
            ' The loop ends at the latest on hour H, since J was read from that cell.
            Do
                If J = TTableA(File1, T, Week1, H1) Then
                    If H > H1 + BH Then
                        H1 = H1 + BH + 1
                    ElseIf H <= H1 + BH Then
                        Exit Do
                    End If
                Else
                    H1 = H1 + 1
                End If
            Loop
        End If
        ' A negative DLH on the block's row moves the top earlier by that many hours.
        If DLH(J1) < 0 Then H1 += DLH(J1)
        Return H1
    End Function

    ''' <summary>
    ''' Rebuilds each teacher's per-day total in column 0 by counting the hours whose GetV1 value is
    ''' positive, resetting the running totals that DownKan1, UpKan1 and EraseHasonKoma adjust.
    ''' </summary>
    Sub SetTTot()
        Dim T, D, H, J As Integer

        For T = 1 To NT
            For D = 1 To NDay
                TTable(T, D, 0) = 0
                For H = 1 To NHour
                    J = TTable(T, D, H)
                    If GetV1(J) > 0 Then
                        TTable(T, D, 0) += 1
                    End If
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Recomputes each teacher's supervision load as TKBase plus every slot marked -3, the mark
    ''' DownKan1 sets; only hours up to DayHour(D) are counted.
    ''' </summary>
    Sub SetTKan()
        Dim T, D, H As Integer

        For T = 1 To NT
            TK(T) = TKBase(T)
            For D = 1 To NDay
                For H = 1 To DayHour(D)
                    If TTable(T, D, H) = -3 Then
                        TK(T) += 1
                    End If
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Visits each uncovered slot of day D, teacher by teacher and hour by hour, and gives it to
    ''' the first teacher in TKQ order (lowest load first) for whom CheckKan returns 0. DownKan
    ''' re-ranks the chosen teacher, so later slots see the updated loads. All assignments go to
    ''' SetDoM code 13 as a count followed by one SetInt4 record each.
    ''' </summary>
    Sub AutoKan()
        Dim NTot, NKan, T, D, H, TL, T1 As Integer
        Dim Str1 As String

        FormSelectKanDay.ShowDialog()
        ' OkF false means a dialog was cancelled; nothing has been changed yet.
        If OkF = False Then Exit Sub
        D = PA
        ExeNo = 2
        ParaP = 8
        FormPara.ShowDialog()
        If OkF = False Then Exit Sub
        GetPara(ParaP)
        SortKan()
        NTot = 0 : NKan = 0 : Str1 = ""
        For T = 1 To NT
            For H = 1 To DayHour(D)
                If CheckUnKan1(T, D, H) = True Then
                    NTot += 1
                    For T1 = 1 To NT
                        TL = TKQ(T1)
                        ' The absent teacher has a lesson in that slot, so it fails CheckKan with
                        ' 5 and never covers its own slot.
                        If CheckKan(TL, D, H) = 0 Then
                            DownKan(TL, D, H, T)
                            Str1 &= SetInt4(TL, D, H, T)
                            NKan += 1
                            Exit For
                        End If
                    Next
                End If
            Next
        Next
        SetDoM(13, SetInt(NKan) & Str1)
        ' Mid(Str(n), 2) drops the leading space Str gives a non-negative number; the message
        ' shows covered slots over uncovered slots found.
        MsgOkI("監督割付率は " & Mid(Str(NKan), 2) & "/" & Mid(Str(NTot), 2) & " コマでした。")
    End Sub

    ''' <summary>
    ''' Visits slots in the same order as AutoKan, but opens the choice dialog through ManualKan1
    ''' for each one. KanReturn 3 ends the run and keeps the earlier choices.
    ''' </summary>
    Sub ManualKan()
        Dim D, H, T As Integer

        FormSelectKanDay.ShowDialog()
        If OkF = False Then Exit Sub
        D = PA
        SortKan()
        For T = 1 To NT
            For H = 1 To DayHour(D)
                If CheckUnKan1(T, D, H) = True Then
                    ManualKan1(T, D, H)
                    If KanReturn = 3 Then Exit Sub
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' A slot needs supervision only when the teacher's TKTable cell is 1 (the waiting mark UpKan1
    ''' leaves), the teacher has a lesson there, and that lesson's DAC is positive. Mod 10000 strips
    ''' a 30000 mark: 30042 gives row 42.
    ''' </summary>
    Function CheckUnKan1(T As Integer, D As Integer, H As Integer) As Boolean
        Dim TL As Integer

        CheckUnKan1 = False
        If TKTable(T, D, H) <> 1 Then Exit Function
        TL = TTable(T, D, H)
        If TL <= 0 Then Exit Function
        If DAC(TL Mod 10000) <= 0 Then
            CheckUnKan1 = False
        Else
            CheckUnKan1 = True
        End If
    End Function

    ''' <summary>
    ''' Builds TKQ (rank to teacher) ascending by TK, and TKP (teacher to rank) as its inverse. TK2
    ''' is a copy, so TK itself keeps its order; it has room for 200 teachers. TKP is swapped
    ''' through the old TKQ entries before TKQ is swapped, otherwise the wrong teachers' ranks would
    ''' be exchanged.
    ''' </summary>
    Sub SortKan()
        Dim TK2(200) As Integer, T As Integer
        Dim T1, T2 As Integer

        For T = 1 To NT
            TK2(T) = TK(T)
            TKP(T) = T
            TKQ(T) = T
        Next
        For T1 = 1 To NT - 1
            For T2 = T1 + 1 To NT
                If TK2(T1) > TK2(T2) Then
                    Swap(TK2(T1), TK2(T2))
                    Swap(TKP(TKQ(T1)), TKP(TKQ(T2)))
                    Swap(TKQ(T1), TKQ(T2))
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Lists as candidates, in load order, the teachers with nothing in the slot in either TTable
    ''' or TKTable. TKan(0) carries the absent teacher for the dialog, and PA returns the chosen
    ''' index into TKan.
    ''' </summary>
    Sub ManualKan1(T1 As Integer, D As Integer, H As Integer)
        Dim I As Integer, T As Integer

        NKan = 0
        For i = 1 To NT
            T = TKQ(i)
            If TKTable(T, D, H) = 0 Then
                If TTable(T, D, H) = 0 Then
                    NKan += 1
                    TKan(NKan) = T
                End If
            End If
        Next
        TKan(0) = T1
        FormAssignK.S1 = D
        FormAssignK.S2 = H
        FormAssignK.ShowDialog()
        If KanReturn = 1 Then
            T = TKan(PA)
            DownKan(T, D, H, T1)
            SetDoM(13, SetInt(1) & SetInt4(T, D, H, T1))
            DisplayAllTable()
        End If
    End Sub

    ''' <summary>
    ''' Returns 0 when teacher T may supervise slot H of day D, otherwise a reason code. The codes
    ''' are 5 (T already has something there), 6 (the day total has reached GetTDTot), 19 (T already
    ''' has a supervision link there) and 7 (the continuity check fails, tested only when TDContF is
    ''' set). Zero comes from the Integer function's default value when no branch sets one.
    ''' </summary>
    Private Function CheckKan(T As Integer, D As Integer, H As Integer) As Integer

        If TTable(T, D, H) <> 0 Then
            CheckKan = 5
        ElseIf TTable(T, D, 0) >= GetTDTot(T, D) Then
            CheckKan = 6
        ElseIf TKTable(T, D, H) <> 0 Then     '監督済み
            CheckKan = 19
        ElseIf TDContF = True Then  '時限連続のチェック
            If CheckTDCont(0, T, D, H, 0, 0) = False Then
                CheckKan = 7
                Exit Function
            End If
        End If
    End Function

    ''' <summary>
    ''' After DownKan1 raises TK(T) by one, T can only need to move toward higher ranks. Each step
    ''' swaps it with the next teacher while that teacher's load is lower, keeping TKQ ascending
    ''' without a full SortKan. Example: with loads 2,3,3,4, a rank-2 teacher going to 4 passes rank
    ''' 3 and stops before rank 4.
    ''' </summary>
    Private Sub DownKan(T As Integer, D As Integer, H As Integer, T1 As Integer)
        Dim ND, ND2 As Integer

        DownKan1(T, D, H, T1)
        'TK() 併替え  高速アルゴリズム（バブルソート）
        ND = TKP(T)
        ND2 = ND + 1
        Do While ND2 <= NT
            If TK(TKQ(ND)) <= TK(TKQ(ND2)) Then Exit Do
            Swap(TKP(TKQ(ND)), TKP(TKQ(ND2)))
            Swap(TKQ(ND), TKQ(ND2))
            ND += 1
            ND2 = ND + 1
        Loop
    End Sub

    ''' <summary>
    ''' Takes the supervision off teacher T and records it under MFormOrder, using the absent
    ''' teacher that UpKan1 hands back.
    ''' </summary>
    Sub UpKan(T As Integer, D As Integer, H As Integer)
        Dim T1 As Integer

        UpKan1(T, D, H, T1)
        SetDoM(MFormOrder, SetInt(1) & SetInt4(T, D, H, T1))
        DisplayAllTable()
    End Sub

    ''' <summary>
    ''' Links the two teachers: the supervisor's slot becomes -3 with its day total raised, the
    ''' absent teacher's cell holds T+1 and the supervisor's holds -T1, so each can be found from
    ''' the other. T+1 is at least 2, so it never equals the waiting mark 1.
    ''' </summary>
    Private Sub DownKan1(T As Integer, D As Integer, H As Integer, T1 As Integer)
        TTable(T, D, H) = -3
        TTable(T, D, 0) = TTable(T, D, 0) + 1
        TKTable(T1, D, H) = T + 1
        TKTable(T, D, H) = -T1
        TK(T) += 1
    End Sub

    ''' <summary>
    ''' Reverses DownKan1. T1 must be read from the supervisor's cell before that cell is cleared.
    ''' The absent teacher's cell goes back to 1, so the slot counts as uncovered again.
    ''' </summary>
    Sub UpKan1(T As Integer, D As Integer, H As Integer, ByRef T1 As Integer)
        TTable(T, D, H) = 0
        TTable(T, D, 0) -= 1
        T1 = -TKTable(T, D, H)
        TKTable(T, D, H) = 0
        TKTable(T1, D, H) = 1
        TK(T) -= 1
    End Sub

    ''' <summary>
    ''' Writes days D1..D2 to F1, or all days to Nikka.dat in ComPath for the system file. The
    ''' layout is a version string, StartDay, the day count, and NC, NT and NF. Then comes, per day,
    ''' a year/DT date and its hour count, and per hour the NC class cells, NT pairs of TTable and
    ''' TKTable, and NF pairs of FTable and ETable.
    ''' </summary>
    Sub SaveNikka(Optional SystemFileF As Boolean = True, Optional D1 As Integer = 1, Optional D2 As Integer = 1, Optional F1 As String = "")
        Dim I, D, H, T, C, J, f As Integer
        Dim ErrMsg As Exception

        If UsableB = False Then
            MsgOkI("試用期間を過ぎたため、授業変更の保存はできません。")
            Exit Sub
        End If
        If SystemFileF = True Then
            D1 = 1 : D2 = NDay
            F1 = Path.Combine(ComPath, "Nikka.dat")
        End If
        Try
            swOpen(F1, False)
            swWriteData("10.03")
            swWriteData(StartDay)
            swWriteData(D2 - D1 + 1)
            swWriteData(NC)
            swWriteData(NT)
            swWriteData(NF)
            For D = D1 To D2
                swWriteData(PlanY(DP(D)).ToString & "/" & DT(D))
                swWriteData(DayHour(D))
                For H = 1 To DayHour(D)
                    For C = 1 To NC
                        swWriteData(CTable(C, D, H))
                    Next
                    For T = 1 To NT
                        swWriteData(TTable(T, D, H))    'ロックは保存しない
                        swWriteData(TKTable(T, D, H))
                    Next
                    For f = 1 To NF
                        swWriteData(FTable(f, D, H))
                        swWriteData(ETable(f, D, H))
                    Next
                Next
            Next
            ' Only the system file carries the UpKoma list and the DataA rows after NA, eight
            ' lines each, so exports end after the day tables.
            If SystemFileF = True Then
                swWriteData(NUpKoma)
                For I = 1 To NUpKoma
                    swWriteData(UpKoma(I))
                Next
                swWriteData(DNA - NA)     '元に戻せるコマ数
                For I = NA + 1 To DNA
                    For j = 1 To 8
                        swWriteLine(DataA(I, j))
                    Next
                Next
            End If
            '保存
            swClose()
            ' An export leaves the changes marked unsaved.
            If SystemFileF = True Then
                ChangedNikkaF = False
            End If
        Catch ErrMsg
            swClose()
            FileSaveError(F1, ErrMsg) : Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Reads the system file Nikka.dat as SaveNikka writes it. Saved days from today (IPlanNow) on
    ''' fill slots 1..NDayLast, at most EditDays, and SetNow goes on after plan day ILastNikka.
    ''' Saved days before today that JisuuLastDay does not yet cover are added to the actual hours
    ''' (and to PastFile when PastF); past days without saved data are added from the plan.
    ''' </summary>
    Sub LoadNikka()
        Dim F1 As String = Path.Combine(ComPath, "Nikka.dat")
        Dim Vn, SY, Vs, K As String
        Dim ND, VY, VM, VH, VZ, D1, D, H, C, T, f, I, J, JS, JJ, N As Integer
        Dim VL As Long
        Dim CT(MC, MHour) As Integer

        Vn = "" : SY = "" : Vs = ""
        NDayLast = 0
        ILastNikka = IPlanNow - 1
        ' JJ is the first plan day not yet in the actual hours: the day after JisuuLastDay.
        JJ = IPlanNow
        ' Example: a JisuuLastDay four days after StartDay is plan day 5, so JJ is 6.
        If IsDate(StartDay) And IsDate(JisuuLastDay) Then JJ = DateDiff(DateInterval.Day, Date.Parse(StartDay), Date.Parse(JisuuLastDay)) + 2
        If JJ < 1 Then JJ = 1
        ' JS keeps the starting JJ to decide at the end whether past days still need counting.
        JS = JJ
        Try
            srOpen(F1)
            ' The version string is read but not compared.
            srReadData(Vn)
            srReadData(SY)
            '開始年月日のチェック
            If SY <> StartDay Then
                srClose()
                MsgOkE("授業計画の開始年月日が保存時と異なるため、授業変更データを読み込みできません。")
                Exit Sub
            End If
            ' As MergeNikka, the counts stored in the file keep the reading aligned.
            srReadData(ND)
            srReadData(VY)
            srReadData(VM)
            srReadData(VH)
            For D1 = 1 To ND
                srReadData(Vs)  '日付
                srReadData(VZ)  '時数
                ' J is the plan day counted from 1, so StartDay itself gives 1; days at or after
                ' today that find no free slot fall to the Else branch and are only skipped.
                J = DateDiff(DateInterval.Day, Date.Parse(StartDay), Date.Parse(Vs)) + 1
                If J >= IPlanNow And NDayLast < EditDays Then
                    NDayLast = NDayLast + 1
                    D = NDayLast
                    ' DT takes the first five characters of the plan's day label, spaces removed;
                    ' MergeNikka later compares this text with saved dates.
                    K = Left(PlanD(0, J), 5) : DeleteSpace(K) : DT(D) = K
                    DW(D) = PlanW(J) : DP(D) = J
                    GetPlan(J, D)
                    DayHour(D) = VZ
                    If NHour < VZ Then NHour = VZ
                    ILastNikka = J
                    ReadNikkaDay(D, VZ, VY, VM, VH)
                Else
                    ' Only the class cells of a past day are kept, for its actual hours.
                    For H = 1 To VZ
                        For C = 1 To VY
                            srReadData(CT(C, H))
                        Next
                        For T = 1 To VM
                            srReadData(I)
                            srReadData(I)
                        Next
                        For f = 1 To VH
                            srReadData(I)
                            srReadData(VL)
                        Next
                    Next
                    ' JJ only moves forward, so a saved day before JJ is not counted again.
                    ' AddJisuuBasic first fills the gap JJ..J-1 from the plan, then this day's
                    ' cells are added.
                    If J < IPlanNow And J >= JJ Then
                        AddJisuuBasic(JJ, J - 1)
                        For H = 1 To VZ
                            For C = 1 To VY
                                AddJisuuCS(CT(C, H), C)
                            Next
                        Next
                        If PastF Then
                            Try
                                swOpen(PastFile, True)
                                WriteTable(J, VZ, CT)
                                swClose()
                            Catch ex As Exception
                                swClose()
                                FileSaveError(PastFile, ex)
                            End Try
                        End If
                        JJ = J + 1
                    End If
                End If
            Next
            srReadData(NUpKoma)
            For I = 1 To NUpKoma
                srReadData(UpKoma(I))
            Next
            ' Rows after NA are lesson data still being typed, kept as text only.
            srReadData(N)
            For I = NA + 1 To NA + N
                For J = 1 To 8
                    srReadLine(DataA(I, J))
                Next
            Next
            DNA = NA + N
            srClose()
        Catch ex As FileNotFoundException
        Catch ex As Exception
            srClose()
            FileLoadError(F1, ex)
        End Try
        ' The days up to yesterday are now counted.
        If JS < IPlanNow Then
            AddJisuuBasic(JJ, IPlanNow - 1)
            ' Example: IPlanNow 10 sets JisuuLastDay to StartDay plus 8 days, which is plan day 9.
            JisuuLastDay = Date.Parse(StartDay).AddDays(IPlanNow - 2).ToString("yyyy/MM/dd")
            ChangedJisuuF = True
        End If
    End Sub

    ''' <summary>
    ''' Nikka.dat の 1 日分（VZ 時限、講座数 VY、教師数 VM、特別教室数 VH）の表を D 日目に読む。
    ''' </summary>
    Private Sub ReadNikkaDay(D As Integer, VZ As Integer, VY As Integer, VM As Integer, VH As Integer)
        ' The reads must follow SaveNikka's per-hour order and use the saved counts VY, VM and VH
        ' rather than the current NC, NT and NF.
        For H As Integer = 1 To VZ
            For C As Integer = 1 To VY
                srReadData(CTable(C, D, H))
            Next
            For T As Integer = 1 To VM
                srReadData(TTable(T, D, H))
                srReadData(TKTable(T, D, H))
            Next
            For f As Integer = 1 To VH
                srReadData(FTable(f, D, H))
                srReadData(ETable(f, D, H))
            Next
        Next
    End Sub

    ''' <summary>
    ''' Overwrites those loaded days that also appear in F1, a file in SaveNikka's layout, and
    ''' leaves the other days untouched; OkF reports success. Only the day tables are read. Nothing
    ''' is done when NA is 0.
    ''' </summary>
    Sub MergeNikka(F1 As String)
        Dim I1, I2, D1, D, H, C, T, f, I, J, VZ As Integer
        Dim FoundF As Boolean
        Dim Vn, Vs, SY, SD As String

        Vn = ""
        Vs = ""
        SY = ""
        SD = ""
        Dim CTableD(100, 10), TTableD(200, 10) As Integer
        Dim ND, VY, VM, VH, ND1 As Integer

        If NA = 0 Then Exit Sub
        Try
            srOpen(F1)
            srReadData(Vn)
            srReadData(SY)
            '開始年月日のチェック
            If SY <> StartDay Then
                srClose()
                MsgOkE("授業計画の開始年月日が保存時と異なるため、授業変更データを読み込みできません。")
                Exit Sub
            End If
            srReadData(ND)
            srReadData(VY)
            srReadData(VM)
            srReadData(VH)
            I1 = DP(1)
            I2 = DP(NDay)
            For D1 = 1 To ND
                srReadData(Vs)  '日付
                srReadData(VZ)  '時数
                ND1 = DateDiff(DateInterval.Day, Date.Parse(StartDay), Date.Parse(Vs)) + 1
                FoundF = False
                ' A saved day is matched only when its plan day lies between those of slots 1 and
                ' NDay, and then by date text. Mid(Vs, 6) drops the first five characters, the
                ' year and slash for a four-digit year.
                If I1 <= ND1 And ND1 <= I2 Then
                    SD = Mid(Vs, 6)
                    For D = 1 To NDay
                        If DT(D) = SD Then
                            FoundF = True : Exit For
                        End If
                    Next
                End If
                If FoundF = True Then
                    DayHour(D) = VZ
                    If NHour < VZ Then NHour = VZ
                    ReadNikkaDay(D, VZ, VY, VM, VH)
                Else
                    For H = 1 To VZ
                        For C = 1 To VY
                            srReadData(I)
                        Next
                        For T = 1 To VM
                            srReadData(I)
                            srReadData(I)
                        Next
                        For f = 1 To VH
                            srReadData(I)
                            srReadData(J)
                        Next
                    Next
                End If
            Next
            srClose()
        Catch ex1 As FileNotFoundException
            OkF = False
            Exit Sub
        Catch ErrMsg As Exception
            srClose()
            FileLoadError(F1, ErrMsg)
            OkF = False
            Exit Sub
        End Try
        OkF = True
    End Sub
End Module
