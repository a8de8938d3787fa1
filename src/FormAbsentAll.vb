' Lists every stored absence notice in a grid and applies the chosen ones to the per-teacher
' timetable. LoadAbsAll fills the Abs table from AbsAll.dat, skipping notices that end before the
' first planned day, and records each row's file position in ViewNo. LoadAbsState must run after
' it, because it marks rows as processed by matching the numbers in AbsState.dat against ViewNo.
' Accepting a notice goes through Absent, which walks the notice's days and hours and updates
' TKTable through SetAbs or ResetAbs, then flags the row in State. ChangedF holds back writing
' AbsState.dat until the form closes or a cleanup runs.
Imports System.IO

Partial Public Class FormAbsentAll
    Private Const MView = 300               '最大表示件数
    Private Const NJD = 6                   'データフィールド数
    Private NData As Integer                '全データ数
    Private NView As Integer                '表示データ数
    Private ChangedF As Boolean             '変更の有無
    ''' <summary>
    ''' Indexed (row, field). Rows 1 to NView hold the shown notices, and row 0 is scratch space
    ''' used by ClipAbs. Fields 0 to NJD follow the j* constants below.
    ''' </summary>
    Private Abs(MView, NJD) As Integer      '不在届データ
    Private Const jTeacher = 0              '教師Ｎｏ
    Private Const jDayS = 1                 '期間開始日
    Private Const jHourS = 2                '期間開始時限
    Private Const jDayE = 3                 '期間終了日
    Private Const jHourE = 4                '期間終了時限
    Private Const jReason = 5               '事由Ｎｏ
    Private Const jDay = 6                  '提出日
    ''' <summary>
    ''' Holds 1 once a row's notice has been applied by Absent or read back from AbsState.dat, and 0
    ''' otherwise. It also indexes Process for the status column.
    ''' </summary>
    Private State(MView) As Integer         'データの状態
    ''' <summary>
    ''' Maps a 1-based grid row to the notice's 1-based record position in AbsAll.dat, which is the
    ''' number AbsState.dat stores. The two differ when earlier records were skipped at load.
    ''' </summary>
    Private ViewNo(MView) As Integer        '順位とデータ順位の対応表
    Private Const NJV = 5                   '表示項目数
    ''' <summary>
    ''' Character widths per display item: index 0 is the row header and 1 to 5 are the grid
    ''' columns.
    ''' </summary>
    Private LL() As Integer = {4, LenT, 30, 6, 10, 4}    '文字枠
    Private Header() As String = {"   NO", "教師", "不在期間", "事由", "提出日", "状態"}
    Private Process() As String = {"", "済"}

    Private Sub FormAbsentAll_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim I As Integer

        '全ての不在届を読み込む
        LoadAbsAll()
        ' Must follow LoadAbsAll, since it matches saved numbers against the ViewNo values that
        ' LoadAbsAll sets.
        LoadAbsState()

        '変更なし
        ChangedF = False

        'ボタン類の設定
        If NView > 0 Then
            DataGridView1.Enabled = True
            btnSet.Enabled = True
        Else
            DataGridView1.Enabled = False
            btnSet.Enabled = False
        End If

        ' NData counts every record read, including skipped ones, so copying stays available even
        ' when no row is shown; ClipAbs reads the file itself.
        If NData > 0 Then
            btnClip.Enabled = True         'クリップボードコピー
            btnClean.Enabled = False       'クリーン無効（常に無効に見せている）
        Else
            btnClip.Enabled = False
            btnClean.Enabled = False
        End If

        '表の初期設定
        With DataGridView1
            VBAll.SetDGVStyle(DataGridView1)

            .ColumnCount = 5
            .TopLeftHeaderCell.Value = Header(0)
            ' A saved width takes precedence; the default is (4 + 5) character widths plus 2
            ' pixels.
            .RowHeadersWidth = VBAll.GetKeyInt(Name, "ColWidth0", (LL(0) + 5) * CharWidth + 2)
            For I = 1 To NJV
                .Columns(I - 1).HeaderCell.Value = Header(I)
                .Columns(I - 1).SortMode = DataGridViewColumnSortMode.NotSortable
                ' Str gives a leading space for positive numbers and Mid(...,2) drops it, so I = 1
                ' gives the key "ColWidth1".
                .Columns(I - 1).Width = _
                    VBAll.GetKeyInt(Name, "ColWidth" & Mid(Str(I), 2), VBAll.GetCellWidth(Header(I), LL(I) + 4))
            Next
        End With
        Width = VBAll.GetFormWidth(DataGridView1)
        VBAll.LoadForm(Me, Nothing)
        SetData()
        DataGridView1.Select()
    End Sub

    Private Sub FormAbsentAll_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F1 Then
            Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, "不在届.htm#all")
        End If
    End Sub

    Private Sub FormAbsentAll_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        '表データの保存
        If ChangedF Then
            SaveAbsState()
            ChangedF = False
        End If

        'フォーム位置の保存
        VBAll.SaveForm(Me, Nothing)
        'フォームの項目幅の保存
        VBAll.SetKeyInt(Name, "ColWidth0", DataGridView1.RowHeadersWidth)
        Dim I As Integer
        For I = 1 To NJV
            VBAll.SetKeyInt(Name, "ColWidth" & Mid(Str(I), 2), DataGridView1.Columns(I - 1).Width)
        Next
    End Sub

    Private Sub DataGridView1_MouseDown(sender As Object, eventArgs As MouseEventArgs) Handles DataGridView1.MouseDown

        Dim pnt_X As Integer = eventArgs.X, pnt_Y As Integer = eventArgs.Y
        With DataGridView1
            If pnt_X < .RowHeadersWidth Then
                .SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
            ElseIf pnt_Y < .ColumnHeadersHeight Then
                .SelectionMode = DataGridViewSelectionMode.ColumnHeaderSelect
                ' In column-header mode a click can leave no cell selected, so the current cell is
                ' selected to keep a selection in place.
                If .GetCellCount(DataGridViewElementStates.Selected) = 0 Then
                    .CurrentCell.Selected = True
                End If
            End If
        End With

        SetCellPos(DataGridView1, pnt_X, pnt_Y)
    End Sub

    Private Sub DataGridView1_DoubleClick(eventSender As System.Object, eventArgs As System.EventArgs) Handles DataGridView1.DoubleClick
        Dim I As Integer, T As Integer
        ' Only the teacher column reacts; the row index plus 1 gives the Abs row.
        If DataGridView1.CurrentCell.ColumnIndex = 0 Then
            I = DataGridView1.CurrentCell.RowIndex + 1
            T = Abs(I, jTeacher)
            ' An already loaded teacher form only has its combo box moved to this teacher;
            ' otherwise PosT is set before the form is shown.
            If FormModifyT.LoadF Then
                FormModifyT.Combo1.SelectedIndex = TP(T) - 1
            Else
                PosT = T
                FormModifyT.Show()
            End If
        End If
    End Sub

    Private Sub btnSet_Click(sender As System.Object, e As System.EventArgs) Handles btnSet.Click
        Dim JS As Integer, JE As Integer, IT As Integer, ET As Integer
        GetSelectCells(DataGridView1, JS, IT, JE, ET)

        Dim N As Integer
        ' A selection spanning columns 1 through 5 counts as whole rows, and rows JS to JE are
        ' accepted even if already marked. Any other selection accepts every row whose State is
        ' still 0.
        If IT = 1 And ET = 5 Then
            Select Case MsgOKCancel("選択した不在届を受付します。")
                Case vbCancel : Exit Sub
            End Select
            '全不在届の登録
            N = 0
            For I As Integer = JS To JE
                Absent(I)
                ' Column 4 is the status column, set to the processed mark.
                DataGridView1.Rows(I - 1).Cells(4).Value = Process(1)
                N += 1
            Next
        Else
            Select Case MsgOKCancel("未処理の不在届を受付します。")
                Case vbCancel : Exit Sub
            End Select
            '変更していない不在届の登録
            N = 0
            For I As Integer = 1 To NView
                If State(I) = 0 Then
                    Absent(I)
                    DataGridView1.Rows(I - 1).Cells(4).Value = Process(1)
                    N += 1
                End If
            Next
        End If

        ' After the timetable changes the display is refreshed, ChangedNikkaF flags the timetable
        ' change, and ChangedF defers writing the state file.
        ResetDo()
        DisplayAllTable()
        ChangedNikkaF = True
        ChangedF = True
        MsgOkI(N.ToString & "件の不在届を受付しました。")
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub btnClip_Click(sender As System.Object, e As System.EventArgs) Handles btnClip.Click
        ClipAbs()
    End Sub

    Private Sub btnClean_Click(sender As System.Object, e As System.EventArgs) Handles btnClean.Click

        Select Case MsgYesNo("本日以前の不在届を消去しますか？" & vbCr & vbLf & _
                             "【注意】作業はほぼ瞬時に終了しますが、" & _
                             "作業中に提出された不在届は無効になります。")
            Case vbYes
                ' Pending marks are saved first so that LoadAbsState, run just after, sees the
                ' acceptances made in this session.
                If ChangedF Then
                    SaveAbsState()
                    ChangedF = False
                End If
                LoadAbsAll()
                LoadAbsState()
                ' SaveAbsAll rewrites the file with only the kept rows and resets ViewNo(I) to I,
                ' so SaveAbsState must come after it to write numbers that match the new record
                ' positions.
                SaveAbsAll()
                SaveAbsState()
                SetData()
                MsgOkI("作業は終了しました。")
        End Select
    End Sub

    Private Sub btnCond_Click(sender As System.Object, e As System.EventArgs) Handles btnCond.Click
        FormAbsentCond.ShowDialog()
    End Sub

    Private Sub Absent(ByVal I As Integer)
        Dim T As Integer, DS As Integer, DE As Integer
        T = Abs(I, jTeacher)            '教師
        DS = Abs(I, jDayS)              '期間開始日
        DE = Abs(I, jDayE)              '期間終了日
        For D = DS To DE
            Dim S As Integer            '取消された時限数
            If D < EPlan(1) Or EPlan(NDay) < D Then
                '休日の不在届は無視する
                S += 1
            Else
                For ID As Integer = 1 To NDay
                    If EPlan(ID) = D Then
                        '不在届が有る場合の処理
                        If Abs(I, jReason) > 0 Then
                            '不在届が有は未定から休み
                            If DS = DE Then
                                SetAbs(T, ID, Abs(I, jHourS), Abs(I, jHourE))
                            ElseIf D = DS Then
                                SetAbs(T, ID, Abs(I, jHourS), NHour)
                            ElseIf D = DE Then
                                SetAbs(T, ID, 1, Abs(I, jHourE))
                            Else
                                SetAbs(T, ID, 1, NHour)
                            End If
                        Else
                            '不在届が無は休みから未定
                            If DS = DE Then
                                ResetAbs(T, ID, Abs(I, jHourS), Abs(I, jHourE))
                            ElseIf D = DS Then
                                ResetAbs(T, ID, Abs(I, jHourS), NHour)
                            ElseIf D = DE Then
                                ResetAbs(T, ID, 1, Abs(I, jHourE))
                            Else
                                ResetAbs(T, ID, 1, NHour)
                            End If
                        End If
                    End If
                Next
            End If
        Next
        State(I) = 1        '変更済み
    End Sub
    ''' <summary>
    ''' Caps HE at DayHour(D), then sets each slot from HS to HE to 1. A slot of 0 becomes 1
    ''' directly, a negative slot calls UpKan1 first, and a positive slot is left unchanged.
    ''' </summary>
    Private Sub SetAbs(ByVal T As Integer, ByVal D As Integer, ByVal HS As Integer, ByVal HE As Integer)
        Dim Z As Integer, Kan As Integer, K As Integer
        If HE > DayHour(D) Then HE = DayHour(D)
        For H = HS To HE
            K = TKTable(T, D, H)
            If K = 0 Then
                TKTable(T, D, H) = 1
            ElseIf K < 0 Then
                UpKan1(T, D, H, Kan)
                TKTable(T, D, H) = 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Works in the opposite direction to SetAbs after the same HE cap. A slot of 1 becomes 0, and
    ''' a slot above 1 passes K - 1 to UpKan1 and then becomes 0. Slots of 0 or below are left
    ''' unchanged.
    ''' </summary>
    Private Sub ResetAbs(ByVal T As Integer, ByVal D As Integer, ByVal HS As Integer, ByVal HE As Integer)
        Dim Z As Integer, Kan As Integer, K As Integer, K1 As Integer
        If HE > DayHour(D) Then HE = DayHour(D)
        For H = HS To HE
            K = TKTable(T, D, H)
            Select Case K
                Case 1
                    TKTable(T, D, H) = 0
                Case Is > 1
                    K1 = K - 1
                    UpKan1(K1, D, H, Kan)
                    TKTable(T, D, H) = 0
            End Select
        Next
    End Sub


    ''' <summary>
    ''' Rebuilds the grid from Abs rows 1 to NView; grid row I - 1 shows Abs row I.
    ''' </summary>
    Private Sub SetData()
        DataGridView1.RowCount = NView
        For I As Integer = 1 To NView
            SetData1(I)
        Next
        '連続した選択色の解除
        DataGridView1.ClearSelection()
    End Sub

    Private Sub SetData1(ByVal I As Integer)
        With DataGridView1
            With .Rows(I - 1)
                .HeaderCell.Value = I.ToString
                ' The field constants double as column indexes here: jTeacher, jDayS and jHourE
                ' equal 0, 1 and 4.
                .Cells(jTeacher).Value = TName(Abs(I, jTeacher))
                .Cells(jDayS).Value = GetDayHour(I)
                .Cells(2).Value = Reason(Abs(I, jReason))
                .Cells(3).Value = PlanD(0, Abs(I, jDay))
                .Cells(jHourE).Value = Process(State(I))
            End With
        End With
    End Sub

    ''' <summary>
    ''' Joins start day, start hour name, "限 ～ ", end day, end hour name and "限" into one period
    ''' string.
    ''' </summary>
    Private Function GetDayHour(ByVal I As Integer) As String
        Return PlanD(0, Abs(I, jDayS)) & HourName(Abs(I, jHourS)) & "限 ～ " & _
               PlanD(0, Abs(I, jDayE)) & HourName(Abs(I, jHourE)) & "限"
    End Function


    Private Sub SaveAbsAll()
        Dim FID As String = System.IO.Path.Combine(ComPath, "AbsAll.dat")
        Try
            swOpen(FID, False)
            Dim I As Integer    '届No
            For I = 1 To NView
                For J As Integer = 0 To NJD
                    swWriteData(Abs(I, J))
                Next J
                ViewNo(I) = I
            Next I
            swClose()
        Catch ex As Exception
            swClose()
            FileSaveError(FID, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Loads up to MView shown notices. Each record is read into the next row first, and if it ends
    ''' before EPlan(1), NView steps back so the next record overwrites it. NData counts every
    ''' record read, so ViewNo holds file positions: with record 1 skipped, record 2 lands in row 1
    ''' and ViewNo(1) = 2.
    ''' </summary>
    Private Sub LoadAbsAll()
        Dim FID As String = System.IO.Path.Combine(ComPath, "AbsAll.dat")

        NData = 0
        NView = 0
        ' A missing file is not reported and leaves an empty list.
        Try
            srOpen(FID)
            Do While Not srEndOfStream()
                ' The check uses NView, so skipped records do not use up the limit.
                If NView < MView Then
                    NData += 1
                    NView += 1
                    For j As Integer = 0 To NJD
                        srReadData(Abs(NView, j))
                    Next j
                    If Abs(NView, jDayE) < EPlan(1) Then
                        '期間終了日が考慮に入れている計画期間始日より前の場合
                        NView -= 1
                    Else
                        ViewNo(NView) = NData
                    End If
                Else
                    MsgOkE("不在届が多過ぎるため、最後まで読み込みできませんでした。" & vbCr & vbLf &
                           "残りの不在届の処理は数日お待ちください。")
                    Exit Do
                End If
            Loop
            srClose()
        Catch ex As FileNotFoundException
        Catch ex As Exception
            srClose()
            FileLoadError(FID, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies every record in AbsAll.dat, including ones skipped at load and any beyond MView. It
    ''' reads each record into Abs row 0 so the shown rows are untouched. N numbers the lines by
    ''' file position, the same numbering ViewNo uses.
    ''' </summary>
    Private Sub ClipAbs()
        Dim FID As String = System.IO.Path.Combine(ComPath, "AbsAll.dat")
        Dim I As Integer, N As Integer, OneLine As String

        ClipT = ""
        '表タイトル
        OneLine = JointTop("NO")            'NO
        JointCell(OneLine, "教師")        '教師名
        JointCell(OneLine, "開始日")    '開始日
        JointCell(OneLine, "時限")      '開始時限
        JointCell(OneLine, "終了日")    '終了日
        JointCell(OneLine, "時限")      '終了時限
        JointCell(OneLine, "事由")      '事由
        JointCell(OneLine, "提出日")    '提出日
        JointLine(OneLine)              '1行追加

        '表データ
        N = 0
        Try
            srOpen(FID)
            Do While Not srEndOfStream()
                '１データの読み込み
                For I = 0 To NJD
                    srReadData(Abs(0, I))
                Next I
                N += 1
                OneLine = JointTop(N.ToString)      'データNo
                JointCell(OneLine, TName(Abs(0, jTeacher)))     '教師
                JointCell(OneLine, PlanD(0, Abs(0, jDayS)))          '開始日
                JointCell(OneLine, HourName(Abs(0, jHourS)))         '開始時限
                JointCell(OneLine, PlanD(0, Abs(0, jDayE)))          '終了日
                JointCell(OneLine, HourName(Abs(0, jHourE)))         '終了時限
                JointCell(OneLine, Reason(Abs(0, jReason)))     '事由
                JointCell(OneLine, PlanD(0, Abs(0, jDay)))           '提出日
                JointLine(OneLine)
            Loop
            srClose()
        Catch ex As FileNotFoundException
        Catch ex As Exception
            srClose()
            FileLoadError(FID, ex)
        End Try

        'クリップボードにコピー
        SetClipData()
        MsgOkI(N.ToString & "件の不在届をクリップボードにコピーしました。")
    End Sub

    ''' <summary>
    ''' Writes a "10.05" first line, then the file record number of each row whose State is above 0.
    ''' </summary>
    Private Sub SaveAbsState()
        Dim FID As String = System.IO.Path.Combine(ComPath, "AbsState.dat")
        Try
            swOpen(FID, False)
            swWriteLine("10.05")
            For I = 1 To NView
                If State(I) > 0 Then swWriteData(ViewNo(I))     '届No
            Next I
            swClose()
        Catch ex As Exception
            swClose()
            FileSaveError(FID, ex)
        End Try
    End Sub
    ''' <summary>
    ''' State is cleared first, so a missing file leaves every row unprocessed. The first line is
    ''' read but not checked, and each following number marks every row whose ViewNo matches it.
    ''' Numbers for records skipped at load match no row, so the next SaveAbsState does not write
    ''' them again.
    ''' </summary>
    Private Sub LoadAbsState()
        Dim FID As String = System.IO.Path.Combine(ComPath, "AbsState.dat")
        Dim N As Integer

        Array.Clear(State, 0, State.Length)
        Try
            srOpen(FID)
            Dim Var As String = "10.05"
            srReadLine(Var)
            Do Until srEndOfStream()
                srReadData(N)
                For I = 1 To NView
                    If ViewNo(I) = N Then
                        State(I) = 1
                    End If
                Next I
            Loop
            srClose()
        Catch ex As FileNotFoundException
        Catch ex As Exception
            srClose()
            FileLoadError(FID, ex)
        End Try
    End Sub
End Class
