' Provides the timetable-editing operations that move, place, copy and discard pieces (コマ) in the
' shared tables TTable and CTable and in the unplaced-piece list UpKoma. SuggestT tries the piece
' at each slot from a start position with ExeMove under each parameter set and stores every
' successful trial in the Sug* arrays. SuggestSure then replays the stored candidate for the slot
' the user picks, so it must run after SuggestT and reads the FreeQ and SettingKoma values that
' SuggestT sets. Edits are passed to SetDoM as a numeric code plus a comma-separated payload built
' with SetInt and read back with GetInt. SetSBL and SetRank rebuild name-number mappings and piece
' ranks.
Option Strict Off
Option Explicit On
Partial Module DALVORIA

    ''' <summary>
    ''' For ModifyNo = 1 the piece at (D1,H1) in row T is lifted and tried elsewhere; otherwise the
    ''' unplaced piece UpKoma(FreeP) is tried. The scan runs from (D2,H2) forward to TryDateE and
    ''' NHour, and ExeMove reports each trial's outcome in PX.
    ''' </summary>
    Public Sub SuggestT(ByVal T As Integer, ByVal D1 As Integer, ByVal H1 As Integer, ByVal D2 As Integer, ByVal H2 As Integer, ByVal KomaP As Integer, ByVal FreeP As Integer)
        Dim PA As Integer
        Dim PH As Integer
        Dim I As Integer
        Dim K As Integer
        Dim II As Integer
        Dim PP As Integer
        Dim D As Integer
        Dim H As Integer
        Dim DX As Integer
        Dim HX As Integer
        ''
        GetPara(ParaP)
        ''
        If D2 < TryDateS Or D2 > TryDateE Then
            MsgOkE("指定した日付は移動対象外となっています。")
            Exit Sub
        End If
        ''

        SettingNo = 4
        ' SettingKoma and FreeQ are kept for SuggestSure, which confirms a candidate later.
        SettingKoma = KomaP
        FreeQ = FreeP
        SuggestedF = False
        DrawPosF = False
        OkF = False

        If TableNo = 1 Then
            FormModifyT.CancelMarkedKoma()
        Else
            FormModifyC.CancelMarkedKoma()
        End If

        If ModifyNo = 1 Then 'コマの移動または複写の場合
            If TableNo = 1 Then
                FormModifyT.DisplayKoma(D1, H1, 0)
            Else
                FormModifyC.DisplayKoma(D1, H1, 0)
            End If
            '
            D = D1
            H = H1
            I = TTable(T, D, H)
            PA = GetI(I)
            ' PH is the top hour found by FindTop. The check, the lift and the stored origin all
            ' use PH rather than H1.
            PH = FindTop(PA, T, D, H)
            If CheckKomaKan(PA, D, PH) Then
                MsgOkE("監督が付いているため、移動できません。")
                ' SettingNo is cleared again so the refused move does not leave the mode set
                ' above.
                SettingNo = 0
                Exit Sub
            End If

            ' Slot 0 of RI/RD/RH/RG keeps the lifted piece's origin, and every later PushDown of
            ' the piece back to its origin reads it from there.
            Call PullUp(PA, D, PH) 'コマを繰り上げる
            RI(0) = PA
            RD(0) = D
            RH(0) = PH
            ' This keeps the integer quotient of the cell value by 10000, so a value of 20007
            ' gives 2.
            RG(0) = I \ 10000
            ''
            TTable(T, D1, H1) = -1
        Else
            PA = UpKoma(FreeP)
        End If
        ''
        NSug = 0 'サジェストされたコマの数
        II = 0 'サジェストされたコマの情報の末尾の番号

        ''
        Array.Clear(SugNo, 0, SugNo.Length) '初期化　最後のサジェストされたコマ
        ''
        TitleA = WM(ModifyNo) & "候補"

        Call GetUseParaModify()
        FormExe.btnPassKoma.Text = "次の時限へ" 'パス
        FormExe.Show()
        FormExe.DisplayKomaModify(PA)
        ''
        If TryDateS < D2 Then
            DX = D2
        Else
            DX = TryDateS
        End If
        ''
        For PP = 1 To UseParaN
            ParaP = UseParaP(PP)
            Call GetPara(ParaP)
            Call DispParaNo(UseParaNo(PP))
            '
            HX = H2
            For D = DX To TryDateE
                For H = HX To NHour
                    ''
                    If TableNo = 1 Then
                        ' The slot is highlighted with PosColor while it is tried and reset to
                        ' PicBackColor afterwards.
                        FormModifyT.DrawPos(D, H, PosColor)
                        Call ExeMove(PA, D, H)
                        FormModifyT.DrawPos(D, H, PicBackColor)
                    Else
                        FormModifyC.DrawPos(D, H, PosColor)
                        Call ExeMove(PA, D, H)
                        FormModifyC.DrawPos(D, H, PicBackColor)
                    End If
                    ' PX 0 records a candidate. PX -1 ends this parameter set's scan, both the
                    ' hour loop and, through the check below, the day loop. PX -3 abandons the
                    ' whole search. Any other value skips the slot.
                    Select Case PX
                        Case 0
                            NSug = NSug + 1 'サジェストされたコマの数
                            SugNo(D, H) = NSug
                            SugTop(NSug) = II + 1
                            SugKN(NSug) = KN
                            ' Day and hour are packed as 10*D+H and decoded by \10 and Mod 10,
                            ' which holds only while H is below 10. Day 12, hour 3 gives 123.
                            SugDH(NSug) = 10 * D + H
                            ' Entries 0..KN of the R arrays, as left by ExeMove, are copied before
                            ' RestoreTTM(KN) runs ahead of the next trial.
                            For K = 0 To KN
                                II = II + 1
                                SugData(0, II) = RI(K)
                                SugData(1, II) = RD(K)
                                SugData(2, II) = RH(K)
                                SugData(3, II) = RG(K)
                                SugData(4, II) = RP(K)
                            Next K
                            Call RestoreTTM(KN)
                            ' For a move, the piece is pushed back to its origin for the redraw
                            ' and then lifted again, and its cell is reset, so the next trial
                            ' starts from the same state.
                            If ModifyNo = 1 Then
                                Call PushDown(RI(0), RD(0), RH(0), RG(0)) '繰り下げる
                            End If
                            If TableNo = 1 Then
                                FormModifyT.DisplayKoma(D, H, 2)
                                FormModifyT.Picture1.Refresh()
                            Else
                                FormModifyC.DisplayKoma(D, H, 2)
                                FormModifyC.Picture1.Refresh()
                            End If
                            If ModifyNo = 1 Then
                                Call PullUp(RI(0), RD(0), RH(0)) 'コマを繰り上げる
                                TTable(T, D1, H1) = -1
                            End If
                            ' The search stops once II plus MMove would exceed MSug, so the next
                            ' candidate's entries always fit in SugData.
                            If II + MMove > MSug Then
                                MsgOkE("移動したコマの数が多いため、中止します。")
                                GoTo Ending
                            End If
                        Case -1
                            Exit For
                        Case -3
                            GoTo Ending
                    End Select
                    ''
                Next H
                ''
                If PX = -1 Then
                    Exit For
                End If
                HX = 1
            Next D
            ''
            If NSug > 0 Then
                Exit For
            End If
        Next PP
        '
Ending:
        FormExe.Close()
        ''
        If ModifyNo = 1 Then
            Call PushDown(RI(0), RD(0), RH(0), RG(0)) '繰り下げる
        End If
        ' With candidates, the form's setting mode is enabled and the start slot is highlighted
        ' again. Without any, a message is shown and the setting mode is switched off.
        If NSug > 0 Then
            If TableNo = 1 Then
                FormModifyT.SettingOn()
                SuggestedF = True
                MessResult(ModifyNo)
                FormModifyT.DrawPos(D2, H2, PosColor)
                DrawPosF = True
            Else
                FormModifyC.SettingOn()
                SuggestedF = True
                MessResult(ModifyNo)
                FormModifyC.DrawPos(D2, H2, PosColor)
                DrawPosF = True
            End If
        Else
            MsgOkE(WM(ModifyNo) & "候補は見つかりませんでした｡")
            If TableNo = 1 Then
                FormModifyT.SettingOff()
            Else
                FormModifyC.SettingOff()
            End If
        End If
    End Sub

    ''' <summary>
    ''' For a move, the piece number is the CTable cell value Mod 10000, and DAT(PA) supplies the
    ''' TTable row that SuggestT expects. SuggestT then reads the piece again from TTable(T,D1,H1).
    ''' </summary>
    Public Sub SuggestC(ByVal C As Integer, ByVal D1 As Integer, ByVal H1 As Integer, ByVal D2 As Integer, ByVal H2 As Integer, ByVal KomaP As Integer, ByVal FreeP As Integer)
        Dim PA As Integer
        Dim I As Integer
        If ModifyNo = 1 Then
            I = CTable(C, D1, H1)
            PA = I Mod 10000
        Else
            PA = UpKoma(FreeP)
        End If
        Call SuggestT(DAT(PA), D1, H1, D2, H2, KomaP, FreeP)
    End Sub
    ''' <summary>
    ''' Replays the candidate that SuggestT stored for slot (D,H). A slot without one does nothing.
    ''' </summary>
    Public Sub SuggestSure(ByVal D As Integer, ByVal H As Integer)
        Dim N As Integer
        Dim I As Integer
        Dim P As Integer
        N = SugNo(D, H)
        If N = 0 Then
            Exit Sub
        End If
        ' KN is reloaded from the candidate so that the loops below and MakeSure use its entry
        ' count.
        KN = SugKN(N)
        P = SugTop(N)
        For I = 0 To KN
            RI(I) = SugData(0, P)
            RD(I) = SugData(1, P)
            RH(I) = SugData(2, P)
            RG(I) = SugData(3, P)
            RP(I) = SugData(4, P)
            P = P + 1
        Next I
        ' Entry 0 is the moving piece. A move lifts it from its origin, and a placement removes
        ' its entry FreeQ from UpKoma.
        If ModifyNo = 1 Then
            Call PullUp(RI(0), RD(0), RH(0)) '上に引き上げる
        Else
            DeleteUpKoma(FreeQ)
        End If

        '
        For I = 1 To KN
            If RP(I) < 0 Then
                Call PullUp(RI(I), RD(I), RH(I))
            Else
                Call PushDown(RI(I), RD(I), RH(I), RG(I)) '繰り下げる
            End If
        Next I
        '
        Call MakeSure(KN, FreeQ)
        '
        If OkF Then
            If TableNo = 1 Then
                FormModifyT.SettingOff()
            Else
                FormModifyC.SettingOff()
            End If
        Else
            If TableNo = 1 Then
                For I = 1 To NSug
                    D = SugDH(I) \ 10
                    H = SugDH(I) Mod 10
                    FormModifyT.DisplayKoma(D, H, 2)
                Next I
                FormModifyT.Picture1.Refresh()
                If ModifyNo = 2 Then
                    FormModifyT.DisplayUpKoma(SettingKoma, 2)
                    FormModifyT.Picture2.Refresh()
                End If
            Else
                For I = 1 To NSug
                    D = SugDH(I) \ 10
                    H = SugDH(I) Mod 10
                    FormModifyC.DisplayKoma(D, H, 2)
                Next I
                FormModifyC.Picture1.Refresh()
                If ModifyNo = 2 Then
                    FormModifyC.DisplayUpKoma(SettingKoma, 2)
                    FormModifyC.Picture2.Refresh()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Places the unplaced piece UpKoma(FreeP) at (D1,H1). DownNo 1 tries ExeMove under each
    ''' parameter set, and DownNo 2 pushes the piece straight in after CheckDownH.
    ''' </summary>
    Public Sub KomaDown(ByVal DownNo As Integer, ByVal KomaP As Integer, ByVal FreeP As Integer, ByVal I1 As Integer, ByVal D1 As Integer, ByVal H1 As Integer)
        Dim PP As Integer
        ''
        ModifyNo = 2
        SettingKoma = KomaP
        DrawPosF = False
        OkF = False
        '
        Dim D As Integer
        Dim H As Integer
        Dim PA As Integer
        '
        PA = UpKoma(FreeP)
        '
        If DLH(I1) < 0 Then
            H1 = H1 + DLH(I1)
            If H1 < 1 Then
                Call OutMess(GetError(27) & "ため、代入できません。")
                Exit Sub
            End If
        End If
        ''
        Select Case DownNo
            Case 1
                ''
                TitleA = "代入"
                Call GetUseParaModify()
                FormExe.btnPassKoma.Text = ""
                FormExe.Show()
                FormExe.DisplayKomaModify(PA)
                ''
                RD(0) = D1 : RH(0) = H1 : RG(0) = 0
                For PP = 1 To UseParaN
                    ParaP = UseParaP(PP)
                    Call GetPara(ParaP)
                    Call DispParaNo(UseParaNo(PP))
                    ''
                    Call ExeMove(PA, D1, H1)
                    ' The loop ends at the first set returning 0, -2 or -3. Positive codes fall
                    ' through to the next set, so the error reported is the last set's.
                    If PX = 0 Or PX = -2 Or PX = -3 Then
                        Exit For
                    End If
                Next PP
                FormExe.Close()
                ' On success the piece leaves UpKoma before MakeSure. PX -2 and -3 end without a
                ' message here.
                If PX = 0 Then
                    Call DeleteUpKoma(FreeP)
                    Call MessResult(2)
                    Call MakeSure(KN, FreeP)
                ElseIf PX > 0 Then
                    Call OutMess(GetError(PX) & "ため、代入できません。")
                End If

            Case 2
                D = D1
                H = H1
                PX = CheckDownH(PA, D, H)
                If PX > 0 Then
                    Call OutMess(GetError(PX) & "ため、代入できません。")
                    Exit Sub
                End If
                Call PushDown(PA, D, H, 0)
                Call DeleteUpKoma(FreeP)
                ' Logs code 3 with the piece, day, hour and list position, then redraws and sets
                ' OkF.
                SetDoM(3, SetInt3(PA, D, H) & SetInt(FreeP))
                DisplayAllTable()
                OkF = True
        End Select
    End Sub

    ''' <summary>
    ''' Removes entry FreeP and shifts later entries down by one, keeping their order within
    ''' 1..NUpKoma.
    ''' </summary>
    Private Sub DeleteUpKoma(ByVal FreeP As Integer)
        Dim I As Integer
        For I = FreeP + 1 To NUpKoma
            UpKoma(I - 1) = UpKoma(I)
        Next I
        NUpKoma = NUpKoma - 1
    End Sub

    ''' <summary>
    ''' Adds M to every CTable and TTable cell the piece covers. Block I2 spans DBH(I2)+1 hours, the
    ''' classes GC(DBC1..DBC2) and the rows DAT(I2..I2+DBQ). Each next block starts at the hour
    ''' after the previous one ends, so H=2 with DBH=1 covers hours 2–3 and the next block starts at
    ''' hour 4.
    ''' </summary>
    Public Sub ChangeState(ByVal I As Integer, ByVal D As Integer, ByVal H As Integer, ByVal M As Integer)
        Dim I2 As Integer
        Dim H1 As Integer
        Dim H2 As Integer
        Dim IX As Integer
        Dim PP As Integer
        Dim HX As Integer
        Dim CX As Integer
        Dim NX As Integer
        Dim I3 As Integer
        I2 = I
        H2 = H
        For IX = 0 To DLN(I)
            PP = DBQ(I2)
            H1 = H2 + DBH(I2)
            For HX = H2 To H1
                For CX = DBC1(I2) To DBC2(I2)
                    CTable(GC(CX), D, HX) = CTable(GC(CX), D, HX) + M
                Next CX
                For NX = 0 To PP
                    I3 = DAT(I2 + NX)
                    TTable(I3, D, HX) = TTable(I3, D, HX) + M
                Next NX
            Next HX
            I2 = I2 + PP + 1
            H2 = H1 + 1
        Next IX
    End Sub

    ''' <summary>
    ''' Walks the same blocks as ChangeState but toggles 20000 per block. When the first row's cell
    ''' at the block's first hour is above 20000, 20000 is subtracted, otherwise added, so 20105
    ''' becomes 105 and 105 becomes 20105.
    ''' </summary>
    Public Sub ChangeFix(ByVal I As Integer, ByVal D As Integer, ByVal H As Integer)
        Dim I2 As Integer
        Dim H1 As Integer
        Dim H2 As Integer
        Dim M As Integer
        Dim IX As Integer
        Dim PP As Integer
        Dim HX As Integer
        Dim CX As Integer
        Dim NX As Integer
        Dim I3 As Integer
        I2 = I
        H2 = H
        For IX = 0 To DLN(I)
            PP = DBQ(I2)
            If TTable(DAT(I2), D, H2) > 20000 Then
                M = -20000
            Else
                M = 20000
            End If
            H1 = H2 + DBH(I2)
            For HX = H2 To H1
                For CX = DBC1(I2) To DBC2(I2)
                    CTable(GC(CX), D, HX) = CTable(GC(CX), D, HX) + M
                Next CX
                For NX = 0 To PP
                    I3 = DAT(I2 + NX)
                    TTable(I3, D, HX) = TTable(I3, D, HX) + M
                Next NX
            Next HX
            I2 = I2 + PP + 1
            H2 = H1 + 1
        Next IX
    End Sub
    ''' <summary>
    ''' Same toggle as ChangeFix with a 10000 step, so 10105 becomes 105 and 105 becomes 10105.
    ''' </summary>
    Public Sub ChangeFlex(ByVal I As Integer, ByVal D As Integer, ByVal H As Integer)
        Dim I2 As Integer
        Dim H1 As Integer
        Dim H2 As Integer
        Dim M As Integer
        Dim IX As Integer
        Dim PP As Integer
        Dim HX As Integer
        Dim CX As Integer
        Dim NX As Integer
        Dim I3 As Integer
        I2 = I
        H2 = H
        For IX = 0 To DLN(I)
            PP = DBQ(I2)
            If TTable(DAT(I2), D, H2) > 10000 Then
                M = -10000
            Else
                M = 10000
            End If
            H1 = H2 + DBH(I2)
            For HX = H2 To H1
                For CX = DBC1(I2) To DBC2(I2)
                    CTable(GC(CX), D, HX) = CTable(GC(CX), D, HX) + M
                Next CX
                For NX = 0 To PP
                    I3 = DAT(I2 + NX)
                    TTable(I3, D, HX) = TTable(I3, D, HX) + M
                Next NX
            Next HX
            I2 = I2 + PP + 1
            H2 = H1 + 1
        Next IX
    End Sub
    ''' <summary>
    ''' Appends the piece at the cell to the end of UpKoma and logs code 15. The list is capped at
    ''' 3000 entries.
    ''' </summary>
    Public Sub CopyKomaA(ByVal PosT As Integer, ByVal D As Integer, ByVal H As Integer)
        Dim PA As Integer
        Dim I As Integer
        If NUpKoma >= 3000 Then
            MsgOkE("未代入コマの数が多過ぎます。")
            Exit Sub
        End If
        I = TTable(PosT, D, H)
        PA = GetI(I)
        Call Plus1(PA)
        NUpKoma = NUpKoma + 1
        UpKoma(NUpKoma) = PA
        SetDoM(15, SetInt(PA))
        Call DisplayAllTable()
    End Sub
    Public Sub ScrapKomaA(ByVal PosT As Integer, ByVal D As Integer, ByVal H As Integer)
        Dim PA As Integer
        Dim I As Integer
        I = TTable(PosT, D, H)
        PA = GetI(I)
        ' H is replaced by the top hour, so both the lift and the code-16 record use it together
        ' with the cell's quotient by 10000.
        H = FindTop(PA, PosT, D, H)
        If CheckKomaKan(PA, D, H) Then
            MsgOkE("監督が付いているため、廃棄できません。")
            Exit Sub
        End If
        Call PullUp(PA, D, H)
        SetDoM(16, SetInt4(PA, D, H, I \ 10000))
        Call DisplayAllTable()
    End Sub
    '
    Public Sub CopyKoma()
        '選択範囲のコマを複写
        Dim I As Integer
        Dim PK As Integer
        Dim SU As Integer
        Dim ST As String
        Dim SX As String = ""
        SU = 0
        ST = ""
        For I = PA To PB
            ' The cap is checked before each item, so a partial copy keeps what was appended, and
            ' the message reports the count.
            If NUpKoma >= 3000 Then
                ST = ST & "未代入コマの数が多過ぎます。" & vbCrLf
                Exit For
            End If
            PK = UpKoma(I)
            Call Plus1(PK)
            SU = SU + 1
            NUpKoma = NUpKoma + 1
            UpKoma(NUpKoma) = PK
            SX = SX & SetInt(PK)
        Next I
        If SU > 0 Then
            ' Logs code 21 with the count followed by each copied piece.
            SetDoM(21, SetInt(SU) & SX)
            Call DisplayAllTable()
        End If
        If Len(ST) > 0 Then
            If SU > 0 Then
                ' Mid(...,2) drops the leading space that Str puts before a non-negative number.
                ST = ST & Mid(Str(SU), 2) & "個のコマを複製しました。"
            Else
                ST = ST & "コマを複製できませんでした。"
            End If
            MsgOkE(ST)
        End If
    End Sub
    ''' <summary>
    ''' Removes the block UpKoma(PA..PB) and logs code 22 with the count, the start position and the
    ''' removed pieces.
    ''' </summary>
    Public Sub ScrapKoma()
        '選択範囲のコマを破棄
        Dim I As Integer
        Dim PK As Integer
        '
        Dim SU As Integer
        Dim ST As String
        SU = PB - PA + 1
        ST = SetInt(SU) & SetInt(PA)
        For I = PA To PB
            PK = UpKoma(I)
            Call Minus1(PK)
            ST = ST & SetInt(PK)
        Next I
        ' Later entries move down by SU. With PA=3, PB=4 and NUpKoma=6, entries 5 and 6 move to 3
        ' and 4, and NUpKoma becomes 4.
        For I = PB + 1 To NUpKoma
            UpKoma(I - SU) = UpKoma(I)
        Next I
        NUpKoma = NUpKoma - SU
        SetDoM(22, ST)
        Call DisplayAllTable()
    End Sub
    '
    Private Sub Minus1(ByVal I As Integer)

    End Sub
    Public Sub Plus1(ByVal I As Integer)

    End Sub

    Private Sub UnDeleteKoma(ByVal I As Integer, ByVal P As Integer)
        Dim IX As Integer
        For IX = NUpKoma To P Step -1
            UpKoma(IX + 1) = UpKoma(IX)
        Next IX
        UpKoma(P) = I
        NUpKoma = NUpKoma + 1
    End Sub
    Private Sub DeleteKoma(ByVal P As Integer)
        Dim IX As Integer
        For IX = P + 1 To NUpKoma
            UpKoma(IX - 1) = UpKoma(IX)
        Next IX
        NUpKoma = NUpKoma - 1
    End Sub
    ''' <summary>
    ''' Writes the decimal text followed by a comma, with the leading space of Str removed for
    ''' values of zero or more. 42 gives "42," and -5 gives "-5,".
    ''' </summary>
    Public Function SetInt(ByVal A As Integer) As String
        If A >= 0 Then
            SetInt = Mid(Str(A), 2) & ","
        Else
            SetInt = Str(A) & ","
        End If
    End Function
    ''' <summary>
    ''' Fields are concatenated in argument order, and GetInt2..GetInt4 read them back in the same
    ''' order.
    ''' </summary>
    Function SetInt2(ByVal A1 As Integer, ByVal A2 As Integer) As String
        SetInt2 = SetInt(A1) & SetInt(A2)
    End Function
    Function SetInt3(ByVal A1 As Integer, ByVal A2 As Integer, ByVal A3 As Integer) As String
        SetInt3 = SetInt(A1) & SetInt(A2) & SetInt(A3)
    End Function
    Function SetInt4(ByVal A1 As Integer, ByVal A2 As Integer, ByVal A3 As Integer, ByVal A4 As Integer) As String
        SetInt4 = SetInt(A1) & SetInt(A2) & SetInt(A3) & SetInt(A4)
    End Function
    ''' <summary>
    ''' The tab terminator lets GetStr split text fields that may contain commas.
    ''' </summary>
    Function SetStr(ByVal A As String) As String
        SetStr = A & vbTab
    End Function
    ''' <summary>
    ''' Takes the first comma-terminated field off the front of A, which is passed ByRef, and
    ''' returns Val of it. Without a comma the rest is taken and A becomes empty. For "42,-5," the
    ''' result is 42 and A is left as "-5,".
    ''' </summary>
    Public Function GetInt(ByRef A As String) As Integer
        Dim X As String
        Dim T As Integer
        T = InStr(A, ",")
        If T = 0 Then
            X = A
            A = ""
        Else
            X = Left(A, T - 1)
            A = Mid(A, T + 1)
        End If
        GetInt = Val(X)
    End Function
    Private Sub GetInt2(ByRef A As String, ByRef A1 As Integer, ByRef A2 As Integer)
        A1 = GetInt(A)
        A2 = GetInt(A)
    End Sub
    Private Sub GetInt3(ByRef A As String, ByRef A1 As Integer, ByRef A2 As Integer, ByRef A3 As Integer)
        A1 = GetInt(A)
        A2 = GetInt(A)
        A3 = GetInt(A)
    End Sub
    Private Sub GetInt4(ByRef A As String, ByRef A1 As Integer, ByRef A2 As Integer, ByRef A3 As Integer, ByRef A4 As Integer)
        A1 = GetInt(A)
        A2 = GetInt(A)
        A3 = GetInt(A)
        A4 = GetInt(A)
    End Sub
    ''' <summary>
    ''' Works like GetInt but splits on tab and returns the text itself.
    ''' </summary>
    Private Function GetStr(ByRef A As String) As String
        Dim X As String
        Dim T As Integer
        T = InStr(A, vbTab)
        If T = 0 Then
            X = A
            A = ""
        Else
            X = Left(A, T - 1)
            A = Mid(A, T + 1)
        End If
        GetStr = X
    End Function
    ''' <summary>
    ''' Does nothing unless ChangedSBLF is set. It rebuilds SSNo, BSNo and the DS1/DS2 pairs, then
    ''' clears the flag.
    ''' </summary>
    Public Sub SetSBL()
        Dim [IS] As Integer
        Dim ID As Integer
        Dim IL As Integer
        Dim I As Integer
        Dim L1 As Integer
        Dim L2 As Integer
        Dim S As String
        If ChangedSBLF = False Then
            Exit Sub
        End If
        ' Each name maps to the index of its first occurrence in SName, so the names A, B, A give
        ' 1, 2, 1.
        For [IS] = 1 To NS
            S = SName([IS])
            SSNo([IS]) = [IS]
            For I = 1 To [IS] - 1
                If S = SName(I) Then
                    SSNo([IS]) = I
                    Exit For
                End If
            Next I
        Next [IS]
        ' A BName matching an SName takes that SName index. Otherwise it takes 300 plus the index
        ' of its first occurrence in BName.
        For ID = 1 To NB
            S = BName(ID)
            BSNo(ID) = 300 + ID
            For I = 1 To NS
                If S = SName(I) Then
                    BSNo(ID) = I
                    Exit For
                End If
            Next I
            If BSNo(ID) > 300 Then
                For I = 1 To ID - 1
                    If S = BName(I) Then
                        BSNo(ID) = 300 + I
                        Exit For
                    End If
                Next I
            End If
        Next ID
        ''
        NLX = 0
        For IL = 1 To NL
            L1 = SearchSB(LName(IL, 0))
            L2 = SearchSB(LName(IL, 1))
            If L1 > 0 And L2 > 0 Then
                NLX = NLX + 1
                DS1(NLX) = L1
                DS2(NLX) = L2
            End If
        Next IL
        ''
        ChangedSBLF = False
    End Sub

    ''' <summary>
    ''' Searches SName first, then BName with 300 added to the index, and returns 0 when neither
    ''' holds the name. This matches the first-occurrence numbering of SSNo and BSNo.
    ''' </summary>
    Private Function SearchSB(ByVal A As String) As Integer
        Dim I As Integer
        For I = 1 To NS
            If SName(I) = A Then
                SearchSB = I
                Exit Function
            End If
        Next I
        For I = 1 To NB
            If BName(I) = A Then
                SearchSB = I + 300
                Exit Function
            End If
        Next I
        SearchSB = 0
    End Function

    Public Sub SetRank()
        Dim I As Integer
        For I = 1 To DNA
            SetRank1(I)
            I = I + DLQ(I)
        Next I
    End Sub
    ''' <summary>
    ''' KomaRank is (Q+1)*(H+1)*10 + R, where R is the first character of DataA(I,3), or the second
    ''' when the first gives 0. With Q=1, H=2 and R=3 the rank is 63.
    ''' </summary>
    Public Sub SetRank1(ByVal I As Integer)
        ''
        Dim Q As Integer
        Dim H As Integer
        Dim R As Integer
        ''
        Q = DLQ(I)
        H = DLH(I)
        R = Val(Left(DataA(I, 3), 1))
        If R = 0 Then
            R = Val(Mid(DataA(I, 3), 2, 1))
        End If
        KomaRank(I) = (Q + 1) * (H + 1) * 10 + R
        ''
    End Sub

End Module
