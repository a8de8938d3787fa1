''' <summary>
''' Lets the user file absence notices for a teacher, covering a span of days and periods, and
''' withdraw them from a grid. On load, LoadAbsOne reads AbsOne.dat into Abs, the combo boxes are
''' filled, and SetData draws every notice into the grid. OK appends a row to Abs, shows it through
''' SetData1 and appends it at once to AbsAll.dat. A right-click on a whole row withdraws that
''' notice by setting its reason to 0. On close, the whole of Abs is written back to AbsOne.dat if
''' ChangedF is set, and the column widths are stored.
''' </summary>
Public Class FormAbsentOne
    ''' <summary>
    ''' DayS and DayE are day indices into EPlan. Each *Top field is the index held by the first
    ''' entry of its combo, so a value always equals SelectedIndex + Top.
    ''' </summary>
    Private DayS As Integer, DaySTop As Integer, DayE As Integer, DayETop As Integer
    Private HourS As Integer, HourSTop As Integer, HourE As Integer, HourETop As Integer
    ''' <summary>
    ''' ViewNo is the running number shown in the row headers; SetData1 increments it before writing
    ''' each row.
    ''' </summary>
    Private NData As Integer, TeacherNo As Integer, ViewNo As Integer, ChangedF As Boolean
    Private Const MData As Integer = 30, NJD As Integer = 6
    ''' <summary>
    ''' Rows 1..NData hold one notice each and row 0 is not used; the columns are addressed by the
    ''' j-constants below.
    ''' </summary>
    Private Abs(MData, NJD) As Integer

    ' jAbs配列の添え字
    Const jTeacher As Integer = 0 '教師No
    Const jDayS As Integer = 1    '休暇開始（EPlan値）
    Const jHourS As Integer = 2   '休暇開始限
    Const jDayE As Integer = 3    '休暇終了（EPlan値）
    Const jHourE As Integer = 4   '休暇終了限
    Const jReason As Integer = 5  '事由
    Const jDay As Integer = 6     '提出日（EPlan値）

    Const NJV As Integer = 4
    ''' <summary>
    ''' Column widths in characters: index 0 is the row header and 1..4 are the four data columns.
    ''' </summary>
    Dim LL() As Integer = {4, LenT, MData, 6, 10}
    Private Header() As String = {"   NO", "教師", "不在期間", "事由", "提出日"}

    '======================================================================
    '   画面に表示
    '======================================================================
    Private Sub Form_Load(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
        LoadAbsOne()
        ChangedF = False

        '-----　初期日時選択 --------------------
        Dim IDay As Integer
        ' When LimitDay is below 8, the first offered day is the one after it. Otherwise
        ' NextWeekTop is applied twice from day 1, crossing two week boundaries, and a 0 from the
        ' first call stays 0.
        If LimitDay < 8 Then
            IDay = LimitDay + 1
        Else
            IDay = NextWeekTop(1)
            If IDay > 0 Then
                IDay = NextWeekTop(IDay)
            End If
        End If
        ' ---- 提出可能な不在がある場合 ----
        If IDay < 1 Or IDay > NDay Then
            MsgOkE("提出可能な不在日がありません。")
            If NData = 0 Then Me.Close()
            Panel1.Enabled = False
        Else
            '-------------------------------
            '----- 教師名表示 --------------
            Panel1.Enabled = True
            cmbTeacher.Items.Clear()
            For I As Integer = 1 To NT
                cmbTeacher.Items.Add(TName(TNo(I)))
            Next
            ' TP maps a teacher number to its 1-based list position; TeacherNo is the teacher of
            ' the last loaded notice, or 1.
            cmbTeacher.SelectedIndex = TP(TeacherNo) - 1

            DayS = IDay : DaySTop = IDay : DayE = IDay : DayETop = IDay
            ' HourETop = 0 never equals a start period. So when SetHourE is reached through the
            ' start selections below, it rebuilds cmbHourE starting at HourS instead of exiting
            ' early.
            HourS = 1 : HourSTop = 1 : HourE = NHour : HourETop = 0
            SetComboDay(cmbDayS, IDay)
            cmbDayS.SelectedIndex = DayS - DaySTop
            cmbDayE.SelectedIndex = DayE - DayETop
            SetComboHour(cmbHourS, 1)
            cmbHourS.SelectedIndex = HourS - HourSTop
            cmbHourE.SelectedIndex = HourE - HourETop
            '----- 事由表示 --------------
            cmbReason.Items.Clear()
            For I As Integer = 1 To NReason
                cmbReason.Items.Add(Reason(I)) '事由
            Next
            cmbReason.SelectedIndex = 0

            cmbTeacher.Select() ' ######################ここでは必要 10.01

        End If
        If NData > 0 Then
            DataGridView1.Enabled = True
        Else
            DataGridView1.Enabled = False
        End If
        With DataGridView1
            Call SetDGVStyle(DataGridView1)
            .ColumnCount = NJV : .TopLeftHeaderCell.Value = Header(0)
            ' Widths are read from settings keyed by the form name, falling back to a width
            ' computed from the character counts in LL.
            .RowHeadersWidth = GetKeyInt(Me.Name, "ColWidth0", (LL(0) + 5) * CharWidth + 2)
            Dim J As Integer
            For I As Integer = 1 To NJV
                J = I - 1
                .Columns(J).HeaderCell.Value = Header(I)
                .Columns(J).SortMode = DataGridViewColumnSortMode.NotSortable
                ' Str puts a leading space before a positive number, and Mid(...,2) removes it,
                ' giving keys ColWidth1..ColWidth4.
                .Columns(I - 1).Width = GetKeyInt(Me.Name, "ColWidth" & Mid(Str(I), 2), GetCellWidth(Header(I), LL(I) + 4))
            Next
        End With
        Me.Width = GetFormWidth(DataGridView1)
        LoadForm(Me, Nothing) '##################### 10.13
        SetData()
    End Sub
    Private Function NextWeekTop(ByVal ITop As Integer) As Integer
        ' Day is EPlan(ITop) + 8 - EWeek(ITop). For example, EPlan = 100 and EWeek = 3 give 105,
        ' and the first later index whose EPlan is at least 105 is returned, or 0 if there is
        ' none.
        Dim Day As Integer = EPlan(ITop) + 8 - EWeek(ITop)
        For I As Integer = ITop + 1 To NDay
            If EPlan(I) >= Day Then Return I
        Next
        Return 0
    End Function
    '======================================================================
    '   入力処理
    '======================================================================
    Private Sub Form_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Integer = eventArgs.KeyCode
        If KeyCode = Keys.F1 Then
            Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, "不在届.htm#one")
        End If
    End Sub
    Private Sub Form_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As FormClosedEventArgs) Handles Me.FormClosed
        ' AbsOne.dat is rewritten only after a notice has been added or withdrawn.
        If ChangedF Then
            SaveAbsOne()
            ChangedF = False
        End If
        '----------- 22.04.13
        SaveForm(Me, Nothing)
        SaveForm(Me, Nothing)
        ' Widths are stored under the same keys that Form_Load reads.
        SetKeyInt(Me.Name, "ColWidth0", DataGridView1.RowHeadersWidth)
        For I As Integer = 1 To NJV
            SetKeyInt(Me.Name, "ColWidth" & Mid(Str(I), 2), DataGridView1.Columns(I - 1).Width)

        Next
    End Sub
    Private Sub cmbDayS_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDayS.SelectedIndexChanged
        ' The end-day list is rebuilt to start at the chosen start day, so an end can never come
        ' before the start; the end is reset to the start day.
        DayS = cmbDayS.SelectedIndex + DaySTop ' 開始Day
        DayETop = DayS
        SetComboDay(cmbDayE, DayETop)
        DayE = DayETop
        cmbDayE.SelectedIndex = DayE - DayETop
        Call SetHourE()
    End Sub
    ''' <summary>
    ''' On a single day, the end-period list begins at the start period; across days, it begins at
    ''' HourSTop. If the list already begins there, the current end stays. Otherwise the list is
    ''' rebuilt and the end reset to NHour: on the same day with HourS = 3, the list is 3..NHour and
    ''' its index is NHour - 3.
    ''' </summary>
    Private Sub SetHourE()
        If DayS = DayE Then
            If HourETop = HourS Then Exit Sub
            HourETop = HourS
        Else
            If HourETop = HourSTop Then Exit Sub
            HourETop = HourSTop
        End If
        SetComboHour(cmbHourE, HourETop)
        HourE = NHour
        cmbHourE.SelectedIndex = HourE - HourETop
    End Sub
    Private Sub cmbDayE_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDayE.SelectedIndexChanged
        DayE = cmbDayE.SelectedIndex + DayETop ' 終了Day
        Call SetHourE()
    End Sub
    Private Sub cmbHourS_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbHourS.SelectedIndexChanged
        HourS = cmbHourS.SelectedIndex + HourSTop ' 開始限
        Call SetHourE()
    End Sub
    Private Sub cmbHourE_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbHourE.SelectedIndexChanged
        HourE = cmbHourE.SelectedIndex + HourETop ' 終了限
    End Sub
    Private Sub btnOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs) Handles btnOK.Click
        ' Abs has room for at most MData notices.
        If NData = MData Then
            MsgOkE("不在届が多過ぎます。")
            Return
        End If
        Dim I As Integer = MsgYesNo("不在届を提出しますか？")
        If I <> vbYes Then Exit Sub
        If NData = 0 Then DataGridView1.Enabled = True
        NData += 1
        Abs(NData, jTeacher) = TNo(cmbTeacher.SelectedIndex + 1) '教師No
        ' The submission day counts days since StartDay, plus 1; a notice filed 10 days after
        ' StartDay stores 11.
        Abs(NData, jDay) = DateDiff(DateInterval.Day, Date.Parse(StartDay), Now) + 1

        ' Start and end are stored as EPlan values, not combo indices, which is what LoadAbsOne
        ' compares against EPlan(1).
        Abs(NData, jDayS) = EPlan(DayS) '不在開始
        Abs(NData, jHourS) = HourS
        Abs(NData, jDayE) = EPlan(DayE) '不在終了
        Abs(NData, jHourE) = HourE
        ' Reasons are stored 1-based, because 0 is kept as the withdrawn marker.
        Abs(NData, jReason) = cmbReason.SelectedIndex + 1   '事由
        DataGridView1.Rows.Add()
        ' ViewNo already equals the number of rows shown, so the new row is numbered NData.
        SetData1(NData)
        ' The shared AbsAll.dat gets the record right away, while AbsOne.dat is only written on
        ' close.
        AppendAbsAll(NData)
        ChangedF = True

    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    '======================================================================
    '   不在届の取り消し
    '======================================================================
    Private Sub DataGridView1_MouseDown(ByVal sender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseDown
        Dim MouseX As Integer = eventArgs.X
        Dim MouseY As Integer = eventArgs.Y
        With DataGridView1 ' 選択モード変更
            ' A press left of the row headers' right edge selects by row header; a press in the
            ' column header selects by column header, and the current cell is selected if nothing
            ' else is.
            If MouseX < .RowHeadersWidth Then
                ' 行ヘッダもしくは枠内をクリックした場合
                .SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
            ElseIf MouseY < .ColumnHeadersHeight Then
                .SelectionMode = DataGridViewSelectionMode.ColumnHeaderSelect
                If .GetCellCount(DataGridViewElementStates.Selected) = 0 Then
                    ' 何も選択されていない場合
                    .CurrentCell.Selected = True
                End If
            End If
        End With
        Call SetCellPos(DataGridView1, MouseX, MouseY)
        ' SetCellPos sets OkF; without a valid cell position, nothing further happens.
        If Not OkF Then Exit Sub
        Dim Row As Integer, Col As Integer, Row2 As Integer, Col2 As Integer
        GetSelectCells(DataGridView1, Row, Col, Row2, Col2)
        If eventArgs.Button = System.Windows.Forms.MouseButtons.Right Then
            ' Only a right-click whose selection is one row spanning columns 1..NJV withdraws. Row
            ' is used directly as the Abs index.
            If Row = Row2 And Col = 1 And Col2 = NJV Then ' 選択列は1行で、1..4列なら削除
                Dim I As Integer = Row
                If Abs(I, jReason) = 0 Then
                    MsgOkE("既に不在届は取り消されています。")
                    Exit Sub
                End If
                Dim J As Integer = MsgYesNo("NO." & I.ToString & " の不在届を取り消しますか？")
                If J = vbYes Then
                    ' A withdrawal is not a deletion. The notice keeps its row but takes today's
                    ' day number and reason 0, and that updated row is appended to AbsAll.dat as a
                    ' new record.
                    Abs(I, jDay) = DateDiff(DateInterval.Day, Date.Parse(StartDay), Now) + 1
                    Abs(I, jReason) = 0
                    AppendAbsAll(I)
                    Dim SaveNo As Integer = ViewNo
                    ViewNo = I - 1
                    Call SetData1(I)
                    ViewNo = SaveNo
                    ChangedF = True
                End If
            End If
        End If
    End Sub
    '======================================================================
    '   表示処理
    '======================================================================
    Private Sub SetData()
        ViewNo = 0
        ' RowCount must be set first, because SetData1 writes into Rows(I - 1) rather than adding
        ' rows.
        DataGridView1.RowCount = NData
        For I As Integer = 1 To NData
            SetData1(I)
        Next
        DataGridView1.ClearSelection()
    End Sub
    Private Sub SetData1(ByVal I As Integer)
        ViewNo += 1
        With DataGridView1
            With .Rows(I - 1)
                .HeaderCell.Value = ViewNo.ToString
                .Cells(0).Value = TName(Abs(I, jTeacher))
                .Cells(1).Value = GetDayHour(I)
                .Cells(2).Value = Reason(Abs(I, jReason))
                .Cells(3).Value = PlanD(0, Abs(I, jDay))
            End With
        End With
    End Sub
    Private Function GetDayHour(ByVal I As Integer) As String
        Return PlanD(0, Abs(I, jDayS)) & HourName(Abs(I, jHourS)) & "限 ～ " & _
               PlanD(0, Abs(I, jDayE)) & HourName(Abs(I, jHourE)) & "限"
    End Function
    '======================================================================
    '   ファイル操作
    '======================================================================
    Private Sub SaveAbsOne()
        Dim FName As String = IO.Path.Combine(LocalAppDataPath, "AbsOne.dat")
        Try
            swOpen(FName, False)            ' (ファイルオープン)
            ' The layout is a version line, then StartDay, then NData, then NJD + 1 values for
            ' each notice in row order. LoadAbsOne reads it back in this same order.
            swWriteLine("10.05")             ' (書式種類、バージョン)
            swWriteData(StartDay)
            swWriteData(NData)
            For I As Integer = 1 To NData
                For J As Integer = 0 To NJD
                    swWriteData(Abs(I, J))
                Next
            Next
            swClose()
        Catch ex As Exception
            ' The writer is closed before the error is reported.
            swClose()
            FileSaveError(FName, ex)
        End Try
    End Sub
    Private Sub LoadAbsOne()
        Dim FName As String = IO.Path.Combine(LocalAppDataPath, "AbsOne.dat")
        Dim VStart As String = "", NAll As Integer
        NData = 0
        TeacherNo = 1
        Try
            ' A missing file is ignored, leaving no notices and TeacherNo at 1.
            srOpen(FName)
            Dim Ver As String = "10.05"
            srReadLine(Ver)
            srReadData(VStart)
            ' A file saved under a different StartDay is dropped entirely, so NData stays 0.
            If VStart <> StartDay Then
                srClose()
                Exit Sub              '別年度なら終了
            End If
            srReadData(NAll)
            For I As Integer = 1 To NAll
                NData += 1
                For J As Integer = 0 To NJD
                    srReadData(Abs(NData, J))
                Next
                ' A notice whose end lies before EPlan(1) is undone by decrementing NData, so the
                ' next record overwrites its slot.
                If Abs(NData, jDayE) < EPlan(1) Then NData -= 1
            Next
            srClose()
            If NData > 0 Then TeacherNo = Abs(NData, jTeacher)
        Catch ex As System.IO.FileNotFoundException

        Catch ex As Exception
            srClose()
            FileLoadError(FName, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Appends one notice's NJD + 1 values, with no header, to AbsAll.dat in ComPath; every
    ''' submission and withdrawal adds a record.
    ''' </summary>
    Private Sub AppendAbsAll(ByVal I As Integer)
        Dim FName As String = IO.Path.Combine(ComPath, "AbsAll.dat")
        Try
            swOpen(FName, True)                   ' (ファイルオープン)
            For J As Integer = 0 To NJD
                swWriteData(Abs(I, J))
            Next
            swClose()
        Catch ex As Exception
            swClose()
            FileSaveError(FName, ex)
        End Try
    End Sub
End Class
