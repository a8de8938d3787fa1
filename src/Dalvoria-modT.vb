Option Strict Off
Option Explicit On

Partial Module DALVORIA
#Region "引き抜き"

    'Tステップ5(T)-----------------------------------------------------
    '   Mステップ5.5
    Private Function CheckLinkTD(ByVal I As Integer, ByVal D As Integer, ByVal H As Integer) As Integer
        ' Tests a block at day D from hour H without leaving it in place. The first loop writes
        ' each entry into its teacher's cells and raises the teacher's day count; CheckLinkTD1
        ' judges that state; the second loop takes back what was added. The result is
        ' CheckLinkTD1's 0, 6 or 7.
        Dim PPP As Integer
        Dim IS0 As Integer, H0 As Integer, H1 As Integer
        Dim IB As Integer, IBC As Integer
        Dim J0 As Integer, JP As Integer, KT As Integer

        IS0 = I : H0 = H
        ' One pass per sub-block: DBQ=1 and DBH=1 from H=3 fills hours 3 and 4 for two entries,
        ' then IS0 moves on by 2 and the next sub-block starts at hour 5.
        For PPP = 0 To DLN(I)
            JP = DBQ(IS0)
            H1 = H0 + DBH(IS0)
            For IB = H0 To H1
                For IBC = 0 To JP
                    J0 = IS0 + IBC
                    KT = DAT(J0)
                    TTable(KT, D, IB) = J0
                    ' The day total at index 0 grows by Sign(DAC) once per hour, so a two-hour
                    ' entry with positive DAC adds 2 and one with DAC 0 adds nothing.
                    TTable(KT, D, 0) += Math.Sign(DAC(J0))
                Next IBC
            Next IB
            IS0 = IS0 + JP + 1 : H0 = H1 + 1
        Next PPP
        ' The result is kept while the undo below runs, so the function must not leave before the
        ' undo.
        CheckLinkTD = CheckLinkTD1(I, D, H)

        ' Same walk as the first loop; it sets each cell to 0 rather than to what it held before
        ' the test.
        IS0 = I : H0 = H
        For PPP = 0 To DLN(I)
            JP = DBQ(IS0)
            H1 = H0 + DBH(IS0)
            For IB = H0 To H1
                For IBC = 0 To JP
                    J0 = IS0 + IBC
                    KT = DAT(J0)
                    TTable(KT, D, IB) = 0
                    TTable(KT, D, 0) -= Math.Sign(DAC(J0))
                Next IBC
            Next IB
            IS0 = IS0 + JP + 1 : H0 = H1 + 1
        Next PPP
    End Function

    '   Mステップ5.51
    Private Function CheckLinkTD1(ByVal I As Integer, ByVal D As Integer, ByVal H As Integer) As Integer
        Dim IS0 As Integer, JP As Integer
        Dim IBC As Integer, J0 As Integer, KT As Integer, CNT As Integer, HI As Integer
        Dim PPP As Integer
        Dim A As Integer

        ' Checks only the teachers of the block's own entries, on day D. It returns 6 when a day
        ' count exceeds GetTDTot and 7 when a run of occupied hours exceeds TDCont. ET and ED are
        ' set before either return so GetError can name the teacher and day; the first failure
        ' found wins.
        IS0 = I
        For PPP = 0 To DLN(I)
            JP = DBQ(IS0)
            For IBC = 0 To JP
                J0 = IS0 + IBC
                KT = DAT(J0)
                If TTable(KT, D, 0) > GetTDTot(KT, D) Then
                    CheckLinkTD1 = 6
                    ET = KT : ED = D
                    Exit Function
                End If
                ' GetV1 counts lesson cells with nonzero DAC and -3 cells as occupied, and
                ' anything else breaks the run. With TDCont=3, occupied hours 2 to 5 reach CNT=4
                ' at hour 5 and return 7.
                If TDContF Then
                    CNT = 0
                    For HI = 1 To NHour
                        A = TTable(KT, D, HI)
                        If GetV1(A) = 0 Then
                            CNT = 0
                        Else
                            CNT += 1
                            If CNT > TDCont Then
                                CheckLinkTD1 = 7
                                ET = KT : ED = D
                                Exit Function
                            End If
                        End If
                    Next HI
                End If
            Next IBC
            IS0 = IS0 + JP + 1
        Next PPP
        CheckLinkTD1 = 0
    End Function

    'Mステップ5.1
    Private Function CheckDownH(ByVal I As Integer, ByVal D As Integer, ByVal H As Integer) As Integer
        ' Reloads parameters with GetPara(0) before delegating, so CheckDown runs after that
        ' reload.
        Call GetPara(0)
        CheckDownH = CheckDown(I, D, H)
    End Function

    '   Mステップ10
    Public Function FindTop(ByVal I As Integer, ByVal T As Integer, ByVal D As Integer, ByVal H As Integer) As Integer
        Dim IT As Integer, J0 As Integer, HI As Integer

        ' Returns the first hour of the run that contains hour H for teacher T. Both early exits
        ' return H itself: when DLH(I) is 0 and when the found entry spans one hour (DBH 0).
        IT = TTable(T, D, H)
        If DLH(I) = 0 Then FindTop = H : Exit Function
        J0 = GetJ(IT)
        HI = DBH(J0)
        If HI = 0 Then
            FindTop = H
        Else
            FindTop = 1
            ' Scans from hour 1. On a match it jumps over the whole run of HI+1 hours if H lies
            ' beyond it, otherwise it stops. Example HI=1, IT at hours 1-2 and 5-6, H=6: match at
            ' 1, 6>2 jumps to 3; hours 3 and 4 miss; match at 5, 6>6 is false, so the result is 5.
            Do
                If IT = TTable(T, D, FindTop) Then
                    If H > FindTop + HI Then
                        FindTop = FindTop + HI + 1
                    ElseIf H <= FindTop + HI Then
                        Exit Do
                    End If
                Else
                    FindTop = FindTop + 1
                End If
            Loop
        End If
        ' A negative DLH on the found entry moves the result back by that many hours.
        If DLH(J0) < 0 Then FindTop = FindTop + DLH(J0)
    End Function

    '   Mステップ12
    Public Function GetS(ByVal J As Integer) As Integer
        ' A single entry (DBQ 0) is looked up through DAS and SSNo, and a group through DBS and
        ' BSNo; GetSBName makes the same split for names.
        If DBQ(J) = 0 Then GetS = SSNo(DAS(J)) Else GetS = BSNo(DBS(J))
    End Function

    'MステップTMステ       ''Oct18,2016 T先生→クラスに訂正
    Public Function GetSBName(ByVal J As Integer) As String
        If DBQ(J) = 0 Then GetSBName = SName(DAS(J)) Else GetSBName = BName(DBS(J))
    End Function

    ''Oct18,2016 T先生→クラスに訂正
    Public Function GetTBName(ByVal J As Integer) As String
        If DBQ(J) = 0 Then
            GetTBName = TName(DAT(J))
        Else
            ' A group takes its name from the next entry's DBS; a blank name falls back to the
            ' teacher name of entry J.
            GetTBName = BName(DBS(J + 1))
            If GetTBName = "" Then GetTBName = TName(DAT(J))
        End If

        '20100320 This part of routine was changed to default name if a blank name is specified
    End Function

    '   CステップC
    Public Function GetCName(ByVal K As Integer) As String
        ' DAC values below MSug index CName; values from MSug up index RName after subtracting
        ' MSug, so DAC = MSug+2 gives RName(2).
        If DAC(K) < MSug Then
            GetCName = CName(DAC(K))
        Else
            GetCName = RName(DAC(K) - MSug)
        End If
    End Function

    'Mステップ6.3
    Public Function GetV1(ByVal M As Integer) As Integer
        ' Positive cell values are a multiple of 10000 plus an entry index, so Mod 10000 recovers
        ' the entry: 20005 gives entry 5, and the result is the sign of its DAC. A -3 cell, which
        ' GetError reports as 監督, counts as 1; 0 and other negatives give 0.
        Select Case M
            Case Is > 0
                M = M Mod 10000
                GetV1 = System.Math.Sign(DAC(M))
            Case -3
                GetV1 = 1
            Case Else
                GetV1 = 0
        End Select
    End Function

    '   Mステップ2.6
    Public Function GetI(ByVal M As Integer) As Integer
        ' Strips the multiple of 10000, then adds a negative DBQ and then a negative DLQ as
        ' offsets back toward the first entry. GetJ below applies only the DBQ step.
        GetI = M Mod 10000
        If DBQ(GetI) < 0 Then GetI = GetI + DBQ(GetI)
        If DLQ(GetI) < 0 Then GetI = GetI + DLQ(GetI)
    End Function

    '   MステップB
    Public Function GetJ(ByVal M As Integer) As Integer
        GetJ = M Mod 10000
        If DBQ(GetJ) < 0 Then GetJ = GetJ + DBQ(GetJ)
    End Function

    '   Cステップ1
    Public Function GetZokusei(ByVal I As Integer, ByVal J As Integer) As String
        ' Builds a label such as 上単2h: position in the chain, 単 or 選 by DBQ, then DLH(I)+1 hours.
        ' With DLN(I)=2, an entry J with DLN(J)=-1 gives 中 (1<2) and one with DLN(J)=-2 gives 下.
        ' DLN(I)=0 gives no position mark.
        If DLN(I) = 0 Then
            GetZokusei = ""
        ElseIf I = J Then
            GetZokusei = "上"
        ElseIf -DLN(J) < DLN(I) Then
            GetZokusei = "中"
        Else
            GetZokusei = "下"
        End If
        If DBQ(J) = 0 Then
            GetZokusei = GetZokusei + "単"
        Else
            GetZokusei = GetZokusei + "選"
        End If
        ' Str puts a leading space before a non-negative number, and Mid from 2 drops it.
        GetZokusei = GetZokusei & Mid(Str(DLH(I) + 1), 2) & "h"
    End Function

#End Region

#Region "代入"

    Private Sub PushFix(ByVal I As Integer, ByVal D As Integer, ByVal H As Integer) 'Fix対応
        ' Places with M=2, so the cells written hold 20000 plus an index; UnFix with M=1 later
        ' lowers them by 10000.
        Call PushDown(I, D, H, 2)
    End Sub

#Region "下段"

    '   下段へ入れる
    Private Sub PushDown(ByVal I As Integer, ByVal D As Integer, ByVal H As Integer, ByVal M As Integer) 'Fix対応
        ' Writes a block into every grid at day D from hour H; PullUp reverses it. Class cells get
        ' M plus the sub-block's first entry, and teacher cells get M plus each entry's own index.
        ' The parameter H is reused as the loop hour.
        M = M * 10000  'At ResetFixの時C00がTDTotのとき；コマ移動可能数不足によるループ　Fix対応
        Dim IS0 As Integer, L As Integer, KT As Integer, KS As Integer, Sg As Integer
        Dim P As Integer
        Dim ID As Integer, IK As Integer, IL As Integer
        Dim H0 As Integer, H1 As Integer
        Dim PPP As Integer
        Dim JP As Integer, J0 As Integer, JK As Integer
        Dim HI As Integer
        Dim IJK As Integer
        Dim I0 As Integer

        IS0 = I : H0 = H
        For PPP = 0 To DLN(I)
            L = DBC1(IS0)
            JP = DBQ(IS0)
            IL = M + IS0
            H1 = H0 + DBH(IS0)
            For H = H0 To H1
                For IJK = DBC1(IS0) To DBC2(IS0)
                    ' Every class in GC(DBC1..DBC2) gets the same value for each hour of the
                    ' sub-block.
                    CTable(GC(IJK), D, H) = IL
                Next IJK
                P = CourseP(GC(L))
                ' The range P..P+CourseN(P) under the first class's CourseP is marked -2 only when
                ' P is positive and the cell at P itself is 0.
                If P > 0 Then
                    If CTable(P, D, H) = 0 Then
                        HI = P + CourseN(P)
                        For IK = P To HI
                            CTable(IK, D, H) = -2
                        Next IK
                    End If
                End If

                For I0 = 0 To JP
                    J0 = IS0 + I0
                    ID = DDK(J0) : IK = DKC1(J0) : JK = DKC2(J0)
                    ' Class counters indexed by the entry's DDK and DDS rise by one for each class
                    ' and each hour placed; PullUp lowers them the same way.
                    For IJK = IK To JK
                        P = GC(IJK)
                        NCK(P, ID, D) += 1
                    Next IJK
                    ID = DDS(J0) : IK = DSC1(J0) : JK = DSC2(J0)
                    For IJK = IK To JK
                        P = GC(IJK)
                        NCS(P, ID, D) += 1
                    Next IJK
                    KT = DAT(J0) : KS = DAF(J0) : Sg = DAE(J0)
                    Dim Sgn1 As Integer
                    Sgn1 = Math.Sign(DAC(J0))
                    TTable(KT, D, H) = M + J0
                    ' Index 0 holds totals. TTable(KT,D,0) is the teacher's count for day D, and
                    ' TTable(KT,0,H) is the count at hour H over all days.
                    TTable(KT, D, 0) += Sgn1
                    TTable(KT, 0, H) += Sgn1
                    FTable(KS, D, H) += 1
                    ' Room use rises by one per entry and hour; ETable adds EOne(Sg) only when Sg
                    ' is positive.
                    If Sg > 0 Then ETable(KS, D, H) += EOne(Sg)
                Next I0
            Next H
            IS0 = IS0 + JP + 1 : H0 = H1 + 1
        Next PPP
    End Sub

#End Region

#End Region

#Region "復元"

    'Tステップ6.53(T)-------------2005.03.26
    Public Sub PullUp(ByVal I As Integer, ByVal D As Integer, ByVal H As Integer)
        Dim IS0 As Integer, L As Integer, KT As Integer, KS As Integer, Sg As Integer
        Dim P As Integer
        Dim ID As Integer, IK As Integer
        Dim H0 As Integer, H1 As Integer
        Dim PPP As Integer
        Dim JP As Integer, J0 As Integer, JK As Integer
        Dim HI As Integer
        Dim IJK As Integer
        Dim Sgn1 As Integer
        Dim I0 As Integer

        ' Takes out a block placed with the same I, D and H. Counters fall by the amounts PushDown
        ' added, while class and teacher cells are set to 0.
        IS0 = I : H0 = H
        For PPP = 0 To DLN(I)
            L = DBC1(IS0)
            JP = DBQ(IS0)
            H1 = H0 + DBH(IS0)
            For H = H0 To H1
                For IJK = DBC1(IS0) To DBC2(IS0)
                    CTable(GC(IJK), D, H) = 0
                Next IJK
                ' The -2 marks are cleared only when every cell in the range starting at CourseP
                ' of the course parent is 0. If any is not, GoTo c0 skips to the per-entry updates
                ' and the marks stay.
                If CTable(CourseP(GC(L)), D, H) = -2 Then
                    P = CourseP(CourseP(GC(L)))
                    HI = P + CourseN(P)
                    For IK = P To HI
                        If CTable(IK, D, H) <> 0 Then GoTo c0
                    Next IK
                    P = CourseP(GC(L))
                    HI = P + CourseN(P)
                    For IK = P To HI
                        CTable(IK, D, H) = 0
                    Next IK
                End If
c0:
                For I0 = 0 To JP
                    J0 = IS0 + I0
                    ID = DDK(J0) : IK = DKC1(J0) : JK = DKC2(J0)
                    For IJK = IK To JK
                        P = GC(IJK)
                        NCK(P, ID, D) -= 1
                    Next IJK
                    ID = DDS(J0) : IK = DSC1(J0) : JK = DSC2(J0)
                    For IJK = IK To JK
                        P = GC(IJK)
                        NCS(P, ID, D) -= 1
                    Next IJK
                    KT = DAT(J0) : KS = DAF(J0) : Sg = DAE(J0)
                    Sgn1 = Math.Sign(DAC(J0))
                    TTable(KT, D, H) = 0
                    TTable(KT, D, 0) -= Sgn1
                    TTable(KT, 0, H) -= Sgn1
                    FTable(KS, D, H) -= 1
                    If Sg > 0 Then ETable(KS, D, H) -= EOne(Sg)
                Next I0
            Next H
            IS0 = IS0 + JP + 1 : H0 = H1 + 1
        Next PPP
    End Sub

    '   MステップE
    Private Sub UnFix(ByVal I As Integer, ByVal D As Integer, ByVal H As Integer, ByVal M As Integer)
        ' Adds M*10000-20000 to the block's class and teacher cells, changing the multiple without
        ' touching any counter. M=1 adds -10000, so 20005 becomes 10005, and M=2 adds nothing.
        ' Cells marked -2 are not changed.
        M = M * 10000 - 20000   'Reset Fix
        Dim IS0 As Integer, L As Integer, H0 As Integer, H1 As Integer
        Dim PPP As Integer
        Dim IJK As Integer, IK As Integer, J0 As Integer
        Dim JP As Integer
        IS0 = I : H0 = H
        For PPP = 0 To DLN(I)
            L = DBC1(IS0)
            JP = DBQ(IS0)
            H1 = H0 + DBH(IS0)
            For H = H0 To H1
                For IJK = DBC1(IS0) To DBC2(IS0)
                    CTable(GC(IJK), D, H) += M
                Next IJK
                For IK = 0 To JP
                    ' Unlike in PushDown, J0 here holds a teacher index, not an entry index.
                    J0 = DAT(IS0 + IK)
                    TTable(J0, D, H) += M
                Next IK
            Next H
            IS0 = IS0 + JP + 1 : H0 = H1 + 1
        Next PPP
    End Sub

#Region "Work"

    '   Mステップ12
    Private Sub DispPassKoma()
        With FormUpKoma
            ' The first call shows the form. Later calls, with the form already loaded, reset the
            ' grid to NUpKoma rows and refill it before making it visible.
            If .LoadF = False Then
                .Show()
            Else
                .DataGridView1.RowCount = NUpKoma '2000104修正　再表示されなかった
                .SetData1(NUpKoma)
                .Visible = True
            End If
        End With
    End Sub

#End Region

#End Region

#Region "実行"

    '   Mステップ1
    Public Sub InputPara()
        ' FormPara sets OkF. Only on OK are parameters loaded from set ParaP and KX shown as the
        ' new KM.
        FormPara.ShowDialog() 'OkF設定
        If OkF Then
            Call GetPara(ParaP)
            KM = KX
            DispKM(KM)
        End If

    End Sub

    '   Mステップ2
    Private Sub DispParaNo(ByVal K As Integer)
        FormExe.LabelParaNo.Text = "割付条件" & KNum(K)
    End Sub
    Private Sub DispKP(ByVal W As String, ByVal K As Integer)
        DispExeNo(W)
        ' K is zero-based; it is shown as K+1 with Str's leading space removed.
        FormExe.LabelExePos.Text = Mid(Str(K + 1), 2)
    End Sub
    Private Sub DispExeNo(ByVal W As String)
        FormExe.LabelExeNo.Text = W
    End Sub
    Private Sub DispKM(ByVal KM As Integer)
        FormExe.LabelExeMax.Text = "[" & UInt(KM, 2) & "]"
    End Sub

    '   Mステップ4
    Private Function GetError(ByVal PX As Integer) As String 'DataError
        ' Returns the condition text for an error code and puts the remedy text in the global
        ' HelpW, reading ET, ED, EH, EC, EF and EV as the failing check left them. An unlisted
        ' code returns an empty string and leaves HelpW as it was.
        Dim CT As Integer
        Dim Jokutai As String
        Jokutai = ""
        Dim Jokutai1 As String
        Jokutai1 = "［割付条件の設定］において、"
        Select Case PX
            Case 1 : Jokutai = "同一科目が" & StrInt(SameSN + 1) _
                               & "時間以上になる"
                HelpW = Jokutai1 & "〔同一科目を１日 * 時間以下にする〕のチェックをはずすか、設定値を増やします。"
            Case 2 : Jokutai = FnDay(ED) & "の授業時限を超える"
                HelpW = "もっと早い時限を指定してください。"
            Case 3 : Jokutai = HourName(EV) & "・" & HourName(EV + 1) & "限をまたぐ"
                HelpW = Jokutai1 & "〔時間続きのコマが指定された時限をまたがないようにする〕のチェックをはずします。"
            Case 4
                CT = CTable(EC, ED, EH)
                Jokutai = CName(EC) & "の"
                ' Is > FixTop is tested before Is > 0, so a fixed lesson is reported as fixed. An
                ' unlisted cell value such as 0 returns only the name prefix and leaves HelpW
                ' unchanged.
                Select Case CT
                    Case Is > FixTop : Jokutai = Jokutai & FNWC(ED, EH) & "に固定授業がある"
                        HelpW = "コマの固定を解除します。"
                    Case Is > 0 : Jokutai = Jokutai & FNWC(ED, EH) & "に授業がある"
                        HelpW = "コマを引き抜きます。"
                    Case -1 : Jokutai = Jokutai & FNWC(ED, EH) & "の授業が禁止されている"
                        HelpW = "禁止を解除します。"
                    Case -2 : Jokutai = Jokutai & FNWC(ED, EH) & "にコース授業がある"
                        HelpW = "コース授業になっているコマをすべて引き抜きます。"
                End Select
            Case 5
                CT = TTable(ET, ED, EH)
                Jokutai = TName(ET) & "先生の"
                Select Case CT
                    Case Is > FixTop : Jokutai = Jokutai & FNWC(ED, EH) & "に固定授業がある"
                        HelpW = "コマの固定を解除します。"
                    Case Is > 0 : Jokutai = Jokutai & FNWC(ED, EH) & "に授業がある"
                        HelpW = "コマを引き抜きます。"
                    Case -1 : Jokutai = Jokutai & FNWC(ED, EH) & "の授業が禁止されている"
                        HelpW = "禁止を解除します。"
                    Case -3 : Jokutai = Jokutai & FNWC(ED, EH) & "に監督がある"
                        HelpW = "監督を解除します。"
                End Select
            ' Codes 6 and 7 are the ones CheckLinkTD1 returns after setting ET and ED.
            Case 6 : Jokutai = TName(ET) & "先生の" & FnDay(ED) & "の授業が" & StrInt(GetTDTot(ET, ED) + 1) & "時間以上になる"
                HelpW = Jokutai1 & "〔１日の授業時数を * 時間以下にする〕のチェックをはずすか、設定値を増やします。"
            Case 7 : Jokutai = TName(ET) & "先生の" & FnDay(ED) & "が連続" & StrInt(GetTDCont(ET, ED) + 1) & "時間以上になる"
                HelpW = Jokutai1 & "〔１日の連続授業時数を * 時間以下にする〕のチェックをはずすか、設定値を増やします。"
            Case 10 : Jokutai = FName(EF) & "教室の" & FNWC(ED, EH) & "の授業が禁止されている"
                HelpW = "禁止を解除します。"
            Case 11 : Jokutai = FName(EF) & "教室の" & FNWC(ED, EH) & "の使用数が" & StrInt(FKyoyou(EF) + 1) & "以上になる"
                HelpW = Jokutai1 & "〔同時展開数を最大許容数以下にする〕のチェックをはずすか、［特別教室時間表］において設定値を増やします。"
            Case 12 : Jokutai = FName(EF) & "教室の" & FNWC(ED, EH) & "には相入れない授業がある"
                HelpW = Jokutai1 & "〔分類条件を有効にする〕のチェックをはずします。"
            Case 14 : Jokutai = "移動回数が小さいか、または条件が厳し過ぎる"
                HelpW = Jokutai1 & "〔コマの移動回数〕を増やすか、割付条件をゆるくします。"
            Case 17 : Jokutai = "特別教室の希望展開数を越える"
                HelpW = Jokutai1 & "〔同時展開数を各時間の許容数以下にする〕のチェックをはずすか、［特別教室時間表］において設定値を増やします。"
            Case 18 : Jokutai = "前の時限に連続禁止科目がある"
                HelpW = Jokutai1 & "〔連続禁止科目を午前または午後の時限間で連続させない〕のチェックをはずします。"
            Case 19 : Jokutai = "次の時限に連続禁止科目がある"
                HelpW = Jokutai1 & "〔連続禁止科目を午前または午後の時限間で連続させない〕のチェックをはずします。"
            Case 20 : Jokutai = "同一教科が" & StrInt(SameKN + 1) & "時間以上になる"
                HelpW = Jokutai1 & "〔同一教科を１日 * 時間以下にする〕のチェックをはずすか、設定値を増やします。"
            Case 25 : Jokutai = "同一教科が前後" & StrInt(SepaKN) & "時間以内ある"
                HelpW = Jokutai1 & "〔同一教科を * 時間以上空ける〕のチェックをはずすか、設定値を減らします。"
            Case 26 : Jokutai = "同一科目が前後" & StrInt(SepaSN) & "時間以内ある"
                HelpW = Jokutai1 & "〔同一科目を * 時間以上空ける〕のチェックをはずすか、設定値を減らします。"
            Case 27 : Jokutai = "授業時間が" & HourName(1) & "限以前になる"
                HelpW = "もっと遅い時限を指定してください。"
            Case 28 : Jokutai = "時間が重なる"
                HelpW = "一度コマを引き抜いてから、代入してください。"
            Case 29 : Jokutai = FName(EF) & "教室の" & FNWC(ED, EH) & "の使用数が" & StrInt(MMove) & "以上になる"
                HelpW = "特別教室の同時展開数の上限は、99です。特別教室を2つに分けて別名で登録するか、特別教室の使用を解除します。"
            Case 30
                ' BunruiP 3 drops the half-day word; otherwise hours up to LunchP are called
                ' morning.
                If BunruiP(EF) = 3 Then
                    Jokutai = ""
                Else
                    If EH <= LunchP Then
                        Jokutai = "午前"
                    Else
                        Jokutai = "午後"
                    End If
                End If
                Jokutai = FName(EF) & "教室の" & DayName(ED) & "曜日" & Jokutai & "に異なる分類名を持つコマがある"
                HelpW = Jokutai1 & "〔分類条件を有効にする〕のチェックをはずします。"
            Case 32 : Jokutai = TName(ET) & "先生の" & FNWC(ED, EH) & "は不在の"
                HelpW = "不在を解除します。"
            Case 33 : Jokutai = TName(ET) & "先生の" & FNWC(ED, EH) & "に監督付きの授業がある"
                HelpW = "監督を解除します。"
            Case 35 : Jokutai = "同じ科目が" & StrInt(SameSN1 + 1) _
                               & "時間以上になる"
                HelpW = Jokutai1 & "〔上記時数より科目別時数を優先する〕のチェックをはずすか、設定値を増やします。"
            Case 36 : Jokutai = "同じ科目が前後" & StrInt(SepaSN1) & "時間以内ある"
                HelpW = Jokutai1 & "〔上記時数より科目別時数を優先する〕のチェックをはずすか、設定値を減らします。"
        End Select
        GetError = Jokutai
    End Function
    Private Function StrInt(ByVal I As Integer) As String
        ' Str adds a leading space to non-negative values and a trailing space is appended, so 5
        ' becomes " 5 " inside the Japanese text.
        StrInt = Str(I) & " "
    End Function
    Private Sub OutMess(ByVal M As String)
        ' MessW must hold the text before the modal form opens.
        MessW = M : FormMess.ShowDialog()
    End Sub
#Region "Work"

    '17参照Table
    Public Sub DisplayAllTable()
        ' Redraws each loaded editing form and skips forms not loaded. The teacher, class and room
        ' forms map their scroll value through TNo, CNo or FNo to the item they show.
        Dim TSno As Integer, CSno As Integer, FSno As Integer
        Dim LoadF As Boolean
        LoadF = FormModifyT.LoadF
        ' In a single-line If, every colon-joined statement depends on the condition.
        If LoadF Then TSno = FormModifyT.VScroll1.Value : FormModifyT.DisplayTable(TNo(TSno)) : FormModifyT.SetUpKoma(TNo(TSno))
        LoadF = FormModifyC.LoadF
        If LoadF Then CSno = FormModifyC.VScroll1.Value : FormModifyC.DisplayTable(CNo(CSno)) : FormModifyC.SetUpKoma(CNo(CSno))
        LoadF = FormModifyF.LoadF
        If LoadF Then FSno = FormModifyF.VScroll1.Value : FormModifyF.DisplayTable(FNo(FSno))
        LoadF = FormModifyMT.LoadF
        If LoadF Then FormModifyMT.DisplayTable() : FormModifyMT.SetUpKoma()
        LoadF = FormModifyMC.LoadF
        If LoadF Then FormModifyMC.DisplayTable() : FormModifyMC.SetUpKoma()
        LoadF = FormUpKoma.LoadF
        If LoadF Then FormUpKoma.SetData()
    End Sub

    '   Mステップ9.16
    Public Sub RefreshFormAll()
        Dim I As Integer, LoadF As Boolean
        ' Four data forms and three label forms are handled by index, then the three single
        ' windows, then RefreshFormM redraws the editing forms.
        For I = 1 To 4
            LoadF = FormDataA(I).LoadF
            If LoadF Then
                ' A closed form is replaced by a new instance with its number set again, so later
                ' LoadF checks see the new form. ResetFormData closes it also where Mono ignores
                ' Close (ラベル長の設定 and ラベル名の追加 call this with their dialog open).
                ResetFormData(I)
            End If
        Next I
        For I = 1 To 3
            LoadF = FormLabelA(I).LoadF
            If LoadF Then
                FormLabelA(I).Close()
                ' Mono ignores that Close too while a dialog is open; the form then closes here as a
                ' close does (its handler, then Dispose), and so do the three windows below.
                If FormLabelA(I).Visible Then FormLabelA(I).FormLabel_FormClosed(Nothing, Nothing) : FormLabelA(I).Dispose()
                ' The closed instance is replaced and LabelNo set again, so FormLabelA(I) refers
                ' to the new form.
                FormLabelA(I) = New FormLabel : FormLabelA(I).LabelNo = I
            End If
        Next I
        ' LoadF is read before Close, so the next line still knows the form was loaded and uses
        ' Visible to see whether Close took effect.
        LoadF = FormKomaData.LoadF
        If LoadF Then FormKomaData.Close()
        If LoadF AndAlso FormKomaData.Visible Then FormKomaData.FormKomaData_FormClosed(Nothing, Nothing) : FormKomaData.Dispose()
        LoadF = FormUpKoma.LoadF
        If LoadF Then FormUpKoma.Close()
        If LoadF AndAlso FormUpKoma.Visible Then FormUpKoma.FormUpKoma_FormClosed(Nothing, Nothing) : FormUpKoma.Dispose()
        LoadF = FormDataError.LoadF
        If LoadF Then FormDataError.Close()
        If LoadF AndAlso FormDataError.Visible Then FormDataError.FormDataError_FormClosed(Nothing, Nothing) : FormDataError.Dispose()
        Call RefreshFormM()
    End Sub

    '   Mステップ10c.3
    Public Sub RefreshFormM()
        ' Calls RefreshForm on each loaded editing form; forms not loaded are skipped.
        Dim LoadF As Boolean
        LoadF = FormModifyT.LoadF
        If LoadF Then FormModifyT.RefreshForm()
        LoadF = FormModifyC.LoadF
        If LoadF Then FormModifyC.RefreshForm()
        LoadF = FormModifyF.LoadF
        If LoadF Then FormModifyF.RefreshForm()
        LoadF = FormModifyMT.LoadF
        If LoadF Then FormModifyMT.RefreshForm()
        LoadF = FormModifyMC.LoadF
        If LoadF Then FormModifyMC.RefreshForm()
    End Sub

#End Region

#End Region


    'sCons.
    'sTDCont.
    'sEXXXXXX
    '   Ce
End Module
