' Places, moves, copies and restores timetable pieces (koma) in the shared tables, and replays the
' undo records these edits leave behind. An edit gathers free day/hour slots with CheckDown, lets
' the user pick one in a dialog, places the piece with PushDown, and writes what changed as a
' string through SetDoM or SetDo. UnDoM reads that string back field by field, in the same order,
' and reverses the change. The routines share module-level state: the RI/RD/RH/RG/RP record arrays
' with KP/KQ/KN, the unassigned list UpKoma/NUpKoma, the OkF/PA dialog results, and the
' GKomaNo/GKomaH buffer that GKomaCopy fills and GKomaPaste reads.
Partial Module DALVORIA
    '---------------------------------------------------------------------------------
    'コマの解除
    '---------------------------------------------------------------------------------
    Public Function CheckKomaKan(ByVal I As Integer, ByVal D As Integer, ByVal HTop As Integer) As Boolean

        Dim H, HBottom, HH As Integer
        Dim II, K, J As Integer

        ' The piece is a run of DLN(I)+1 blocks stacked downward from HTop; the scan returns True
        ' as soon as any table entry shows a TKTable count above 1.
        H = HTop
        II = I
        For J = 0 To DLN(I)
            ' HBottom is inclusive, so a block with DBH = 1 starting at hour 3 covers hours 3 and
            ' 4, and the next block starts at hour 5.
            HBottom = H + DBH(II)
            For HH = H To HBottom
                For K = 0 To DBQ(II)
                    I = II + K
                    If TKTable(DAT(I), D, HH) > 1 Then
                        Return True
                    End If
                Next K
            Next HH
            ' Step past this block's rows to the first row of the next block, the same stepping
            ' RepairKoma uses.
            II = II + DBQ(II) + 1
            H = HBottom + 1
        Next J
        Return False

    End Function
    '-------------------------------------------------------------------------------
    'コマの移動
    '-------------------------------------------------------------------------------
    '3000
    Public Sub HMove(ByVal T As Integer, ByVal D1 As Integer, ByVal H1 As Integer)

        Dim I1, H01, Hp, HM1, KL, ND, IC, PZ, I, J As Integer
        Dim DIC(300), HIC(300), MD, MH As Integer
        Dim DD As String
        Dim A As FormSelectDH   '2009/3/7
        Dim HH As String
        Dim PP As Integer

        ' The piece is lifted off the table before the search, so its own cells do not count as
        ' occupied when CheckDown tests other slots.
        PZ = TTable(T, D1, H1)
        I1 = GetI(PZ)
        H01 = FindTop(I1, T, D1, H1)  'コマの上端
        PullUp(I1, D1, H01)

        ' Resets the move-chain counters; slot 0 of the R* arrays keeps the original position and
        ' group (PZ \ 10000) so a cancel or undo can put the piece back.
        KP = 0
        KQ = 0
        KR = 0
        KN = 0
        RI(0) = I1
        RD(0) = D1
        RH(0) = H01
        RG(0) = PZ \ 10000
        RP(0) = -2
        RDD(1) = 0

        ' Hp is the offset of the clicked hour below the piece's top. It only shifts the hours
        ' shown in the list: a click on hour 4 of a piece whose top is 3 gives Hp = 1, so
        ' candidate top 2 is shown as hour 3.
        Hp = H1 - H01           'コマの Shift
        IC = 0
        For MD = 1 To NDay
            For MH = 1 To DayHour(MD)
                ' The piece's current top slot is left out, so the list offers only real moves.
                If Not (MD = D1 And MH = H01) Then  'コマ自身は除く
                    PX = CheckDown(I1, MD, MH)           '排他的入れ込みチェック
                    If PX = 0 Then                        '未入なら
                        IC = IC + 1
                        DIC(IC) = MD
                        HIC(IC) = MH
                    End If
                End If
            Next MH
        Next MD
        ' With no free slot the lifted piece must be pushed back with its saved group, or it would
        ' be lost from the table.
        If IC = 0 Then
            MsgOkI("移動できる曜日・時限はありません。")
            PushDown(RI(0), RD(0), RH(0), RG(0))
            OkF = False
            Return
        End If

        '再構成用補正データ
        A = FormSelectDH
        A.Text = "移動先"
        A.List1.Items.Clear()
        For I = 1 To IC
            A.List1.Items.Add(MakeDateHour(DIC(I), HIC(I) + Hp))
        Next
        A.List1.SelectedIndex = 0
        A.ShowDialog()

        If OkF Then
            ' The choice comes back through PA, which indexes DIC/HIC; these are filled from 1.
            MD = DIC(PA) : MH = HIC(PA)
            PushDown(I1, MD, MH, 0)
            KP = KP + 1
            RI(KP) = I1
            RD(KP) = MD
            RH(KP) = MH
            ' The new record links back to slot KQ through RP, and the earlier slot is marked -1.
            ' UnDoM uses the sign of RP to decide whether to push down or pull up each record.
            RG(KP) = RG(KQ)
            RP(KP) = KQ
            RP(KQ) = -1
            RDD(KP + 1) = 0
            KQ = KP
            KN = KP
            '再構成移動コマデータはここで入れる
            HH = SetInt(KN)
            For I = 0 To KN
                HH = HH + SetInt3(RI(I), RD(I), RH(I)) + SetInt(RG(I)) + SetInt(RP(I))
            Next I
            SetDoM(1, HH)
            DisplayAllTable()
        Else
            ' On cancel the piece returns to its original slot and group, and no undo record is
            ' written.
            PushDown(RI(0), RD(0), RH(0), RG(0))
        End If

    End Sub
    '---------------------------------------------------------------------------------
    'コマの代入
    '-------------------------------------------------------------------------------
    '3100
    Public Sub HDown(ByVal FreeP As Integer)

        Dim I1, H01, KL, ND, IC, PZ, I As Integer
        Dim DIC(300), HIC(300), MD, MH As Integer
        Dim DD As String
        Dim A As FormSelectDH   '2009/3/7
        Dim HH As String
        Dim PP As Integer

        ' The piece comes from the unassigned list at position FreeP. Slot 0 has day and hour 0
        ' because it had no table position.
        I1 = UpKoma(FreeP)
        KP = 0
        KQ = 0
        KR = 0
        KN = 0

        RI(0) = I1
        RD(0) = 0
        RH(0) = 0
        RG(0) = 0
        RP(0) = -2
        RDD(1) = 0

        IC = 0
        For MD = 1 To NDay
            For MH = 1 To DayHour(MD)
                ' Every slot is a candidate here, because the piece is not on the table yet.
                PX = CheckDown(I1, MD, MH)           '排他的入れ込みチェック
                If PX = 0 Then                        '未入なら
                    IC = IC + 1
                    DIC(IC) = MD
                    HIC(IC) = MH
                End If
            Next MH
        Next MD
        ' Nothing has been changed yet, so unlike HMove there is nothing to restore.
        If IC = 0 Then
            MsgOkI("代入できる曜日・時限はありません。")
            OkF = False
            Return
        End If

        '再構成用補正データ
        A = FormSelectDH
        A.Text = "代入先"
        A.List1.Items.Clear()
        For I = 1 To IC
            A.List1.Items.Add(MakeDateHour(DIC(I), HIC(I)))
        Next
        A.List1.SelectedIndex = 0
        A.ShowDialog()

        If OkF Then
            MD = DIC(PA) : MH = HIC(PA)
            PushDown(I1, MD, MH, 0)
            ' The piece leaves the unassigned list only after it has been placed.
            DeleteUpKoma(FreeP)
            KP = KP + 1
            RI(KP) = I1
            RD(KP) = MD
            RH(KP) = MH
            RG(KP) = RG(KQ)
            RP(KP) = KQ
            RP(KQ) = -1
            RDD(KP + 1) = 0
            KQ = KP
            KN = KP
            '再構成移動コマデータはここで入れる
            HH = SetInt(KN)
            ' FreeP follows the count so that UnDoM case 2 can read it as LL and put the piece
            ' back at the same list position.
            HH = HH + SetInt(FreeP)
            For I = 0 To KN
                HH = HH + SetInt3(RI(I), RD(I), RH(I)) + SetInt(RG(I)) + SetInt(RP(I))
            Next I

            SetDoM(2, HH)
            DisplayAllTable()
        End If

    End Sub
    '---------------------------------------------------------------------------------
    '月間計画表上の[ği][Menu][No]にマウスアップした場合の反応
    '[Menu]: 自由コマ引き抜き
    '移動作業に必要な情報を表示セルから取得して変数にセットする。
    '移動メニューを表示し、選択された機能を実行する。
    '移動元のコマは黄色の米印で示される。
    '移動作業中はメニューから別のメニューを呼び出すことは出来ない。
    '---------------------------------------------------------------------------------
    '2005/2/4 : GMoveより分離独立
    Public Sub MenuGDo(ByVal Index As Integer)

        Dim ND, T As Integer
        Dim MsgP, CC, CC1 As String
        Dim A As FormAssignGroup        '2009/3/7

        ' The active MDI child decides which timetable family the command acts on: 1 teachers, 2
        ' classes, 3 special rooms.
        T = CType(FormMain.ActiveMdiChild, FormLabel).LabelNo
        MsgP = ""
        CC = ""  'eXIt 時の処理
        CC1 = ""  'eXIt 時の処理
        ' Any other label number leaves the message prefix empty and dispatches nowhere.
        Select Case T

            Case 1
                MsgP = "選択した" & LabelSelectedN.ToString & "人の教師時間表において、下記時間帯の"
            Case 2
                MsgP = "選択した" & LabelSelectedN.ToString & "クラスの時間表において、下記時間帯の"
            Case 3
                MsgP = "選択した" & LabelSelectedN.ToString & "個の特別教室時間表において、下記時間帯の"
        End Select

        Select Case Index
            'Index=1: 自由コマを引き抜く
            Case 1
                MsgP = MsgP & "自由コマを引き抜きます。"
                CC = "コマを引き抜きました。"
                CC1 = "引き抜くコマがありません。"
                'Index=2: 自由コマを固定する
            Case 2
                MsgP = MsgP & "自由コマを固定します。"
                CC = "コマを固定しました。"
                CC1 = "固定するコマがありません。"
                'Index=3: 自由コマの固定を解除する
            Case 3
                MsgP = MsgP & "固定を解除します。"
                CC = "コマの固定を解除しました。"
                CC1 = "固定を解除するコマがありません。"
                'Index=4: 自由コマを半固定にする
            Case 4
                MsgP = MsgP & "自由コマを半固定します。"
                CC = "コマを半固定しました。"
                CC1 = "半固定にするコマがありません。"
                'Index=5: 自由コマの半固定を解除する
            Case 5
                MsgP = MsgP & "半固定を解除します。"
                CC = "コマの半固定を解除しました。"
                CC1 = "半固定を解除するコマがありません。"
            Case 6
                MsgP = MsgP & "空時限を禁止します。"
                ' For indices 6–10 the success text starts with a counter word, so GNOk is read as
                ' a number of hours or supervisions.
                CC = "個の時限を禁止しました。"
                CC1 = "禁止する時限がありません。"
            Case 7
                MsgP = MsgP & "禁止を解除します。"
                CC = "個の時限を禁止解除しました。"
                CC1 = "禁止を解除する時限がありません。"
            Case 8
                MsgP = MsgP & "時限を不在にします。"
                CC = "個の時限を不在にしました。"
                CC1 = "不在にする時限がありません。"
            Case 9
                MsgP = MsgP & "不在を解除します。"
                CC = "個の時限を不在解除しました。"
                CC1 = "不在を解除する時限がありません。"
            Case 10
                MsgP = MsgP & "監督を解除します。"
                CC = "個の監督を解除しました。"
                CC1 = "解除する監督がありません。"
        End Select

        A = FormAssignGroup
        With A
            .Label1.Text = MsgP
            ' The second label is shown only for the piece operations (indices 1–5). MenuNo is
            ' stored before the dialog opens, so the dialog can read it.
            If Index < 6 Then .Label2.Visible = True Else .Label2.Visible = False
            MenuNo = Index
            .ShowDialog()
        End With
        ' OkF is the dialog's result; if it is False, nothing is dispatched and no message is
        ' shown.
        If Not OkF Then Return
        Select Case T
            Case 1
                FormModifyT.GMenu(Index)
            Case 2
                FormModifyC.GMenu(Index)
            Case 3
                FormModifyF.GMenu(Index)
        End Select
        ' GNOk, the count set by the form's GMenu, chooses between the success text and the
        ' nothing-to-do text.
        If GNOk > 0 Then MsgOkI(GNOk.ToString & CC) Else MsgOkE(CC1)

    End Sub
    '---------------------------------------------------------------------------------
    Public Sub GKoma()

        ' MenuNo 1 does nothing here; 2 copies the selected hours and 3 pastes them.
        Select Case MenuNo
            Case 1
            Case 2  'Copy
                GKomaCopy()
                If GKomaN > 0 Then MsgOkI(GKomaN.ToString & "コマをコピーしました。")
            Case 3  'Paste
                GKomaPaste()
        End Select

    End Sub
    '---------------------------------------------------------------------------------
    Private Sub GKomaCopy()

        Dim I, D, H, I1, H0, H1 As Integer
        Dim ND, TT, T, K As Integer
        Dim KA As Boolean
        Dim N1, KL, KN As Integer

        GKomaN = 0
        GHourN = 0
        ' Only one day, GDayS, is scanned, over hours GHourS..GHourE for every teacher in TNo.
        D = GDayS
        For H = GHourS To GHourE
            GHourN = GHourN + 1
            ' N1 marks where this hour's entries begin, so the duplicate check only scans pieces
            ' added for the current hour.
            N1 = GKomaN + 1
            For T = 1 To NT
                I1 = TNo(T)
                KN = TTable(I1, D, H)
                'コマがある
                If KN > 0 Then
                    I = GetI(KN)
                    H0 = FindTop(I, I1, D, H)
                    ' A piece is taken only at its top hour and only if it ends within the range.
                    ' With GHourE = 5, a piece topped at 4 with DLH = 2 is skipped because 4 + 2 >
                    ' 5.
                    If H = H0 And H0 + DLH(I) <= GHourE Then    'コマの先頭なら
                        'すでにコピーしているか
                        KA = False     '最初はない
                        ' A piece shared by several teachers shows up in each of their rows; this
                        ' check keeps one copy.
                        For K = N1 To GKomaN
                            If GKomaNo(K) = I Then
                                KA = True
                                Exit For
                            End If
                        Next K
                        If Not KA Then    'なければ
                            GKomaN = GKomaN + 1
                            'コマのTkを登録する
                            GKomaNo(GKomaN) = I
                            ' The hour is stored relative to the selection: GHourS = 3, H = 4
                            ' gives GHourN = 2.
                            GKomaH(GKomaN) = GHourN
                        End If
                    End If
                End If
            Next T
        Next H

    End Sub
    '---------------------------------------------------------------------------------
    Private Sub GKomaPaste()

        Dim I, D, H, I1, M, H1, H0 As Integer
        Dim KL, ND, U, KN, NN As Integer
        Dim GG, HH, EE As String
        Dim PX As Integer
        Dim K As Boolean

        GG = ""
        HH = ""
        GetPara(0)
        NN = 0      '代入したコマ数
        M = 0       '未代入したコマ数
        KN = 0      '代入できなくて未代入にしたコマ数
        D = GDayS
        For U = 1 To GKomaN
            I = GKomaNo(U)
            ' The relative hour is re-based on the current start: GHourS = 2, GKomaH = 2 gives H =
            ' 3.
            H = GHourS + GKomaH(U) - 1
            PX = CheckDown(I, D, H)           '排他的入れ込みチェック
            ' A piece that fits is placed and its (piece, hour) pair recorded; one that doesn't
            ' fit is added to the unassigned list instead.
            If PX = 0 Then                        '未入なら
                NN = NN + 1
                PushDown(I, D, H, 0)
                Plus1(I)
                GG = GG & SetInt2(I, H)
            Else
                ' The unassigned list holds at most 3000 entries; pieces beyond that are only
                ' counted in KN and dropped.
                If NUpKoma < 3000 Then
                    M = M + 1
                    NUpKoma = NUpKoma + 1
                    UpKoma(NUpKoma) = I
                    Plus1(I)
                    HH = HH & SetInt(I)
                Else
                    KN = KN + 1
                End If
            End If
        Next U
        If NN + M > 0 Then
            ' Record layout: placed count and day, the placed pairs, then the unassigned count and
            ' pieces. UnDoM case 18 removes the placed ones and trims the appended tail of UpKoma.
            GG = SetInt2(NN, D) & GG & SetInt(M) & HH
            SetDoM(18, GG)
            DisplayAllTable()
        End If
        ' Both the pieces sent to the unassigned list and the dropped ones are reported as not
        ' pasted.
        If M + KN > 0 Then
            GG = (M + KN).ToString & "コマを貼り付けできませんでした。"
            If KN > 0 Then GG = GG & vbCrLf & "未代入コマが多過ぎます。"
            MsgOkE(GG)
        End If

    End Sub
    '----------------------------------------------------------------------------------
    Public Sub RepairKoma()

        Dim T, I, M, H, H1, N, A, NR, NA As Integer
        Dim KL, ND, N1, N2, NS, NE, U As Integer
        Dim GG, EE As String
        Dim Ccc As DataGridView  '2010/2/20

        GG = ""
        ' PA..PB is the range of unassigned-list positions to turn back into data rows.
        T = PA : U = PB
        FormEditShow(1)
        ' NA starts at the current data row count DNA, and new rows are appended after it.
        NA = DNA
        With FormDataA(1).DataGridView1  '2010/2/20
            For N = T To U
                I = UpKoma(N)
                ' DLQ(I) counts the extra rows of the piece, so NR+1 rows are copied.
                NR = DLQ(I)

                ' The grid holds at most 3000 data rows. On overflow the range is cut to the
                ' pieces already copied, so only those are taken off the list below.
                If NA + NR + 1 > 3000 Then  '2010/2/20
                    MsgOkE("コマデータの数が多過ぎます。")
                    U = N - 1
                    Exit For
                End If

                ' The piece's count is lowered before its rows are copied; the undo cases that
                ' reinsert pieces call Plus1.
                Minus1(I)
                N2 = NA + 1
                For A = 0 To NR
                    NA = NA + 1
                    For H1 = 1 To 8
                        ' Grid rows are 0-based while the data indices are 1-based, hence the -1;
                        ' the first 8 columns of row I+A are copied.
                        .Rows(NA - 1).Cells(H1 - 1).Value = .Rows(I + A - 1).Cells(H1 - 1).Value
                    Next H1
                Next A
                ' When DLU(I) \ MMove is nonzero, column 7 of the piece's first new row is cleared
                ' or set to "*", depending on whether DLH(I) is 0.
                If DLU(I) \ MMove > 0 Then
                    If DLH(I) = 0 Then .Rows(N2 - 1).Cells(7).Value = "" Else .Rows(N2 - 1).Cells(7).Value = "*"
                End If
                ' When DLH(I) is 0, column 3 is set to "1" on the first row of each block,
                ' stepping by DBQ+1 rows as in CheckKomaKan.
                If DLH(I) = 0 Then
                    H = I
                    For M = 0 To DLN(I)
                        .Rows(N2 - 1).Cells(3).Value = "1"
                        N2 = N2 + DBQ(H) + 1
                        H = H + DBQ(H) + 1
                    Next M
                End If
            Next N
        End With
        ' Only when rows were actually added are the copied pieces removed from the list and an
        ' undo record written.
        If NA > DNA Then
            NR = U - T + 1
            EE = ""
            For N = T To U
                EE = EE & SetInt(UpKoma(N))
            Next
            ' The list tail is shifted down by NR to close the gap at T..U.
            For N = U + 1 To NUpKoma
                UpKoma(N - NR) = UpKoma(N)
            Next
            NUpKoma = NUpKoma - NR
            ' Undo payload: removed count, start position, then the removed pieces. UnDoM cases 22
            ' and 23 read this layout and shift the list back up to reinsert them.
            EE = SetInt(NR) & SetInt(T) & EE
            DisplayAllTable()
            ' The new rows NS..NE, across columns 1..JN, are selected and their contents saved in
            ' GG before the edit is recorded.
            NS = DNA + 1
            NE = NA
            N1 = 1
            N2 = FormDataA(1).JN
            Ccc = FormDataA(1).DataGridView1 '2010/2/20
            SetTopRow(Ccc, NS)
            GG = GetBlockData(FormDataA(1).DataGridView1, NS, N1, NE, N2)
            FormDataA(1).DataGridView1.CurrentCell = FormDataA(1).DataGridView1.Rows(NS - 1).Cells(N1 - 1)
            SetSelectCells(FormDataA(1).DataGridView1, NS, N1, NE, N2)
            SetDo(33, 1, NS, N1, NE, N2, EE, GG, False)
            FormDataA(1).ChangeF = True
            FormEditShow(1)
        End If

    End Sub
    '-------------------------------------------------------------------------------
    'DoFuncに使われている記述セグメント
    'この処理の流れと記述表が、DoF、  UnDoF、  RedoF の３個所で繋がっていなければ
    '動作しないので要注意！
    Public Sub UnDoM(ByVal PW As Integer)
        'PW = 0 Case 名に対応している。
        Dim I1, M1, H1, T1, D1, H01 As Integer
        Dim KL, KL1, ND, N1, N2, NS, NE, U, KK As Integer
        Dim NP, KK1, LL, LL1, Ln1, NN, NN1, NR As Integer
        Dim D2, N, A, H, KL2 As Integer
        Dim GG As String = "", HH1 As String = ""
        Dim Ok1 As Boolean
        Dim D As Integer

        Ok1 = False
        ' GetDo returns the grid block bounds and payload strings stored with the entry being
        ' undone.
        GetDo(D, NS, N1, NE, N2, GG, HH1, Ok1)

        ' The stored command is negated to mark it undone. The index then steps back, wrapping
        ' from -1 to 100, so the history is a ring of 101 entries.
        DoMenu(DoIndex) = -DoMenu(DoIndex)  '逆符号にする
        DoIndex = DoIndex - 1
        If DoIndex < 0 Then DoIndex = 100

        Select Case PW
            Case 1, 2
                NN = GetInt(GG)  '数値を取り出す
                If PW = 2 Then LL = GetInt(GG)  '数値を取り出す
                ' Records are read into slots 0..NN in the order HMove/HDown wrote them.
                For N = 0 To NN
                    RI(N) = GetInt(GG)
                    RD(N) = GetInt(GG)
                    RH(N) = GetInt(GG)
                    RG(N) = GetInt(GG)  '数値を取り出す
                    RP(N) = GetInt(GG)  '数値を取り出す
                Next N
                ' The chain is walked backward from the last slot. A slot with negative RP is
                ' pushed back down; the others are lifted out of the place they were moved to.
                For N = NN To 1 Step -1
                    If RP(N) < 0 Then
                        PushDown(RI(N), RD(N), RH(N), RG(N))
                    Else
                        PullUp(RI(N), RD(N), RH(N))
                    End If
                Next N
                ' Slot 0 is handled last: a move puts the piece back at its old slot, an
                ' assignment returns it to the unassigned list at position LL.
                If PW = 1 Then
                    PushDown(RI(0), RD(0), RH(0), RG(0))
                Else
                    UnDeleteKoma(RI(0), LL)
                End If
            Case 3
                GetInt3(GG, I1, T1, H1)
                LL = GetInt(GG)
                UnDeleteKoma(I1, LL)
                PullUp(I1, T1, H1)
            ' Each piece is placed back on the table with group 0, and NUpKoma drops by one per
            ' piece.
            Case 4    '自由コマを固定にする
                NN = GetInt(GG)
                For N = 1 To NN
                    GetInt3(GG, D1, T1, H1)
                    NUpKoma = NUpKoma - 1
                    PushDown(D1, T1, H1, 0)
                Next N
            Case 5, 6
                NN = GetInt(GG)
                For N = 1 To NN
                    GetInt3(GG, D1, T1, H1)
                    ChangeFix(D1, T1, H1)
                Next N
            Case 7, 8
                NN = GetInt(GG)
                For N = 1 To NN
                    GetInt3(GG, D1, T1, H1)
                    ChangeFlex(D1, T1, H1)
                Next N
            Case 9, 10  '禁止、不在
                LL = GetInt(GG) : NN = GetInt(GG)
                For N = 1 To NN
                    GetInt3(GG, D2, T1, H1)
                    Select Case LL
                        Case 1
                            ' Teacher and class cells toggle between -1 and 0; any other value
                            ' becomes -1.
                            If TTable(D2, T1, H1) = -1 Then TTable(D2, T1, H1) = 0 _
                            Else TTable(D2, T1, H1) = -1
                        Case 2
                            If CTable(D2, T1, H1) = -1 Then CTable(D2, T1, H1) = 0 _
                            Else CTable(D2, T1, H1) = -1
                        Case 3
                            ' -F-1 undoes itself: 0 ↔ -1 and 2 ↔ -3.
                            FTable(D2, T1, H1) = -FTable(D2, T1, H1) - 1
                    End Select
                Next N
            Case 11  '監督無効
                NN = GetInt(GG)
                For N = 1 To NN
                    GetInt3(GG, D2, T1, H1)
                    TKTable(D2, T1, H1) = 0
                Next N
            Case 12    '監督有効
                NN = GetInt(GG)
                For N = 1 To NN
                    GetInt3(GG, D2, T1, H1)
                    TKTable(D2, T1, H1) = 1
                Next N
            Case 13  '午前、午後時数の操作
                NN = GetInt(GG)
                For N = 1 To NN
                    GetInt4(GG, D2, T1, H1, KK1)
                    UpKan1(D2, T1, H1, KK1)
                Next N
            Case 14
                NN = GetInt(GG)
                For N = 1 To NN
                    GetInt4(GG, D2, T1, H1, KK1)
                    DownKan1(D2, T1, H1, KK1)
                Next N
            ' Only the count shrinks, so the piece taken off the list must be its last entry.
            Case 15    'Redo  '自由コマ引き抜き   DeleteKoma1
                I1 = GetInt(GG)
                Minus1(I1)
                NUpKoma = NUpKoma - 1
            Case 16
                'Undo   '自由コマのキャンセルコマに対する処理  DeleteKoma
                GetInt4(GG, I1, T1, H1, H01)
                PushDown(I1, T1, H1, H01)
            Case 18    'Undo   'GKomaPaste
                ' Layout from GKomaPaste: placed count and day, the (piece, hour) pairs, then the
                ' unassigned count and pieces.
                GetInt2(GG, NN, T1)
                For N = 1 To NN
                    GetInt2(GG, I1, H01)
                    PullUp(I1, T1, H01)
                    Minus1(I1)
                Next N
                NN = GetInt(GG)
                For N = 1 To NN
                    I1 = GetInt(GG)
                    Minus1(I1)
                Next N
                ' The unassigned pieces were added to the end of the list, so shortening NUpKoma
                ' by their count removes them.
                NUpKoma = NUpKoma - NN
            Case 21, 26
                NN = GetInt(GG)
                For N = 1 To NN
                    I1 = GetInt(GG)
                    Minus1(I1)
                Next N
                NUpKoma = NUpKoma - NN
            Case 22    'UnDo   'A, AA, AAの代入
                NN = GetInt(GG) : LL = GetInt(GG)
                ' Entries are moved from the end downward so none is overwritten: with NUpKoma =
                ' 7, LL = 5, NN = 2, positions 7, 6, 5 move to 9, 8, 7 before 5 and 6 are
                ' refilled.
                For N = NUpKoma To LL Step -1
                    UpKoma(N + NN) = UpKoma(N)
                Next N
                For N = 1 To NN
                    I1 = GetInt(GG)
                    Plus1(I1)
                    UpKoma(LL) = I1
                    LL = LL + 1
                Next N
                NUpKoma = NUpKoma + NN
            Case 23
                NN = GetInt(GG) : LL = GetInt(GG)
                For N = NUpKoma To LL Step -1
                    UpKoma(N + NN) = UpKoma(N)
                Next N
                For N = 1 To NN
                    I1 = GetInt(GG)
                    Plus1(I1)
                    UpKoma(LL) = I1
                    LL = LL + 1
                Next N
                NUpKoma = NUpKoma + NN
                ' Case 23 also clears the grid block recorded with the entry and flags the data as
                ' changed.
                FillData(FormDataA(1).DataGridView1, NS, N1, NE, N2, "")
                FormDataA(1).ChangeF = True
            Case 24    'Undo   '未代入コマを仮表示から削除する  UpToUpK1
                NS = GetInt(GG) : NE = GetInt(GG)   '2010/2/22
                ' The row count is set back to NS, so the input position IB returns to just after
                ' it.
                NA = NS
                NN = GetInt(GG)
                For N = 1 To NN

                    I1 = GetInt(GG)
                    Minus1(I1)
                Next N
                NUpKoma = NUpKoma - NN
                FormDataA(1).IB = NA + 1
                FormDataA(1).ChangeF = True
                SetCellColor(NS + 1, NE, NormalCellForeColor)
            Case 25
                'UnDo: 'コマの代入取り消し
                LL = GetInt(GG) : I1 = GetInt(GG)
                ' Case 25 rolls back one added hour on day I1, and NHour as well when LL > 0.
                DayHour(I1) = DayHour(I1) - 1
                If LL > 0 Then NHour = NHour - 1
                RefreshJigen()
                ChangedNikkaF = True
                ' Returns early because only the hour layout changed; the full table redisplay
                ' below is skipped.
                Return
        End Select

        ' Every other case ends by redrawing all tables and marking the schedule as changed.
        DisplayAllTable()
        ChangedNikkaF = True

    End Sub

End Module
