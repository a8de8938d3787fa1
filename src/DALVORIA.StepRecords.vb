' Replays one stored edit record against the module's shared tables and lists. ReDoM fetches a
' record through GetDo, then reads its values one after another from the record text PStr, so each
' case must read them in the same order and count they were written. The opcode PW picks the case.
' Most cases finish by redrawing with DisplayAllTable and setting ChangedNikkaF. SetDoM stores a
' record with its opcode offset by 10, and MessResult builds the result message.
Option Strict Off
Option Explicit On
Partial Module DALVORIA

    Public Sub ReDoM(ByVal PW As Integer)
        Dim PStr, POStr As String
        Dim Num, Ju, Su, Ku, R, N, q, Day, sN, NG, WN, WD, MM, i, j, CF As Integer
        Dim SW As Boolean

        PStr = ""
        POStr = ""
        ' PStr and POStr start empty, so a record that fills neither leaves nothing for the later
        ' GetInt reads.
        Call GetDo(Num, q, Ju, Su, Ku, PStr, POStr, SW)

        Select Case PW 'DoW4の場合、受け入れたときに呼ばれる
            Case 1 '駒移動
                NG = GetInt(PStr)
                Call GetInt3(PStr, R, Day, sN)
                Call PullUp(R, Day, sN)
                ' These two values are read only to move past them, so the NG entries that follow
                ' line up.
                i = GetInt(PStr)
                i = GetInt(PStr)
                For j = 1 To NG
                    Call GetInt3(PStr, R, Day, sN)
                    MM = GetInt(PStr)
                    ' Each entry holds a row, day and slot, then MM, then a sign flag: a negative
                    ' flag calls PullUp and any other value calls PushDown with MM.
                    If GetInt(PStr) < 0 Then Call PullUp(R, Day, sN) Else Call PushDown(R, Day, sN, MM)
                Next j
            Case 2
                NG = GetInt(PStr)
                i = GetInt(PStr)
                Call DeleteKoma(i)
                Call GetInt3(PStr, R, Day, sN)
                i = GetInt(PStr)
                i = GetInt(PStr)
                For j = 1 To NG
                    Call GetInt3(PStr, R, Day, sN)
                    MM = GetInt(PStr)
                    If GetInt(PStr) < 0 Then Call PullUp(R, Day, sN) Else Call PushDown(R, Day, sN, MM)
                Next j
            Case 3 '消去手
                Call GetInt3(PStr, R, Day, sN)
                i = GetInt(PStr)
                Call DeleteKoma(i)
                ' MM is never read in this case, so it keeps its initial 0 and PushDown receives
                ' 0.
                Call PushDown(R, Day, sN, MM)
            Case 4 '上げ続き
                NG = GetInt(PStr)
                For j = 1 To NG
                    Call GetInt3(PStr, R, Day, sN)
                    ' Each row is appended at the end of UpKoma, so NUpKoma always counts the
                    ' filled entries.
                    NUpKoma = NUpKoma + 1
                    UpKoma(NUpKoma) = R
                    Call PullUp(R, Day, sN)
                Next j
            Case 5, 6 '固定
                NG = GetInt(PStr)
                For j = 1 To NG
                    Call GetInt3(PStr, R, Day, sN)
                    Call ChangeFix(R, Day, sN)
                Next j
            Case 7, 8  '可外し
                NG = GetInt(PStr)
                For j = 1 To NG
                    Call GetInt3(PStr, R, Day, sN)
                    Call ChangeFlex(R, Day, sN)
                Next j
            Case 9, 10  '指定変更
                i = GetInt(PStr)
                NG = GetInt(PStr)
                For j = 1 To NG
                    Call GetInt3(PStr, CF, Day, sN)
                    Select Case i
                        Case 1 'TTable
                            ' Toggles the cell: -1 becomes 0, and any other value becomes -1.
                            If TTable(CF, Day, sN) = -1 Then TTable(CF, Day, sN) = 0 Else TTable(CF, Day, sN) = -1
                        Case 2 'CTable
                            If CTable(CF, Day, sN) = -1 Then CTable(CF, Day, sN) = 0 Else CTable(CF, Day, sN) = -1
                        Case 3
                            ' x becomes -x-1, for example 2 becomes -3 and -3 becomes 2, so
                            ' applying it twice restores the value.
                            FTable(CF, Day, sN) = -FTable(CF, Day, sN) - 1
                    End Select
                Next j
            Case 11 '良指定追加
                NG = GetInt(PStr)
                For j = 1 To NG
                    Call GetInt3(PStr, Ku, Day, sN)
                    TKTable(Ku, Day, sN) = 1
                Next j
            Case 12 '良指定削除
                NG = GetInt(PStr)
                For j = 1 To NG
                    Call GetInt3(PStr, Ku, Day, sN)
                    TKTable(Ku, Day, sN) = 0
                Next j
            Case 13
                NG = GetInt(PStr)
                For j = 1 To NG
                    Call GetInt4(PStr, Ku, Day, sN, WN)
                    Call DownKan1(Ku, Day, sN, WN)
                Next j
            Case 14
                NG = GetInt(PStr)
                For j = 1 To NG
                    Call GetInt4(PStr, Ku, Day, sN, WN)
                    Call UpKan1(Ku, Day, sN, WN)
                Next j
            Case 15
                R = GetInt(PStr)
                Call Plus1(R)
                NUpKoma = NUpKoma + 1
                UpKoma(NUpKoma) = R
            Case 16
                Call GetInt4(PStr, R, Day, sN, WD)
                Call PullUp(R, Day, sN)
            Case 18 '上に挿入２
                ' The first pair gives the entry count and one day shared by every entry; each
                ' entry then gives only a row and slot, and PushDown gets MM as 0.
                Call GetInt2(PStr, NG, Day)
                For i = 1 To NG
                    Call GetInt2(PStr, R, sN)
                    Call PushDown(R, Day, sN, 0)
                    Call Plus1(R)
                Next i
                NG = GetInt(PStr)
                For i = 1 To NG
                    R = GetInt(PStr)
                    NUpKoma = NUpKoma + 1
                    UpKoma(NUpKoma) = R
                    Call Plus1(R)
                Next i

            Case 21, 26 '検索結果上げ続き
                NG = GetInt(PStr)
                For i = 1 To NG
                    R = GetInt(PStr)
                    Call Plus1(R)
                    NUpKoma = NUpKoma + 1
                    UpKoma(NUpKoma) = R
                Next i
            Case 22 '上にまた挿入
                NG = GetInt(PStr)
                Ju = GetInt(PStr)
                For i = 1 To NG
                    R = GetInt(PStr)
                    Call Minus1(R)
                Next i
                ' Removes NG entries starting at position Ju by shifting the tail down. For
                ' example, with NUpKoma=5, Ju=2 and NG=2, entries 4 and 5 move to 2 and 3, and the
                ' count becomes 3.
                For i = Ju + NG To NUpKoma
                    UpKoma(i - NG) = UpKoma(i)
                Next i
                NUpKoma = NUpKoma - NG
            Case 23 '上にまた挿入２
                NG = GetInt(PStr)
                i = GetInt(PStr)
                ' Same shift as case 22, but the start position comes from the record and the rows
                ' are read after the shift.
                For j = i + NG To NUpKoma
                    UpKoma(j - NG) = UpKoma(j)
                Next j
                For j = 1 To NG
                    N = GetInt(PStr)
                    Call Minus1(N)
                Next j
                NUpKoma = NUpKoma - NG
                ' Writes POStr back into the grid of form Num, using the block fields that GetDo
                ' returned.
                Call SetBlockData(FormDataA(Num).DataGridView1, q, Ju, Su, Ku, POStr)
                FormDataA(Num).ChangeF = True
            Case 24 '日数変更
                ' q and Su read here replace the values GetDo returned; Su also becomes NA, and IB
                ' is set to one more than NA.
                q = GetInt(PStr)
                Su = GetInt(PStr)
                NA = Su
                NG = GetInt(PStr)
                For i = 1 To NG
                    N = GetInt(PStr)
                    Call Plus1(N)
                    NUpKoma = NUpKoma + 1
                    UpKoma(NUpKoma) = N
                Next i
                FormDataA(1).IB = NA + 1
                FormDataA(1).ChangeF = True
                Call SetCellColor(q + 1, Su, FixedCellForeColor)
            Case 25 '夜勤変更
                Ju = GetInt(PStr)
                R = GetInt(PStr)
                DayHour(R) = DayHour(R) + 1
                ' NHour only grows when the stored Ju is positive, while DayHour(R) grows every
                ' time.
                If Ju > 0 Then NHour = NHour + 1
                Call RefreshJigen()
                ChangedNikkaF = True
                ' Leaves before the common redraw, because RefreshJigen already refreshes the
                ' display for this case.
                Exit Sub
        End Select
        Call DisplayAllTable()
        ChangedNikkaF = True
    End Sub

    Public Sub SetDoM(ByVal P As Integer, ByVal A As String)
        ' Records are stored with opcode P+10 and with zero, empty and False for the other fields.
        Call SetDo(P + 10, 0, 0, 0, 0, 0, A, "", False)
        ChangedNikkaF = True
    End Sub

    Private Sub MessResult(ByVal ModifyNo As Integer)
        Dim s As String
        s = "割付条件" + KNum(ParaP) + "で" + WM(ModifyNo)
        ' When SuggestedF is off, the text goes to the main status bar; otherwise it is passed to
        ' SetMess.
        If Not SuggestedF Then
            s = s + "しました。"
            FormMain.ToolStripStatusLabel1.Text = s
        Else
            s = s + "候補を検索しました。"
            SetMess(s)
        End If

    End Sub

End Module
