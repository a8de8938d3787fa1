''' <summary>
''' Validates hand-entered koma rows and converts them into the shared parallel arrays, reporting
''' problems through SetError or LabelError and the shared OkF flag. TransTTD walks the new rows
''' NA+1..DNA block by block: GetQ gives a block's extra rows and GetU its hours. It fills the DA*,
''' DB* and DL* arrays and ties "+" blocks to their group top. It then calls SetDKS and queues each
''' group in UpKoma before committing NA = DNA. Class sets are stored as runs in the shared GC
''' table: SetGC turns the flags in CF into a start and end, and SetCGroup, SearchGC and SetDKS
''' depend on it, while CheckName validates new master names and seeds GC, SDS and SDK for them.
''' </summary>
Module TTD
    ''' <summary>
    ''' Messages passed as ErrorW to SetError and LabelError, shown beside the offending cell.
    ''' </summary>
    Private Const erNon = "名前が未登録です。"
    Private Const erNull = "未入力です。"
    Private Const erDbl = "同じ名前があります。"
    Private Const erDblT = "コマ内に同じ教師名があります。"
    Private Const erOut = "値が範囲外です。"
    Private Const erPos = "コマの位置が不適当です。"
    Private Const erDblC = "選択クラス名に同じ名前があります。"
    Private Const erDblR = "クラス名に同じ名前があります。"
    Private Const erDblRC = "同じクラス名があります。"
    Private Const erRevers = "昇順になっていません。"
    Private Const erNG = "無効です。"
    Private Const erCrs = "コース設定ができません。"
    Private Const erTTA = "『データの追加』ではコマの位置は指定できません。"
    Private Const erTop = "先頭コマは連結できません。"
    Private Const erLink = "時数の異なるコマは連結できません。"
    Private Const erOver = "連結時数が多過ぎます。"
    Private Const MessOrder = "［データ］-［コマデータの並べ替え］-［割付順］を実行してもいいですか？"

    ''' <summary>
    ''' Column roles as TransTTD reads them: 1 teacher, 2 subject, 3 class, 4 hours, 5 link name, 6
    ''' room, 7 room category, 8 placement.
    ''' </summary>
    Public Sub SetTTD()
        '通常データ欄の幅を決定する
        LenA(1) = LenT
        LenA(2) = LenS
        LenA(3) = LenC
        LenA(4) = 1
        LenA(5) = LenS
        LenA(6) = LenF
        LenA(7) = 4
        LenA(8) = 2
    End Sub

    ''' <summary>
    ''' Returns False as soon as a new block (rows after NA) matches an existing entry with the same
    ''' row count in every compared column, leaving the new block's first row in PA and the existing
    ''' one in PB. It returns True when nothing matches or there are no new rows.
    ''' </summary>
    Public Function CheckKomaData() As Boolean
        Dim WStr, WStr1 As String
        Dim WA, WAQ, WAS, WB, WBQ, WC, WCQ, I, J, K As Integer
        Dim WF As Boolean
        Dim OkTF As Boolean
        WA = NA + 1
        Do While WA <= DNA
            WAQ = GetQ(WA)
            ' When IVal reads a positive placement number, the placement is reduced for the first
            ' check below: with hours "1" it compares as empty, otherwise as "*", so "34" with
            ' hours "2" becomes "*".
            WStr = DataA(WA, 8)
            If IVal(WStr) > 0 Then
                If IVal(DataA(WA, 4)) = 1 Then
                    WStr = ""
                Else
                    WStr = "*"
                End If
            End If
            WF = False
            WB = 1
            Do While WB <= NA
                WC = WA
                WCQ = WB
                WBQ = DLQ(WB)
                WStr1 = DataA(WB, 8)
                ' Only candidates with the same row count and the same placement text are compared
                ' column by column.
                If WAQ = WBQ Then
                    If WStr = WStr1 Then
                        ' Column 4 (hours) is compared only when the existing placement begins
                        ' with "*"; otherwise rows differing only in hours still count as equal.
                        If Left(WStr1, 1) = "*" Then
                            OkTF = True
                        Else
                            OkTF = False
                        End If
                        WF = True
                        ' Walks WAQ + 1 row pairs in step; the first differing column ends the
                        ' comparison with WF False.
                        For J = 0 To WAQ
                            If DataA(WC, 1) <> DataA(WCQ, 1) Then
                                WF = False
                                Exit For
                            End If
                            If DataA(WC, 2) <> DataA(WCQ, 2) Then
                                WF = False
                                Exit For
                            End If
                            If DataA(WC, 3) <> DataA(WCQ, 3) Then
                                WF = False
                                Exit For
                            End If
                            If OkTF = True Then
                                If DataA(WC, 4) <> DataA(WCQ, 4) Then
                                    WF = False
                                    Exit For
                                End If
                            End If
                            If DataA(WC, 5) <> DataA(WCQ, 5) Then
                                WF = False
                                Exit For
                            End If
                            If DataA(WC, 6) <> DataA(WCQ, 6) Then
                                WF = False
                                Exit For
                            End If
                            If DataA(WC, 7) <> DataA(WCQ, 7) Then
                                WF = False
                                Exit For
                            End If
                            If DataA(WC, 8) <> DataA(WCQ, 8) Then
                                WF = False
                                Exit For
                            End If
                            WC = WC + 1
                            WCQ = WCQ + 1
                        Next
                        If WF = True Then
                            PA = WA
                            PB = WB
                            Return False
                        End If
                    End If
                End If
                ' DLQ of a group top spans its whole linked group, so this jumps to the next
                ' group's first row.
                WB = WB + WBQ + 1
            Loop
            WA = WA + WAQ + 1
        Loop
        Return True
    End Function

    ''' <summary>
    ''' Relies on state carried from block to block: Wtate and WXA describe the current link group
    ''' so that a following "+" block is checked against it. If any error was recorded, the list is
    ''' shown, OkF is False and NA and NFH stay unchanged; otherwise the groups are queued in UpKoma
    ''' and NA becomes DNA.
    ''' </summary>
    Public Sub TransTTD()
        '************************************
        '手入力データをコマデータに変換する
        '************************************
        Dim WI, WJ, WK As Integer
        Dim GLastNo As Integer
        Dim WStr As String
        Dim W, WLN, WQ As Integer
        Dim II, KQ, JJ, KK As Integer
        Dim WTno, WFno, WHno, WSno, WE As Integer
        Dim WCA, WCB, WHC, WS, WTop, Wtate, WXA As Integer
        Dim WBQ, WHFC As Integer

        '特別教室の分類別にコマ数の上限の一時格納
        Dim WFH(100), WFHC(50), LFHC(100), LFH(100) As Integer
        Dim WND, WND1 As Integer

        '特別教室の最大番号の一時格納
        Dim LastNFH As Integer

        ErrorClear()
        ' Rebuilds per-room category counts from the existing pairs: WFH(room) counts pairs per
        ' room and WFHC(pair) is the pair's ordinal within its room. Pairs (room 2),(room 3),(room
        ' 2) give WFH(2) = 2, WFH(3) = 1 and WFHC = 1, 1, 2.
        For WI = 1 To NFH
            WFno = HFNo(WI)
            WFH(WFno) = WFH(WFno) + 1
            WFHC(WI) = WFH(WFno)
        Next
        ' New pairs found below are appended after LastNFH; NFH takes this value only when the
        ' conversion succeeds.
        LastNFH = NFH

        '通常コマデータの変換
        WI = NA + 1
        Wtate = 0
        Do While WI <= DNA
            Dim WF As Boolean
            ' WBQ is the number of extra rows in the block; rows with an empty hours column belong
            ' to the row above them.
            WBQ = GetQ(WI)

            'コマ下限階層数の処理
            WStr = DataA(WI, 8)
            ' A block without "+" opens a new link group: DLQ spans the block, DLN counts linked
            ' blocks, and DLU holds the hours as a unit count or a fixed position.
            If Left(WStr, 1) <> "+" Then
                DLN(WI) = 0
                DLQ(WI) = WBQ
                WHFC = GetU(WI)
                ' Empty placement: the hours are separate units (DLU = hours), and later "+"
                ' blocks of this group must have the same hours.
                If Len(WStr) = 0 Then
                    WXA = 1
                    Wtate = 0
                    WK = WHFC
                    'コマの時数

                    DLH(WI) = 0
                    DLU(WI) = WHFC
                    DBH(WI) = 0
                    DBX(WI) = 0
                Else
                    ' Any placement text makes the hours one consecutive unit: DLU = 1, with DLH
                    ' and DBH holding the hours - 1 extra periods.
                    WXA = WHFC
                    Wtate = 1
                    WK = 1
                    DLH(WI) = WHFC - 1
                    DLU(WI) = 1
                    DBH(WI) = WHFC - 1
                    DBX(WI) = 0
                    ' "*" may carry a digit that GetX stores in DBX; otherwise a two-digit
                    ' day/hour position is expected.
                    If Left(WStr, 1) = "*" Then
                        DBX(WI) = GetX(WI)
                    ElseIf ModeNo = 3 Then
                        SetError(1, WI, 8, erTTA)
                    ElseIf Len(WStr) <> 2 Then
                        SetError(1, WI, 8, erOut)
                    Else
                        ' Tens digit is the day, ones digit the hour. With NHour = 6 and 3 hours,
                        ' "34" passes (4 + 3 = 7) and gives DLU = 3401, whose Mod 100 is still 1
                        ' unit; "35" fails with erPos because the block would run past the last
                        ' period.
                        W = CInt(Val(WStr))
                        WJ = W \ 10
                        WK = W Mod 10
                        If WJ < 1 Or WJ > NDay Or WK < 1 Or WK > NHour Then
                            SetError(1, WI, 8, erOut)
                        ElseIf WK + WHFC > NHour + 1 Then
                            SetError(1, WI, 8, erPos)
                        Else
                            DLU(WI) = W * 100 + 1
                        End If
                    End If
                End If

            Else
                '連コマ
                If WI = NA + 1 Then
                    ' The first new row has no preceding block to link to.
                    SetError(1, WI, 8, erTop)
                Else
                    ' Finds the group top: a continuation row has negative DBQ (offset to its
                    ' block's first row) and a linked block's first row has negative DLQ (offset
                    ' to the top), so two steps reach the top.
                    WTop = WI - 1
                    If DBQ(WTop) < 0 Then WTop = WTop + DBQ(WTop)
                    If DLQ(WTop) < 0 Then WTop = WTop + DLQ(WTop)

                    ' The top counts its linked blocks and extends its span; the linked block
                    ' stores the negated count and its negative offset back to the top.
                    DLN(WTop) = DLN(WTop) + 1
                    DLQ(WTop) = DLQ(WTop) + WBQ + 1
                    DLN(WI) = -DLN(WTop)
                    DLQ(WI) = WTop - WI
                    DLH(WI) = -WXA
                    DLU(WI) = 0
                    WHFC = GetU(WI)

                    ' Wtate and WXA still hold what the previous block set for this group; WXA
                    ' counts the group's units so far.
                    If Wtate = 0 Then
                        ' Separate-unit groups need equal hours in every linked block and at most
                        ' NHour blocks in total.
                        If DLU(WTop) <> WHFC Then SetError(1, WI, 8, erLink)
                        WXA = WXA + 1
                        If WXA > NHour Then SetError(1, WI, 8, erOver)
                        DLH(WTop) = DLH(WTop) + 1
                        DBH(WI) = 0
                        DBX(WI) = 0
                    Else
                        ' Hour digit of the top's fixed position, 0 when it had none (DLU 3401
                        ' gives 4, DLU 1 gives 0); the combined run of hours must still end by
                        ' NHour.
                        WK = DLU(WTop) \ 100 Mod 10
                        WXA = WXA + WHFC
                        If WK + WXA > NHour + 1 Then SetError(1, WI, 8, erOver)
                        DLH(WTop) = DLH(WTop) + WHFC
                        DBH(WI) = WHFC - 1

                        ' For a "+" row GetX reads the digit that follows the "+".
                        DBX(WI) = GetX(WI)
                    End If
                End If
            End If

            ' KK and JJ bound this block; WI is advanced row by row inside the loop below and ends
            ' at JJ + 1.
            KK = WI
            JJ = WI + WBQ

            For WS = 0 To WBQ
                '教師名の処理
                WStr = DataA(WI, 1)
                If WStr = "" Then
                    SetError(1, WI, 1, erNull)
                    WTno = 0
                Else
                    WTno = SearchT(WStr)
                    If WTno = 0 Then
                        SetError(1, WI, 1, erNon)
                    Else
                        ' Only earlier rows of the same block are checked for a repeated teacher.
                        For WJ = KK To WI - 1
                            If DataA(WJ, 1) = WStr Then
                                SetError(1, WI, 1, erDblT)
                                Exit For
                            End If
                        Next
                    End If
                End If

                '科目名の処理
                WStr = DataA(WI, 2)
                WSno = SearchS(WStr)
                If WSno = 0 Then SetError(1, WI, 2, erNon)

                '学級名の処理
                WStr = DataA(WI, 3)
                ' The class is required on the first row; an empty class on a later row keeps WE,
                ' WCA and WCB from the row above.
                If WS = 0 Then
                    If WStr = "" Then
                        SetError(1, WI, 3, erNull)
                        WCA = 0
                        WCB = 0
                    Else
                        SearchGC(WI, WE, WCA, WCB)
                    End If
                ElseIf WStr > "" Then
                    SearchGC(WI, WE, WCA, WCB)
                End If

                '連結の処理
                WStr = DataA(WI, 5)
                WLN = 0
                ' A link name belongs only on the first row of a multi-row block and is required
                ' there when WCA is positive; anywhere else any text is erNG.
                If WBQ > 0 And WS = 0 Then
                    If WStr = "" Then
                        If WCA > 0 Then SetError(1, WI, 5, erNull)
                    Else
                        WLN = SearchB(WStr)
                        If WLN = 0 Then SetError(1, WI, 5, erNon)
                    End If
                Else
                    If WStr > "" Then SetError(1, WI, 5, erNG)
                End If

                '教室名の処理
                WStr = DataA(WI, 6)
                WHC = 0
                ' Without a room the category column must be empty and WHC stays 0.
                If WStr = "" Then
                    WFno = 0
                    If DataA(WI, 7) > "" Then SetError(1, WI, 7, erNG)
                Else
                    WFno = SearchF(WStr)
                    If WFno = 0 Then
                        SetError(1, WI, 6, erNon)
                    Else
                        WStr = DataA(WI, 7)
                        If WStr > "" Then
                            WHno = SearchH(WStr)
                            If WHno = 0 Then
                                SetError(1, WI, 7, erNon)
                            Else
                                ' Searches existing and newly added pairs; when the loop runs to
                                ' the end WJ is LastNFH + 1, which marks the pair as new.
                                For WJ = 1 To LastNFH
                                    If HFNo(WJ) = WFno And HHNo(WJ) = WHno Then
                                        Exit For
                                    End If
                                Next
                                If WJ <= LastNFH Then
                                    WHC = WFHC(WJ)
                                Else
                                    ' A new room/category pair is numbered by how many categories
                                    ' its room already uses. These limits only record errors, and
                                    ' the pair is added only while the overall limit allows it.
                                    If LastNFH >= 50 Then
                                        SetError(1, WI, 7, "特別教室全体で使用している分類名の数が多過ぎます。")
                                    End If
                                    If WFH(WFno) >= 9 Then
                                        SetError(1, WI, 7, DataA(WI, 6) + "で使用している分類名の数が多過ぎます。")
                                    End If
                                    If LastNFH < 50 Then
                                        LastNFH = LastNFH + 1
                                        HFNo(LastNFH) = WFno
                                        HHNo(LastNFH) = WHno
                                        WFH(WFno) = WFH(WFno) + 1
                                        ' A room already using 2 categories gives the new pair WHC
                                        ' = 3.
                                        WHC = WFH(WFno)
                                        WFHC(LastNFH) = WHC
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                ' Every row stores its resolved indices; WE is the class code from SearchGC (class
                ' index, selection class + 1000, or 0 for "*").
                DAT(WI) = WTno
                DAS(WI) = WSno
                DAC(WI) = WE
                DAC1(WI) = WCA
                DAC2(WI) = WCB
                DAF(WI) = WFno
                DAE(WI) = WHC
                ' Only the first row carries block and link fields; other rows get DBQ = -WS, the
                ' offset back to the first row that the group-top search relies on.
                If WS = 0 Then
                    DBQ(WI) = WBQ
                    DBS(WI) = WLN
                Else
                    ' A placement is allowed only on the first row of a block.
                    If DataA(WI, 8) > "" Then SetError(1, WI, 8, erNG)

                    DBQ(WI) = -WS
                    DBS(WI) = WLN
                    DBH(WI) = 0
                    DBX(WI) = 0
                    DBC1(WI) = 0
                    DBC2(WI) = 0
                    DLN(WI) = 0
                    DLQ(WI) = 0
                    DLH(WI) = 0
                    DLU(WI) = 0
                End If
                WI = WI + 1
            Next
            ' Flags every class covered by any row of the block, through GC so selection-class
            ' runs expand to their member classes, and SetGC stores the set as the block's run in
            ' DBC1/DBC2. A "*" row adds nothing because its range is 0 to -1.
            Array.Clear(CF, 0, CF.Length)
            For WI = KK To JJ
                For WE = DAC1(WI) To DAC2(WI)
                    CF(GC(WE)) = True
                    'GC 学級の技術名に代わる付加情報
                    'CF 指定した学級の場合True
                Next
            Next
            SetGC(DBC1(KK), DBC2(KK))
            'DBC1 講座名集合

            If OkF = False Then Exit Sub
            ' Continues with the row after the block.
            WI = JJ + 1
        Loop
        ' A recorded error stops before SetDKS, UpKoma or NA are touched.
        If NError <> 0 Then
            ErrorShow()
            OkF = False
            Exit Sub
        End If

        ' Builds the subject-grouping runs for the new subjects and the new rows.
        SetDKS(NS, NA)

        '未代入コマ数の処理
        If OkF = False Then Exit Sub
        Dim OldNUpKoma As Integer
        Dim OneNUpKoma As Integer
        OldNUpKoma = 0
        OneNUpKoma = 0
        ' Visits group tops only: adding the group span DLQ to the loop variable, plus the For
        ' step, skips linked blocks and continuation rows. DLU Mod 100 is the unit count, so DLU 2
        ' adds 2 and DLU 3401 adds 1.
        For WI = NA + 1 To DNA
            WHFC = DLU(WI) Mod 100
            OneNUpKoma = OneNUpKoma + WHFC
            WBQ = DLQ(WI)
            WI = WI + WBQ
        Next
        ' The queue may hold at most 3000 entries, counting those already queued.
        If NUpKoma - OldNUpKoma + OneNUpKoma > 3000 Then
            MsgOkE("未代入コマの数が多過ぎます。")
            OkF = False
            Exit Sub
        End If
        Dim ResultST As String
        ResultST = ""
        WI = NA + 1
        ' Each group top is appended once per unit, and at least once since the test is at the
        ' loop end; ResultST collects the matching SetInt text for SetDo below.
        Do While WI <= DNA
            WHFC = DLU(WI) Mod 100
            Do
                NUpKoma = NUpKoma + 1
                UpKoma(NUpKoma) = WI
                WHFC = WHFC - 1
                ResultST = ResultST + SetInt(WI)
            Loop While WHFC > 0
            SetRank1(WI)
            WI = WI + DLQ(WI) + 1
        Loop
        ' Commits only when new rows exist: cells are recoloured, NA advances to DNA and the
        ' enlarged room/category table becomes permanent through NFH.
        If DNA > NA Then
            FormEditShow(1)
            '追加データの列幅などの設定
            FormDataA(1).IB = DNA + 1
            FormDataA(1).ChangeF = True
            SetCellColor(NA + 1, DNA, FixedCellForeColor)
            SetDo(34, 1, NA + 1, 1, DNA, 8, SetInt3(NA, DNA, OneNUpKoma) + ResultST, "", False)
            NA = DNA
            NFH = LastNFH
            DisplayAllTable()  '入力状況画面の表示

            ChangedBaseDataF = True
            ChangedNikkaF = True
        End If

        OkF = True
    End Sub
    ''' <summary>
    ''' Turns the flags in CF(1..NC) into a run CA..CB of GC entries that hold exactly the flagged
    ''' classes in ascending order; OkF is False only when GC is full. No flags give CA = 0, CB =
    ''' -1. Indices up to NC map to themselves, so a consecutive set such as 3,4,5 returns 3..5
    ''' directly, while other sets reuse a matching run from 101 upward or are appended after NCR.
    ''' </summary>
    Public Sub SetGC(ByRef CA As Integer, ByRef CB As Integer)
        Dim WI, WJ, WK As Integer
        Dim WKF As Boolean
        Dim KK(100) As Integer
        WJ = -1
        For WI = 1 To NC
            If CF(WI) = True Then
                WJ = WJ + 1
                KK(WJ) = WI
            End If
        Next
        ' Tests whether the set is consecutive; 3,5 fails because GC(4) is 4, not 5. An empty set
        ' has KK(0) = 0 and WJ = -1 and passes at once.
        WI = KK(0)
        WKF = True
        For WK = 1 To WJ
            If GC(WI + WK) <> KK(WK) Then
                WKF = False
                Exit For
            End If
        Next
        If WKF = False Then
            ' Searches the combined runs stored from index 101 for the same WJ + 1 classes in
            ' order.
            For WI = 101 To NCR - WJ
                WKF = True
                For WK = 0 To WJ
                    If GC(WI + WK) <> KK(WK) Then
                        WKF = False
                        Exit For
                    End If
                Next
                If WKF = True Then Exit For
            Next
            If WKF = False Then
                ' No match: the set is appended as a new run, and GC may grow only up to index
                ' 1100.
                WI = NCR + 1
                For WK = 0 To WJ
                    If NCR >= 1100 Then
                        MsgOkE("選択クラスで使用しているクラスの数が多過ぎます。")
                        OkF = False
                        Exit Sub
                    End If
                    NCR = NCR + 1
                    GC(NCR) = KK(WK)
                Next
            End If
        End If
        CA = WI
        CB = WI + WJ
        OkF = True
    End Sub

    ''' <summary>
    ''' Reads the first two characters as digits by subtracting the code of "0", removes them from
    ''' W, and sets OkF False when the day or hour is out of range. "35..." gives D = 3, H = 5 and
    ''' leaves the rest in W; a bad day stops before the hour is read.
    ''' </summary>
    Public Sub GetDH(ByRef W As String, ByRef D As Integer, ByRef H As Integer)
        'Wからコマの取り出し D日 H時
        '  W は5文字以上、 Wの先頭は時数にしておく
        Dim WK As String
        WK = Left(W, 2)
        W = Mid(W, 3)
        D = Asc(Left(WK, 1)) - 48
        If D < 1 Or D > NDay Then
            OkF = False
            Exit Sub
        End If
        H = Asc(Right(WK, 1)) - 48
        If H < 1 Or H > NHour Then
            OkF = False
            Exit Sub
        End If
        OkF = True
    End Sub

    ''' <summary>
    ''' Each subject after VNS gets a representative in SDS (SDK) shared by all subjects with the
    ''' same column 2 (column 3) text. Then each new row's classes are split by grouping into runs
    ''' from SetGC, and OkF False from SetGC stops the work.
    ''' </summary>
    Public Sub SetDKS(ByVal VNS As Integer, ByVal VNA As Integer)
        'DDS()登録 VNS～NS
        'DDK()登録 VNS～NS
        Dim WI As Integer
        Dim WStr As String
        Dim WI1, WI2 As Integer
        Dim WJ, WK, WKx As Integer
        Dim WS As Integer

        '指導教科資料の設定
        For WI = VNS + 1 To DNS
            ' The search from 1 ends at WI itself at the latest, giving the first subject with
            ' equal text; if subjects 2 and 7 share column 2, SDS(7) = SDS(2).
            SDS(WI) = WI
            WStr = DataS(WI, 2)
            If WStr > "" Then
                WJ = 0
                Do
                    WJ = WJ + 1
                Loop Until WStr = DataS(WJ, 2)
                SDS(WI) = SDS(WJ)
            End If

            WStr = DataS(WI, 3)
            If WStr = "" Then
                ' An empty column 3 means no grouping, which later yields an empty run.
                SDK(WI) = 0
            Else
                SDK(WI) = WI
                WJ = 0
                Do
                    WJ = WJ + 1
                Loop Until WStr = DataS(WJ, 3)
                SDK(WI) = SDK(WJ)
            End If
        Next

        '指導資料全体の設定
        For WI = VNA + 1 To DNA
            DDS(WI) = SDS(DAS(WI))
            DDK(WI) = SDK(DAS(WI))
        Next

        ' One block per pass: first the DSC runs of every row, then the DKC runs of the same rows.
        WI = VNA + 1
        Do While WI <= DNA
            WI1 = WI
            For WKx = 0 To DBQ(WI1)
                ' A row without a grouping gets the empty range 0..-1.
                If DDS(WI) = 0 Then
                    DSC1(WI) = 0
                    DSC2(WI) = -1
                Else
                    Array.Clear(CF, 0, CF.Length)
                    For WJ = DAC1(WI) To DAC2(WI)
                        ' A class is flagged unless an earlier row of the block with the same DDS
                        ' already covers it, so a shared class counts only for the first such row.
                        CheckDDS(WI1, WI - 1, WI, GC(WJ))
                    Next
                    SetGC(DSC1(WI), DSC2(WI))
                    If OkF = False Then Exit Sub
                End If
                WI = WI + 1
            Next
            WI = WI1
            For WKx = 0 To DBQ(WI1)
                If DDK(WI) = 0 Then
                    DKC1(WI) = 0
                    DKC2(WI) = -1
                Else
                    Array.Clear(CF, 0, CF.Length)
                    For WJ = DAC1(WI) To DAC2(WI)
                        CheckDDK(WI1, WI - 1, WI, GC(WJ))
                    Next
                    SetGC(DKC1(WI), DKC2(WI))
                    If OkF = False Then Exit Sub
                End If
                WI = WI + 1
            Next
        Loop
        OkF = True
    End Sub
    ''' <summary>
    ''' Sets CF(CA) unless one of rows IA..IB has the same DDS as row IPause and includes CA in its
    ''' class run; when IA &gt; IB nothing is checked and CA is flagged.
    ''' </summary>
    Private Sub CheckDDS(ByVal IA As Integer, ByVal IB As Integer, ByVal IPause As Integer, ByVal CA As Integer)

        'DDS()等の生成
        For WI As Integer = IA To IB
            If DDS(WI) = DDS(IPause) Then
                For WJ As Integer = DAC1(WI) To DAC2(WI)
                    If CA = GC(WJ) Then Exit Sub
                Next
            End If
        Next
        CF(CA) = True

    End Sub

    ''' <summary>
    ''' Same rule as CheckDDS, using DDK to decide which earlier rows count.
    ''' </summary>
    Private Sub CheckDDK(ByVal IA As Integer, ByVal IB As Integer, ByVal IPause As Integer, ByVal CA As Integer)

        'DDK()等の生成
        For WI As Integer = IA To IB
            If DDK(WI) = DDK(IPause) Then
                For WJ As Integer = DAC1(WI) To DAC2(WI)
                    If CA = GC(WJ) Then Exit Sub
                Next
            End If
        Next
        CF(CA) = True

    End Sub
#Region "  ExamName"

    ''' <summary>
    ''' Calls GetData for tables 1 to 4 in order.
    ''' </summary>
    Public Sub GetDataAll()
        For WTable As Integer = 1 To 4
            GetData(WTable)
        Next
    End Sub
    ''' <summary>
    ''' Checks the names added after the committed count of table FormNo (1 to 7): an empty name or
    ''' a name equal to any earlier entry, committed or new, is reported through LabelError.
    ''' Afterwards new classes get identity GC entries, new subjects default groupings, and new
    ''' selection classes their runs.
    ''' </summary>
    Public Sub CheckName(ByVal FormNo As Integer)
        Dim WI As Integer
        Select Case FormNo
            Case 1
                For WI = NT + 1 To DNT
                    Dim WH As String
                    Dim WJ As Integer
                    WH = TName(WI)
                    If WH = "" Then
                        LabelError(1, WI, 1, erNull)
                    Else
                        For WJ = 1 To WI - 1
                            If WH = TName(WJ) Then
                                LabelError(1, WI, 1, erDbl)
                                Exit For
                            End If
                        Next
                    End If
                Next
            Case 2
                For WI = NC + 1 To DNC
                    Dim WH As String
                    Dim WJ As Integer
                    WH = CName(WI)
                    If WH = "" Then
                        LabelError(2, WI, 1, erNull)
                    Else
                        For WJ = 1 To WI - 1
                            If WH = CName(WJ) Then
                                LabelError(2, WI, 1, erDbl)
                                Exit For
                            End If
                        Next
                        ' WJ equals WI only when the duplicate search ran to the end, so only
                        ' names without an earlier duplicate are checked against selection class
                        ' names.
                        If WJ = WI Then
                            For WJ = 1 To NR
                                If WH = RName(WJ) Then
                                    LabelError(2, WI, 1, erDblC)
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                Next
                ' New classes map to themselves in GC, which SetGC and the "-" range form in
                ' SetCGroup rely on.
                For WI = NC + 1 To DNC
                    GC(WI) = WI
                Next
            Case 3
                For WI = NF + 1 To DNF
                    Dim WH As String
                    Dim WJ As Integer
                    WH = FName(WI)
                    If WH = "" Then
                        LabelError(3, WI, 1, erNull)
                    Else
                        For WJ = 1 To WI - 1
                            If WH = FName(WJ) Then
                                LabelError(3, WI, 1, erDbl)
                                Exit For
                            End If
                        Next
                    End If
                Next
            Case 4 '科目名
                For WI = NS + 1 To DNS
                    Dim WH As String
                    Dim WJ As Integer
                    WH = SName(WI)
                    If WH = "" Then
                        LabelError(4, WI, 1, erNull)
                    Else
                        For WJ = 1 To WI - 1
                            If WH = SName(WJ) Then
                                LabelError(4, WI, 1, erDbl)
                                Exit For
                            End If
                        Next
                    End If
                Next
                For WI = NS + 1 To DNS
                    ' A new subject starts as its own representative with no column-3 grouping
                    ' until SetDKS recomputes both.
                    SDS(WI) = WI
                    SDK(WI) = 0
                Next
            Case 5
                For WI = NB + 1 To DNB
                    Dim WH As String
                    Dim WJ As Integer
                    WH = BName(WI)
                    If WH = "" Then
                        LabelError(5, WI, 1, erNull)
                    Else
                        For WJ = 1 To WI - 1
                            If WH = BName(WJ) Then
                                LabelError(5, WI, 1, erDbl)
                                Exit For
                            End If
                        Next
                    End If
                Next
            Case 6
                For WI = NR + 1 To DNR
                    Dim WH As String
                    Dim WJ As Integer
                    WH = RName(WI)
                    If WH = "" Then
                        LabelError(6, WI, 1, erNull)
                    Else
                        For WJ = 1 To WI - 1
                            If WH = RName(WJ) Then
                                LabelError(6, WI, 1, erDbl)
                                Exit For
                            End If
                        Next
                        ' Selection class names must also differ from every class name, including
                        ' uncommitted ones up to DNC.
                        If WJ = WI Then
                            For WJ = 1 To DNC
                                If WH = CName(WJ) Then
                                    LabelError(6, WI, 1, erDblR)
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                Next
                SetCGroup()
            Case 7 '分類
                For WI = NH + 1 To DNH
                    Dim WH As String
                    Dim WJ As Integer
                    WH = HName(WI)
                    If WH = "" Then
                        LabelError(7, WI, 1, erNull)
                    Else
                        For WJ = 1 To WI - 1
                            If WH = HName(WJ) Then
                                LabelError(7, WI, 1, erDbl)
                                Exit For
                            End If
                        Next
                    End If
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Resolves the member classes of each new selection class into the run RC1..RC2 that SearchGC
    ''' returns for rows naming it. Column 3 "-" means a range from column 2 to column 4; otherwise
    ''' columns 2 up to the last filled one list the classes.
    ''' </summary>
    Public Sub SetCGroup()
        Dim WI, WJ, WK, I, J, K, N, W1, W2 As Integer
        Dim WStr As String
        ' Combined runs start at 101, above the identity part of GC.
        If NCR = 0 Then NCR = 100
        For WI = NR + 1 To DNR
            ' Finds the last filled column from 14 down; it stops at 3 when columns 4 to 14 are
            ' empty, so DRC(WI, 0) is never below 3.
            WJ = 14
            Do
                If DataR(WI, WJ) > "" Then Exit Do
                WJ = WJ - 1
            Loop Until WJ < 4
            DRC(WI, 0) = WJ
            For WJ = 2 To DRC(WI, 0)
                DRC(WI, WJ) = SearchC(DataR(WI, WJ))
            Next
            ' Range form: class indices serve directly as the run because GC(i) = i, so a start
            ' with index 2 and an end with index 5 give RC1 = 2, RC2 = 5. The end must have the
            ' higher index.
            If DataR(WI, 3) = "-" Then
                WStr = DataR(WI, 2)
                If Len(WStr) = 0 Then
                    LabelError(6, WI, 2, erNull)
                    W1 = 0
                Else
                    W1 = DRC(WI, 2)
                    If W1 = 0 Then LabelError(6, WI, 2, erNon)
                End If
                WStr = DataR(WI, 4)
                If Len(WStr) = 0 Then
                    LabelError(6, WI, 4, erNull)
                    W2 = 0
                Else
                    W2 = DRC(WI, 4)
                    If W2 = 0 Then LabelError(6, WI, 4, erNon)
                    If W2 <= W1 Then LabelError(6, WI, 4, erRevers)
                End If
                For WJ = 5 To DRC(WI, 0)
                    WStr = DataR(WI, WJ)
                    If WStr > "" Then LabelError(6, WI, WJ, erNG)
                Next
                RC1(WI) = W1
                RC2(WI) = W2
            Else
                ' List form: CF collects the listed classes, a repeat is reported, and SetGC
                ' stores or reuses an ascending run.
                Array.Clear(CF, 0, CF.Length)
                For WJ = 2 To DRC(WI, 0)
                    WStr = DataR(WI, WJ)
                    If WStr = "" Then
                        LabelError(6, WI, WJ, erNull)
                    Else
                        K = DRC(WI, WJ)
                        If K = 0 Then
                            LabelError(6, WI, WJ, erNon)
                        ElseIf CF(K) = True Then
                            LabelError(6, WI, WJ, erDblRC)
                        Else
                            CF(K) = True
                        End If
                    End If
                Next
                SetGC(W1, W2)
                RC1(WI) = W1
                RC2(WI) = W2
            End If

        Next
    End Sub

    ''' <summary>
    ''' Counts every error but writes text only for the first ten, taking the header and cell value
    ''' from FormLabelAppend's grid; the eleventh adds an ellipsis line and later ones are only
    ''' counted.
    ''' </summary>
    Private Sub LabelError(ByVal QW As Integer, ByVal I As Integer, ByVal J As Integer, ByVal ErrorW As String)
        Dim fla As FormLabelAppend
        NError = NError + 1
        If NError < 11 Then
            fla = FormLabelAppend
            LabelErrorW = LabelErrorW + " NO." + UInt(I, 4) + " " + UStr("〔" + CStr(fla.DataGridView1.Columns(J - 1).HeaderCell.Value) + "〕", 14) + UStr(CStr(fla.DataGridView1.Rows(I - 1).Cells(J - 1).Value), 12) + ErrorW + vbCrLf
            fla = Nothing
        ElseIf NError = 11 Then
            LabelErrorW = LabelErrorW + "･･･" + vbCrLf
        End If
    End Sub

    ''' <summary>
    ''' Reads column 3 of row I. A class name gives its index for C, CA and CB; otherwise a
    ''' selection class gives C = index + 1000 and the run stored by SetCGroup. An unknown name is
    ''' reported and ends with C = 1000 and RC1(0), RC2(0).
    ''' </summary>
    Private Sub SearchGC(ByVal I As Integer, ByRef C As Integer, ByRef CA As Integer, ByRef CB As Integer)

        'C クラス・技術名を示す:
        'CA クラス:CA=C=0のときは技術科
        'CB CA=-1のときは *指定
        'No.7 C,DACが同じ技術科の時 CA=CB=0
        'No.7 C,DACが*指定の時 CA=0 CB=-1
        Dim WI, WStr As String
        Dim WB As Integer
        WStr = DataA(I, 3)
        If WStr = "*" Then
            C = 0
            CA = 0
            CB = -1
        Else
            C = SearchC(WStr)
            CA = C
            CB = C
            If C = 0 Then
                WB = SearchR(WStr)
                If WB = 0 Then SetError(1, I, 3, erNon)
                C = WB + 1000
                CA = RC1(WB)
                CB = RC2(WB)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Linear search over committed entries 1..NC returning the first match or 0; the other Search
    ''' functions work the same way on their own tables.
    ''' </summary>
    Public Function SearchC(ByVal A As String) As Integer
        Dim I As Integer
        For I = 1 To NC
            If CName(I) = A Then
                Return I
            End If
        Next
        Return 0
    End Function

    Public Function SearchF(ByVal A As String) As Integer
        Dim I As Integer
        For I = 1 To NF
            If FName(I) = A Then
                Return I
            End If
        Next
        Return 0
    End Function

    Public Function SearchH(ByVal A As String) As Integer
        Dim I As Integer
        For I = 1 To NH
            If HName(I) = A Then
                Return I
            End If
        Next
        Return 0
    End Function

    Public Function SearchR(ByVal A As String) As Integer
        Dim I As Integer
        For I = 1 To NR
            If RName(I) = A Then
                Return I
            End If
        Next
        Return 0
    End Function

    Public Function SearchS(ByVal A As String) As Integer
        Dim I As Integer
        For I = 1 To NS
            If SName(I) = A Then
                Return I
            End If
        Next
        Return 0
    End Function

    Public Function SearchB(ByVal A As String) As Integer
        Dim I As Integer
        For I = 1 To NB
            If BName(I) = A Then
                Return I
            End If
        Next
        Return 0
    End Function

    Public Function SearchT(ByVal A As String) As Integer
        Dim I As Integer
        For I = 1 To NT
            If TName(I) = A Then
                Return I
            End If
        Next
        Return 0
    End Function

    Private Function GetT(ByVal I As Integer) As Integer
        Dim W As String
        Dim WI As Integer
        W = DataA(I, 1)
        If W = "" Then
            SetError(1, I, 1, erNull)
            Return 0
        End If
        WI = SearchT(W)
        If WI = 0 Then
            SetError(1, I, 1, erNon)
        End If
        Return WI
    End Function

    Private Function GetQ(ByVal I As Integer) As Integer
        Dim WJ, J As Integer
        WJ = 0
        For J = I + 1 To DNA
            If DataA(J, 4) > "" Then Exit For
            WJ = WJ + 1
        Next
        Return WJ
    End Function

    Private Function GetLQ(ByVal I As Integer) As Integer
        Dim WJ, K As Integer
        WJ = 0
        Do
            For K = I + 1 To DNA
                If DataA(K, 4) > "" Then Exit For
                WJ = WJ + 1
            Next
            If K > DNA Then
                Exit Do 'J.も+となる
            ElseIf Left(DataA(K, 8), 1) <> "+" Then
                Exit Do 'J.も+とならないから探索終了
            End If
            WJ = WJ + 1
            I = K
        Loop
        Return WJ
    End Function

    ''' <summary>
    ''' Accepts one or two digit characters and returns their value, "05" giving 5; empty, longer or
    ''' non-digit input is reported as erOut and returns 0, and "0" returns 0 without error.
    ''' </summary>
    Private Function GetU(ByVal I As Integer) As Integer
        Dim WStr, W As String
        Dim WI As Integer
        WStr = DataA(I, 4)
        WI = Len(WStr)
        If WI = 0 Or WI > 2 Then
            SetError(1, I, 4, erOut)
            Return 0
        End If
        W = ""
        For J As Integer = 1 To WI
            Dim W1 As String
            W1 = Mid(WStr, J, 1)
            If W1 < "0" Or W1 > "9" Then
                SetError(1, I, 4, erOut)
                Return 0
            End If
            W = W + W1
        Next
        Return CInt(Val(W))
    End Function

    ''' <summary>
    ''' Drops the leading "*" or "+" and returns the next single digit, which must lie from 1 to
    ''' NHour - 1; nothing after it returns 0 without error. With NHour = 6, "*3" gives 3 and "*7"
    ''' is reported.
    ''' </summary>
    Private Function GetX(ByVal I As Integer) As Integer
        Dim WStr As String
        Dim W As Integer
        WStr = DataA(I, 8)
        WStr = Mid(WStr, 2)
        Select Case Len(WStr)
            Case 0
                Return 0
            Case 1
                W = CInt(Val(WStr))
                If W < 1 Or W > NHour - 1 Then
                    SetError(1, I, 8, erOut)
                    Return 0
                End If
                Return W
            Case Else
                SetError(1, I, 8, erOut)
                Return 0
        End Select
    End Function

    Private Function SearchSenC(ByVal A As String) As Integer
        '選択クラスの探索
        SearchSenC = SearchC(A)
        If SearchSenC = 0 Then
            SearchSenC = SearchR(A)
            If SearchSenC > 0 Then SearchSenC = 500 + SearchSenC
        End If
    End Function

    Private Sub ErrorClear()
        '該当するエラーの表示を消去する
        NError = 0
        FormDataError.Close()
    End Sub

    Private Sub SetError(ByVal QW As Integer, ByVal I As Integer, ByVal J As Integer, ByVal ErrorW As String)
        Dim WData As FormData
        Dim WStr As String
        NError = NError + 1
        WData = FormDataA(QW)
        WStr = UStr(WData.Text, 12) + " NO." + UInt(I, 4) + " " + UStr("〔" + CStr(WData.DataGridView1.Columns(J - 1).HeaderCell.Value) + "〕", 14) + UStr(CStr(WData.DataGridView1.Rows(I - 1).Cells(J - 1).Value), 12) + ErrorW
        WData = Nothing

        FormDataError.List1.Items.Add(WStr)
        If NError <= 1000 Then
            DataError(NError, 0) = QW
            DataError(NError, 1) = I
            DataError(NError, 2) = J
        End If
    End Sub

    ''' <summary>
    ''' Str puts a leading space before a positive number, which Mid(..., 2) removes.
    ''' </summary>
    Private Sub ErrorShow()
        FormDataError.Show()
        MsgOkE("データに" + Mid(Str(NError), 2) + "個の誤りがありました。")
    End Sub
#End Region
End Module
