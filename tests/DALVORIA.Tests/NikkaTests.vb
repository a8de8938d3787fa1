Imports System.IO

''' <summary>The 日課 menu and the allocation conditions.</summary>
<Collection("Program")>
Public Class NikkaTests
    ''' <summary>
    ''' Every test drives this one shared main window, which is why the tests call
    ''' ProgramFixture.Reset before they start and again in Finally.
    ''' </summary>
    Private Shared ReadOnly Main As FormMain = ProgramFixture.Main

    ''' <summary>Finds a day, hour and teacher with a lesson (a cell that needs cover when the teacher is absent).</summary>
    Private Shared Sub FindLesson(ByRef T As Integer, ByRef D As Integer, ByRef H As Integer)
        ' The loop counters are the ByRef parameters themselves, so Exit Sub leaves T, D and H on
        ' the match. The search runs day, then hour, then teacher, so the earliest day and hour
        ' win and, within that cell, the lowest teacher number.
        For D = 1 To NDay
            For H = 1 To DayHour(D)
                For T = 1 To NT
                    ' The lesson number is the cell value's low four digits, so a value of 30012
                    ' looks up DAC(12). AndAlso keeps DAC from being indexed when the cell is zero
                    ' or negative, because a negative value would give a negative remainder.
                    If TTable(T, D, H) > 0 AndAlso DAC(TTable(T, D, H) Mod 10000) > 0 Then Exit Sub
                Next
            Next
        Next
    End Sub

    ''' <summary>Opens the 日課 menu, which sets its items' Enabled state.</summary>
    Private Shared Sub OpenNikkaMenu()
        ' The private handler is called through reflection with the menu strip as sender, so the
        ' items get the Enabled state the program gives them when a user opens the menu.
        ' PerformClick on a disabled ToolStripMenuItem raises nothing.
        ProgramFixture.CallPrivate(Main, "MenuMain_DropDownOpening", Main.MenuMain, EventArgs.Empty)
    End Sub

    ''' <summary>Clicks an item of the 日課 menu after opening the menu.</summary>
    Private Shared Sub Click(Item As ToolStripMenuItem)
        ' Opening the menu first matters: without it the item may keep a stale Enabled state and
        ' the click below could be silently ignored.
        OpenNikkaMenu()
        Item.PerformClick()
    End Sub

    ''' <summary>監督の自動割付 on the first listed day with the 監督 set as it stands.</summary>
    Private Shared Sub RunAutoKan()
        ' Two handlers are queued before the click, one for each dialog the command is expected to
        ' show, in the order they appear: first the day choice, then the condition dialog. Both
        ' are accepted with OK, so the first listed day and the current conditions are used.
        Handlers.Enqueue(Sub(f) CType(f, FormSelectKanDay).btnOK.PerformClick())
        Handlers.Enqueue(Sub(f) CType(f, FormPara).btnOK.PerformClick())
        Click(Main.mnuAutoKan)
    End Sub

    <Fact>
    Sub AutoSupervisionCoversAnAbsentTeachersLessonWithAFreeTeacher()
        ProgramFixture.Reset()
        Try
            ProgramFixture.UI(Sub()
                                  Dim T, D, H As Integer
                                  FindLesson(T, D, H)
                                  ' Marking teacher T absent at that one cell leaves exactly one
                                  ' lesson that needs a supervisor.
                                  ProgramFixture.Forms(Of FormModifyT)().SetFuzai(T, D, H)
                                  RunAutoKan()
                                  ' The ratio 1/1 shows that one cell needed cover and that it got
                                  ' a supervisor.
                                  Assert.Equal("監督割付率は 1/1 コマでした。", LastMessage)
                                  ' The absent teacher's cell in TKTable holds the supervisor's
                                  ' number plus one, so a stored 8 means teacher 7. The -1 removes
                                  ' that offset before the range check.
                                  Dim S As Integer = TKTable(T, D, H) - 1
                                  Assert.InRange(S, 1, NT)
                                  ' The supervisor's own cell is marked -3, and its TKTable entry
                                  ' holds the absent teacher's number negated (for T = 4 it holds
                                  ' -4), which links the two cells both ways.
                                  Assert.Equal(-3, TTable(S, D, H))
                                  Assert.Equal(-T, TKTable(S, D, H))
                              End Sub)
        Finally
            ProgramFixture.Reset()
        End Try
    End Sub

    <Fact>
    Sub ManualSupervisionAssignsTheTeacherChosenInFormAssignK()
        ProgramFixture.Reset()
        Try
            ProgramFixture.UI(Sub()
                                  Dim T, D, H, Chosen As Integer
                                  FindLesson(T, D, H)
                                  ProgramFixture.Forms(Of FormModifyT)().SetFuzai(T, D, H)
                                  Handlers.Enqueue(Sub(f) CType(f, FormSelectKanDay).btnOK.PerformClick())
                                  Handlers.Enqueue(Sub(f)
                                                       ' The first entry of TKan is read when FormAssignK
                                                       ' is shown, which is before the try item assigns it.
                                                       ' The expected teacher is therefore the one the form
                                                       ' put first at that moment.
                                                       Chosen = TKan(1)
                                                       CType(f, FormAssignK).mnuKanTry.PerformClick()
                                                   End Sub)
                                  Click(Main.mnuManualKan)
                                  ' The manual path stores the same supervisor-plus-one value in
                                  ' the absent teacher's cell as the automatic path does.
                                  Assert.Equal(Chosen + 1, TKTable(T, D, H))
                                  Assert.Equal(-3, TTable(Chosen, D, H))
                              End Sub)
        Finally
            ProgramFixture.Reset()
        End Try
    End Sub

    <Fact>
    Sub VerifyListsTheTeachersOverADailyLimitAndOtherwiseSaysAllClear()
        ProgramFixture.Reset()
        KeepPara(Sub()
                     ProgramFixture.UI(Sub()
                                           ' Condition set 1 is selected first, so Verify checks
                                           ' against a known set and not whichever set a previous
                                           ' test left in use.
                                           Click(Main.mnuParaModify1)
                                           ' The first Verify runs with the conditions left as
                                           ' they are; the handler only presses OK.
                                           Handlers.Enqueue(Sub(f) CType(f, FormPara).btnOK.PerformClick())
                                           Click(Main.mnuVerify)
                                           Assert.Equal("すべて条件に合っていました。", LastMessage)
                                           ' A daily total of 1 is switched on for the same set
                                           ' before the second Verify. The check box and the combo
                                           ' are both needed for the limit to apply.
                                           Handlers.Enqueue(Sub(f)
                                                                With CType(f, FormPara)
                                                                    .chkTDTot.Checked = True
                                                                    .cmbTDTot.Text = "1"
                                                                    .btnOK.PerformClick()
                                                                End With
                                                            End Sub)
                                           Click(Main.mnuVerify)
                                           Dim R As FormResult = ProgramFixture.Forms(Of FormResult)()
                                           Assert.True(R.Visible)
                                           Assert.Equal("条件不適", R.Text)
                                           ' With a limit of one lesson a day, the test expects
                                           ' every one of the NT teachers to break it. The list
                                           ' therefore holds NT entries in TNo order, each
                                           ' prefixed by a full-width space.
                                           Assert.Equal(NT, R.List1.Items.Count)
                                           Assert.Equal("　" & TName(TNo(1)), R.List1.Items(0))
                                           ' Choosing an entry shows that teacher's timetable.
                                           R.List1.SelectedIndex = 1
                                           ' Entry 1 is teacher TNo(2). The timetable window's
                                           ' combo lists teachers by their TP position, which is
                                           ' 1-based, hence the -1.
                                           Assert.Equal(TP(TNo(2)) - 1, ProgramFixture.Forms(Of FormModifyT)().Combo1.SelectedIndex)
                                       End Sub)
                 End Sub)
    End Sub


    ''' <summary>
    ''' Types a lesson row (教師, 科目, クラス, 時数) into the first free row of コマデータの追加: a key opens
    ''' the window's editor on each cell, the value comes into it as an input method hands it over,
    ''' and Enter keeps it.
    ''' </summary>
    Private Shared Sub TypeLesson(ParamArray V() As String)
        ' The key-stop item is clicked on the UI thread before any keystrokes are sent. The typing
        ' below goes through real input, not through UI calls.
        ProgramFixture.UI(Sub() Main.mnuKeyStop.PerformClick())
        For J As Integer = 0 To V.Length - 1
            ' Row index NA is 0-based, so it is the row for lesson NA+1, the first free row.
            ' Column J follows the order of V: teacher, subject, class, hours.
            ProgramFixture.KeysInto(FormDataA(1).DataGridView1, NA, J, 1, "x")
            ' The "x" that opened the editor is overwritten by setting the editing control's Text,
            ' so only V(J) is left when Enter is pressed.
            ProgramFixture.UI(Sub() FormDataA(1).ActiveControl.Text = V(J))
            ' A real Return key press commits the cell edit and moves on, so the next iteration
            ' starts on a fresh cell.
            ProgramFixture.Xdo("key", "Return")
        Next
    End Sub

    ''' <summary>Drops lessons a test made: the base data are read again from the week files.</summary>
    Private Shared Sub DropNewLessons()
        ' The error window is closed only if it was loaded, and the change flags are cleared
        ' before the reset. The reset then reads the base data again and does not keep the typed
        ' rows.
        ProgramFixture.UI(Sub()
                              Dim E As FormDataError = ProgramFixture.Forms(Of FormDataError)()
                              If E.LoadF Then E.Close()
                              FormDataA(1).ChangeF = False
                              ChangedBaseDataF = False
                          End Sub)
        ProgramFixture.Reset()
    End Sub

    <Fact>
    Sub TypedLessonRowBecomesAnUnplacedLessonAndTheSameRowAgainIsRefused()
        ProgramFixture.Reset()
        Dim N0, U0 As Integer
        Try
            ProgramFixture.UI(Sub()
                                  ' The lesson count and the unplaced count are taken as
                                  ' baselines, because the base data may hold any number of
                                  ' lessons.
                                  N0 = NA : U0 = NUpKoma
                                  Click(Main.mnuAppendData)
                                  Assert.True(FormDataA(1).Visible)
                                  Assert.Equal("コマデータの追加", FormDataA(1).Text)
                                  ' IB is expected to be NA+1: the window's first input row lies
                                  ' just past the existing lessons.
                                  Assert.Equal(NA + 1, FormDataA(1).IB)
                              End Sub)
            ' TypeLesson makes its own UI calls between real key presses, so it is called from the
            ' test thread between the UI blocks and not inside one.
            TypeLesson("加藤", "美術", "1-1", "1")
            ProgramFixture.UI(Sub()
                                  Click(Main.mnuMakeKoma)
                                  ' Making the lessons adds one lesson and one unplaced entry, and
                                  ' the newest unplaced entry is the new lesson NA.
                                  Assert.Equal(N0 + 1, NA)
                                  Assert.Equal(U0 + 1, NUpKoma)
                                  Assert.Equal(NA, UpKoma(NUpKoma))
                                  Assert.Equal("加藤", TName(DAT(NA)))
                                  ' Row NA-1 (0-based) is the new lesson. Its first cell now shows
                                  ' FixedCellForeColor, marking the row as made.
                                  Assert.Equal(FixedCellForeColor, FormDataA(1).DataGridView1.Rows(NA - 1).Cells(0).Style.ForeColor)
                              End Sub)
            ' The same row typed again duplicates lesson NA.
            TypeLesson("加藤", "美術", "1-1", "1")
            ProgramFixture.UI(Sub()
                                  Click(Main.mnuMakeKoma)
                                  ' The message names both numbers: with NA = 120 it reads
                                  ' "コマNO.121は、NO.120にすでに存在します。…". NA itself stays unchanged (next
                                  ' assert), so the duplicate is refused.
                                  Assert.Equal("コマNO." & (NA + 1) & "は、NO." & NA & "にすでに存在します。" & vbCrLf & "NO." & (NA + 1) & "のコマデータは削除し、NO." & NA & "にカーソルを移動し、右クリックしてください。", LastMessage)
                                  Assert.Equal(N0 + 1, NA)
                                  ' The cursor is moved to row NA-1, the row of the existing
                                  ' lesson the duplicate matched.
                                  Assert.Equal(NA - 1, FormDataA(1).DataGridView1.CurrentCell.RowIndex)
                              End Sub)
        Finally
            ' DropNewLessons runs even when an assert fails, so later tests start without the
            ' typed rows.
            DropNewLessons()
        End Try
        ' Checked after the reload: the lesson count is back to the baseline, which shows the
        ' typed row came only from this test.
        ProgramFixture.UI(Sub() Assert.Equal(N0, NA))
    End Sub

    <Fact>
    Sub TransTTDRejectsAnUnknownTeacherAndTheErrorListGoesToTheCell()
        ProgramFixture.Reset()
        Dim N0 As Integer
        Try
            ProgramFixture.UI(Sub()
                                  N0 = NA
                                  Click(Main.mnuAppendData)
                              End Sub)
            ' The first cell holds a teacher name that is not registered, which is the one error
            ' expected.
            TypeLesson("誰か", "美術", "1-1", "1")
            ProgramFixture.UI(Sub()
                                  Click(Main.mnuMakeKoma)
                                  ' One error is reported and NA does not grow, so the refused row
                                  ' never becomes a lesson.
                                  Assert.Equal("データに1個の誤りがありました。", LastMessage)
                                  Assert.Equal(N0, NA)
                                  Assert.True(ProgramFixture.Forms(Of FormDataError)().Visible)
                                  Assert.EndsWith("名前が未登録です。", CStr(ProgramFixture.Forms(Of FormDataError)().List1.Items(0)))
                                  ' A double-click on the entry goes to the cell in error.
                                  FormDataA(1).DataGridView1.CurrentCell = FormDataA(1).DataGridView1.Rows(0).Cells(3)
                                  ProgramFixture.Forms(Of FormDataError)().List1.SelectedIndex = 0
                                  ' A list double-click cannot be raised through a public method,
                                  ' so the private handler is invoked through reflection.
                                  ProgramFixture.CallPrivate(ProgramFixture.Forms(Of FormDataError)(), "List1_DoubleClick", ProgramFixture.Forms(Of FormDataError)().List1, EventArgs.Empty)
                                  ' The cursor lands on row NA (0-based), the typed row, in column
                                  ' 0, the teacher cell that holds the unknown name.
                                  Assert.Equal(NA, FormDataA(1).DataGridView1.CurrentCell.RowIndex)
                                  Assert.Equal(0, FormDataA(1).DataGridView1.CurrentCell.ColumnIndex)
                              End Sub)
        Finally
            DropNewLessons()
        End Try
    End Sub

    <Fact>
    Sub MakeKomaWithoutNewRowsAsksForARightClickAndItsコマ作成CopiesTheRowsLesson()
        ProgramFixture.Reset()
        Dim U0 As Integer
        Try
            ProgramFixture.UI(Sub()
                                  U0 = NUpKoma
                                  Click(Main.mnuMakeKoma)
                                  ' With no new rows typed, the command does nothing but ask for a
                                  ' right-click on an existing row.
                                  Assert.Equal("作成するコマデータにカーソルを移動し、右クリックしてください。", LastMessage)
                                  Dim F As FormData = FormDataA(1)
                                  ' Row 1 (0-based) is the second lesson row.
                                  F.DataGridView1.CurrentCell = F.DataGridView1.Rows(1).Cells(0)
                                  ' Pending messages from the cell change are handled before the
                                  ' context-menu item runs, so the item sees the new current row.
                                  Application.DoEvents()
                                  ' pumMakeKoma is the context-menu item that a right-click on the
                                  ' row would offer.
                                  F.pumMakeKoma.PerformClick()
                                  Assert.Equal(U0 + 1, NUpKoma)
                                  ' The newest unplaced entry is expected to equal GetI(2), the
                                  ' value taken for the second row.
                                  Assert.Equal(GetI(2), UpKoma(NUpKoma))
                              End Sub)
        Finally
            ProgramFixture.Reset()
        End Try
        ' After the reset the unplaced count is back to the baseline, so the copied lesson does
        ' not outlive the test.
        ProgramFixture.UI(Sub() Assert.Equal(U0, NUpKoma))
    End Sub

    <Fact>
    Sub TimetableSettingsTakeANewStartDayAndWeekFiles()
        Dim OldStart As String = "", OldFiles() As String = Nothing
        ' The new start day is three weeks before today, so the test does not depend on a fixed
        ' calendar day.
        Dim NewStart As Date = Today.AddDays(-21)
        Try
            ProgramFixture.UI(Sub()
                                  ' Old messages are cleared so that Messages(0) is the first
                                  ' message this test produces.
                                  ClearDialogs()
                                  ' WeekFileName is changed in place by the dialog, so a clone is
                                  ' kept for the asserts and for the restore in Finally.
                                  OldStart = StartDay : OldFiles = CType(WeekFileName.Clone, String())
                                  Handlers.Enqueue(Sub(f)
                                                       With CType(f, FormSetFileName)
                                                           ' A date with month 13 is tried first. Its OK is
                                                           ' expected to be refused with the date error
                                                           ' (Messages(0)) while the dialog stays open, so the
                                                           ' handler can go on with a valid date.
                                                           .txtStart.Text = "2026/13/1"
                                                           .btnOK.PerformClick()
                                                           ' The date is typed zero-padded, but StartDay is
                                                           ' expected to come back without padding (yyyy/M/d,
                                                           ' see the assert below).
                                                           .txtStart.Text = NewStart.ToString("yyyy/MM/dd")
                                                           ' 挿入 on row A moves A and B down; A then takes B's file.
                                                           .DataGridView1.Select()
                                                           .btnInsert.PerformClick()
                                                           .DataGridView1.Rows(0).Cells(0).Value = OldFiles(2)
                                                           .btnOK.PerformClick()
                                                       End With
                                                   End Sub)
                                  Click(Main.mnuSetFileName)
                                  ' Messages(0) holds the invalid-date error from the first OK,
                                  ' and the start-of-year notice is the last message shown.
                                  Assert.Equal("正しい日付を入力してください。", Messages(0))
                                  Assert.StartsWith("年度初めの場合は、下記の手続きを行ってください。", LastMessage)
                                  Assert.Equal(NewStart.ToString("yyyy/M/d"), StartDay)
                                  Assert.Equal(3, NFile)
                                  ' WeekFileName is 1-based, so Skip(1) drops slot 0. After the
                                  ' insert, slots 1–3 are expected to hold the second old file,
                                  ' the first old file and the second again, and slot 4 is
                                  ' expected to be empty, which matches NFile = 3.
                                  Assert.Equal({OldFiles(2), OldFiles(1), OldFiles(2), ""}, WeekFileName.Skip(1).ToArray)
                                  ' And does not short-circuit on Booleans, so all three flags
                                  ' must be True for this to pass.
                                  Assert.True(ChangedPlanF And StartNendoF And ChangedStartDayF)
                                  ' 削除 acts on the row the arrow key went to, with a user's keys and clicks, which the
                                  ' dialog's own loop takes: row D clicked, Up, 削除 empties row C, OK.
                                  Handlers.Enqueue(Sub(f)
                                                       With CType(f, FormSetFileName)
                                                           ' Column 0, row 3 is row D, and the point is taken 5
                                                           ' pixels inside that cell so the click lands on it.
                                                           Dim R As Rectangle = .DataGridView1.GetCellDisplayRectangle(0, 3, True)
                                                           Dim D As Point = .DataGridView1.PointToScreen(New Point(R.X + 5, R.Y + 5))
                                                           Dim Del As Point = .btnDelete.PointToScreen(New Point(5, 5)), Ok As Point = .btnOK.PointToScreen(New Point(5, 5))
                                                           ' Process.Start returns at once, so the mouse moves,
                                                           ' clicks and the Up key are delivered while the
                                                           ' dialog opened by the click below runs its modal
                                                           ' loop. The sleeps give the dialog time to handle
                                                           ' each step.
                                                           Process.Start("xdotool", $"mousemove {D.X} {D.Y} click 1 sleep 0.5 key Up sleep 0.5 mousemove {Del.X} {Del.Y} click 1 sleep 0.5 mousemove {Ok.X} {Ok.Y} click 1")
                                                       End With
                                                   End Sub)
                                  Click(Main.mnuSetFileName)
                                  ' Row C (index 2) was emptied, which leaves two files with the
                                  ' two old names in the first two slots.
                                  Assert.Equal(2, NFile)
                                  Assert.Equal({OldFiles(2), OldFiles(1), "", ""}, WeekFileName.Skip(1).ToArray)
                              End Sub)
        Finally
            ProgramFixture.UI(Sub()
                                  ' The start day, the file count and the names are put back, and
                                  ' SetPlanDay recomputes the plan days from them before the
                                  ' change flags are cleared.
                                  StartDay = OldStart : NFile = 2
                                  Array.Copy(OldFiles, WeekFileName, OldFiles.Length)
                                  SetPlanDay()
                                  ChangedPlanF = False : StartNendoF = False : ChangedStartDayF = False
                              End Sub)
        End Try
    End Sub

    ''' <summary>
    ''' Every class is compared over NHour periods, not DayHour, and the function returns False at
    ''' the first cell that differs between the two days.
    ''' </summary>
    Private Shared Function SameClassTables(D1 As Integer, D2 As Integer) As Boolean
        For C As Integer = 1 To NC
            For H As Integer = 1 To NHour
                If CTable(C, D1, H) <> CTable(C, D2, H) Then Return False
            Next
        Next
        Return True
    End Function

    <Fact>
    Sub PlanChangeMovesTheDayAWeekPatternAppliesTo()
        ProgramFixture.Reset()
        Dim K As Integer, Old As String = ""
        Try
            ProgramFixture.UI(Sub()
                                  ' K is the plan-day index of day 1, and Old is the week pattern
                                  ' that plan day currently uses.
                                  K = DP(1) : Old = PlanD(1, K)
                                  ' Range(2, NDay - 1) covers days 2 to NDay. The chosen day has
                                  ' the same weekday as day 1 but a different pattern. If no such
                                  ' day exists, First throws and the test fails.
                                  Dim D2 As Integer = Enumerable.Range(2, NDay - 1).First(Function(D) DW(D) = DW(1) AndAlso PlanD(1, DP(D)) <> Old)
                                  ' This precondition makes sense of the final equality: the two
                                  ' days' class tables differ before the change.
                                  Assert.False(SameClassTables(1, D2))
                                  Click(Main.mnuSetPlan)
                                  With FormDataA(2)
                                      Assert.Equal("授業計画", .Text)
                                      ' Plan day K is grid row K-1, and its header is expected to
                                      ' be PlanD(0, K).
                                      Assert.Equal(PlanD(0, K), .DataGridView1.Rows(K - 1).HeaderCell.Value)
                                      .DataGridView1.Rows(K - 1).Cells(0).Value = PlanD(1, DP(D2))
                                      ' Setting ChangeF marks the grid as edited, so the reload
                                      ' takes the plan from the window.
                                      .ChangeF = True
                                  End With
                                  ' 時間割の初期化 takes the plan from the window and lays the week files again.
                                  ProgramFixture.CallPrivate(Main, "ReLoadAll")
                                  Assert.Equal(PlanD(1, DP(D2)), PlanD(1, K))
                                  Assert.True(ChangedPlanF)
                                  ' After the reload, day 1 is laid out exactly as day D2, because
                                  ' both now use the same pattern on the same weekday.
                                  Assert.True(SameClassTables(1, D2))
                              End Sub)
        Finally
            ProgramFixture.UI(Sub()
                                  ' PlanD is restored before the reset, because this test changed
                                  ' it directly.
                                  PlanD(1, K) = Old
                                  ChangedPlanF = False
                              End Sub)
            ProgramFixture.Reset()
        End Try
    End Sub

    <Fact>
    Sub AddJigenAddsAPeriodToTheDayChosenInItsList()
        ProgramFixture.Reset()
        Dim Listed As New List(Of String)
        Try
            ProgramFixture.UI(Sub()
                                  ' This is a precondition: every expected count below starts from
                                  ' six periods.
                                  Assert.Equal(6, NHour)
                                  Handlers.Enqueue(Sub(f)
                                                       With CType(f, FormAddJigen)
                                                           Listed.AddRange(.List1.Items.Cast(Of String))
                                                           ' Index 1 is the second listed day.
                                                           .List1.SelectedIndex = 1
                                                           .btnOK.PerformClick()
                                                       End With
                                                   End Sub)
                                  Click(Main.mnuAddJigen)
                                  ' The list holds one entry per day, each formed as DT(d)
                                  ' followed by the weekday name in parentheses, as shown for day
                                  ' 2.
                                  Assert.Equal(NDay, Listed.Count)
                                  Assert.Equal(DT(2) & "(" & DayName(DW(2)) & ")", Listed(1))
                                  ' Only the chosen day grows to seven periods. NHour follows the
                                  ' longest day, so it becomes 7 as well.
                                  Assert.Equal(7, DayHour(2))
                                  Assert.Equal(6, DayHour(1))
                                  Assert.Equal(7, NHour)
                              End Sub)
        Finally
            ProgramFixture.Reset()
        End Try
        ' The reset restores the base data, so the added period does not carry into other tests.
        ProgramFixture.UI(Sub() Assert.Equal(6, NHour))
    End Sub

    ''' <summary>Runs 時限移動 コピー or 貼り付け through FormAssignJigen for hour H of day D.</summary>
    Private Shared Sub MoveJigen(Item As ToolStripMenuItem, D As Integer, H As Integer)
        Handlers.Enqueue(Sub(f)
                             With CType(f, FormAssignJigen)
                                 ' The combos are 0-based. Start and end are the same hour, so the
                                 ' range covers one period.
                                 .cmbDay.SelectedIndex = D - 1
                                 .cmbHourS.SelectedIndex = H - 1
                                 .cmbHourE.SelectedIndex = H - 1
                                 ' The form's AcceptButton is clicked, whichever button it is, so
                                 ' one handler works for both the copy and the paste commands.
                                 CType(f.AcceptButton, Button).PerformClick()
                             End With
                         End Sub)
        Click(Item)
    End Sub

    <Fact>
    Sub CopiedPeriodPastesIntoAnotherDaysNewPeriodAndClashingLessonsGoUnplaced()
        ProgramFixture.Reset()
        Try
            ProgramFixture.UI(Sub()
                                  ' Accepting the period dialog without choosing a day adds the
                                  ' period to day 1, as the next assert checks.
                                  Handlers.Enqueue(Sub(f) CType(f, FormAddJigen).btnOK.PerformClick())
                                  Click(Main.mnuAddJigen)
                                  Assert.Equal(7, DayHour(1))
                                  MoveJigen(Main.mnuJigenCopy, 2, 1)
                                  ' One hour is held by the copy, and GKomaN counts the lessons it
                                  ' took. The count must be above zero for the paste checks to
                                  ' mean anything.
                                  Assert.Equal(1, GHourN)
                                  Assert.True(GKomaN > 0)
                                  Assert.Equal(GKomaN & "コマをコピーしました。", LastMessage)
                                  ' The copied period is pasted into the new seventh period of day
                                  ' 1, which was empty.
                                  MoveJigen(Main.mnuJigenPaste, 1, 7)
                                  For C As Integer = 1 To NC
                                      ' Only the low four digits, the lesson number, are compared,
                                      ' so other parts packed into the cell value may differ.
                                      Assert.Equal(CTable(C, 2, 1) Mod 10000, CTable(C, 1, 7) Mod 10000)
                                  Next
                                  ' Pasted onto the period it came from, every lesson clashes with itself.
                                  Dim U0 As Integer = NUpKoma
                                  MoveJigen(Main.mnuJigenPaste, 2, 1)
                                  Assert.Equal(GKomaN & "コマを貼り付けできませんでした。", LastMessage)
                                  ' Each lesson that could not be pasted is added to the unplaced
                                  ' list, so the list grows by exactly GKomaN.
                                  Assert.Equal(U0 + GKomaN, NUpKoma)
                              End Sub)
        Finally
            ProgramFixture.Reset()
        End Try
    End Sub

    ''' <summary>Runs Save (as the program's end does) and gives back the file's lines; the file is put back as it was.</summary>
    Private Shared Function SavedLines(Name As String, Save As Action) As String()
        ' The file is looked up in ComPath, the same folder the save routine writes to.
        Dim F As String = Path.Combine(ComPath, Name)
        ' The old bytes are kept, or Nothing if the file did not exist, so Finally can restore the
        ' folder either way.
        Dim Old As Byte() = If(File.Exists(F), File.ReadAllBytes(F), Nothing)
        Try
            Save()
            Return File.ReadAllLines(F)
        Finally
            ' The restore runs even when Save or the read throws. A file that did not exist before
            ' is deleted rather than left behind.
            If Old Is Nothing Then File.Delete(F) Else File.WriteAllBytes(F, Old)
        End Try
    End Function

    <Fact>
    Sub ActualSupervisionCountTypedForATeacherIsSavedToKansuu10()
        ProgramFixture.Reset()
        Dim T1 As Integer
        Try
            ProgramFixture.UI(Sub()
                                  ' T1 is the first teacher in display order, and K0 is the
                                  ' teacher's count before the edit.
                                  T1 = TNo(1)
                                  Dim K0 As Integer = TK(T1)
                                  Click(Main.mnuKanN)
                                  With FormDataA(3)
                                      Assert.Equal("実監督回数", .Text)
                                      Assert.Equal(TName(T1), .DataGridView1.Rows(0).HeaderCell.Value)
                                      .DataGridView1.Rows(0).Cells(0).Value = "3"
                                      .ChangeF = True
                                      ' The Deactivate handler is called through reflection to
                                      ' commit the grid's edit into the program's data, as leaving
                                      ' the window would.
                                      ProgramFixture.CallPrivate(FormDataA(3), "FormData_Deactivate", FormDataA(3), EventArgs.Empty)
                                  End With
                                  Assert.Equal(3, TKBase(T1))
                                  ' The typed count is kept in TKBase and also added to TK, so
                                  ' with K0 = 2 TK becomes 5.
                                  Assert.Equal(K0 + 3, TK(T1))
                                  Assert.True(ChangedKansuuF)
                                  Dim L As String() = SavedLines("Kansuu10.dat", AddressOf SaveKansuu)
                                  ' The first two lines are a version string and the teacher
                                  ' count.
                                  Assert.Equal({"10.03", CStr(NT)}, L.Take(2).ToArray)
                                  ' Per-teacher counts follow the two header lines in
                                  ' teacher-number order, so teacher 5 is on L(6).
                                  Assert.Equal("3", L(1 + T1))
                                  ' Saving clears the change flag.
                                  Assert.False(ChangedKansuuF)
                              End Sub)
        Finally
            ProgramFixture.UI(Sub()
                                  ' Only the typed base is taken back out of TK, which leaves the
                                  ' count that came from the timetable.
                                  TK(T1) -= TKBase(T1) : TKBase(T1) = 0
                              End Sub)
            ProgramFixture.Reset()
        End Try
    End Sub

    <Fact>
    Sub ActualLessonHoursTypedForAClassAreSavedToJisuu10()
        ProgramFixture.Reset()
        Dim OldS As Integer = 0
        Try
            ProgramFixture.UI(Sub()
                                  ' Class 1, subject 2: the old value is kept so that Finally can
                                  ' put it back.
                                  OldS = JisuuS(1, 2)
                                  Click(Main.mnuJisuu)
                                  With FormDataA(4)
                                      Assert.StartsWith("実授業時数（" & JisuuStartDay, .Text)
                                      Assert.Equal(CName(1), .DataGridView1.Rows(0).HeaderCell.Value)
                                      ' Column index is the subject number minus one, so subject 2
                                      ' is column 1.
                                      Assert.Equal(SName(2), .DataGridView1.Columns(1).HeaderCell.Value)
                                      .DataGridView1.Rows(0).Cells(1).Value = "12"
                                      .ChangeF = True
                                      ProgramFixture.CallPrivate(FormDataA(4), "FormData_Deactivate", FormDataA(4), EventArgs.Empty)
                                  End With
                                  Assert.Equal(12, JisuuS(1, 2))
                                  Assert.True(ChangedJisuuF)
                                  Dim L As String() = SavedLines("Jisuu10.dat", AddressOf SaveJisuu)
                                  ' Six header lines come first: the version, the counted period,
                                  ' then the class, subject and second-table sizes.
                                  Assert.Equal({"10.03", JisuuStartDay, JisuuLastDay, CStr(NC), CStr(NS), CStr(NB)}, L.Take(6).ToArray)
                                  ' L(6) is class 1, subject 1, so L(7) is the edited class 1,
                                  ' subject 2 cell.
                                  Assert.Equal("12", L(6 + 1))
                              End Sub)
        Finally
            ProgramFixture.UI(Sub() JisuuS(1, 2) = OldS)
            ProgramFixture.Reset()
        End Try
    End Sub

    <Fact>
    Sub ADataWindowClosedAndAskedForAgainIsInFrontAndTakesTheClick()
        ProgramFixture.Reset()
        Dim G As DataGridView = Nothing
        ProgramFixture.UI(Sub()
                              ' The window is opened, closed, the timetable window is shown on
                              ' top, and then the window is asked for again. The click below
                              ' checks that the reopened window ends up in front.
                              Click(Main.mnuKanN)
                              FormDataA(3).Close()
                              ModifyTests.ShowT()
                              Click(Main.mnuKanN)
                              G = FormDataA(3).DataGridView1
                              G.CurrentCell = G.Rows(0).Cells(0)
                          End Sub)
        ' A real mouse click on row 2 reaches the grid only if the window is in front and takes
        ' input. The cursor starts on row 0, so a move proves it.
        ProgramFixture.ClickCell(G, 2, 0, 1)
        ProgramFixture.UI(Sub() Assert.Equal(2, G.CurrentCell.RowIndex))
    End Sub

    <Fact>
    Sub ADataWindowAskedForAgainIsTheOneTheEditAndPrintMenusServe()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              Click(Main.mnuSetPlan)
                              FormDataA(2).Close()
                              ModifyTests.ShowT()
                              Click(Main.mnuSetPlan)
                              Dim G As DataGridView = FormDataA(2).DataGridView1
                              ' The selection is set to a single cell whose value is expected to
                              ' be PlanD(1, 1).
                              SetSelectCells(G, 1, 1, 1, 1)
                              ' The Edit menu's opening handler runs first, so the copy item acts
                              ' on the data window that is now current.
                              ProgramFixture.CallPrivate(Main, "MenuEdit_DropDownOpening", Nothing, EventArgs.Empty)
                              Main.mnuCopy.PerformClick()
                              ' The copy puts the one selected cell on the clipboard followed by a
                              ' line break.
                              Assert.Equal(PlanD(1, 1) & vbCrLf, Clipboard.GetText)
                              ' Reached again from another data window.
                              Click(Main.mnuJisuu)
                              Click(Main.mnuSetPlan)
                              ProgramFixture.CallPrivate(Main, "MenuFile_DropDownOpening", Nothing, EventArgs.Empty)
                              Assert.True(Main.mnuPrintData.Enabled)
                          End Sub)
    End Sub

    <Fact>
    Sub ClosingKeepsWhatTheShownDataWindowHeld()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              Click(Main.mnuSetPlan)
                              ' The row-header width is set just before closing, so the close is
                              ' expected to store 150.
                              FormDataA(2).DataGridView1.RowHeadersWidth = 150
                              FormDataA(2).Close()
                              ' Mono's exit closes the data windows never shown, and those the main window has disposed.
                              Dim Never As New FormData With {.FormNo = 2}, Gone As New FormData With {.FormNo = 2}
                              Gone.Show()
                              ModifyTests.ShowT()
                              Gone.Dispose()
                              For Each F In {Never, Gone}
                                  F.FormData_FormClosing(F, New FormClosingEventArgs(CloseReason.MdiFormClosing, False))
                              Next
                              Never.Dispose()
                              ' The stored width is still 150, so closing the two other instances
                              ' did not overwrite it with their own widths.
                              Assert.Equal(150, GetKeyInt("FormData2", "ColWidth0", 0))
                          End Sub)
    End Sub

    <Fact>
    Sub StartJisuuRecountsTheActualHoursFromTheChosenDayToYesterday()
        ProgramFixture.Reset()
        Dim OldS(,) As Integer = Nothing, OldB(,) As Integer = Nothing, OldDays() As String = Nothing
        Try
            ProgramFixture.UI(Sub()
                                  ' The count tables are cloned before the recount overwrites
                                  ' them. Array.Copy in Finally restores them because the shapes
                                  ' match.
                                  OldS = CType(JisuuS.Clone, Integer(,)) : OldB = CType(JisuuB.Clone, Integer(,))
                                  OldDays = {JisuuStartDay, JisuuLastDay}
                                  ' Shown again, the window is the one the 編集 menu serves when the dialog replaces it.
                                  Click(Main.mnuJisuu) : FormDataA(4).Close() : ModifyTests.ShowT() : Click(Main.mnuJisuu)
                                  Dim Old As FormData = FormDataA(4)
                                  ' The new start day is one week before today, so the recount
                                  ' covers seven days.
                                  Dim Start As Date = Date.Parse(NowDay).AddDays(-7), Shown As Date
                                  Handlers.Enqueue(Sub(f)
                                                       With CType(f, FormStartJisuu)
                                                           ' The picker's first value is recorded before it is
                                                           ' changed. It is expected to be today.
                                                           Shown = .dtpStart.Value
                                                           .dtpStart.Value = Start
                                                           .btnOK.PerformClick()
                                                       End With
                                                   End Sub)
                                  ' The Tool menu's opening handler runs first so the item has the
                                  ' Enabled state the program sets. PerformClick does nothing on a
                                  ' disabled item.
                                  ProgramFixture.CallPrivate(Main, "MenuTool_DropDownOpening", Main.MenuTool, EventArgs.Empty)
                                  Main.mnuStartJisuu.PerformClick()
                                  ' The open window with the old counts is gone; the next one shows the new counts.
                                  Assert.False(Old.Visible)
                                  Assert.NotSame(Old, FormDataA(4))
                                  ' No data window is active after the recount, because the old
                                  ' window was closed and no new one is shown yet.
                                  Assert.Equal(0, ActiveFormDataNo)
                                  ' The Edit menu is opened with no data window active; the test
                                  ' fails if this throws.
                                  ProgramFixture.CallPrivate(Main, "MenuEdit_DropDownOpening", Nothing, EventArgs.Empty)
                                  Assert.Equal(Date.Parse(NowDay), Shown)
                                  Assert.Equal(Start.ToString("yyyy/MM/dd"), JisuuStartDay)
                                  ' The counted period ends yesterday, so today is not counted.
                                  Assert.Equal(Date.Parse(NowDay).AddDays(-1).ToString("yyyy/MM/dd"), JisuuLastDay)
                                  Assert.True(ChangedJisuuF)
                                  ' The last seven plan days used week file B; so do the plan days a week on from today,
                                  ' so each class's hours equal its lessons on those days of the timetable.
                                  For C As Integer = 1 To NC
                                      ' For each class, the recounted hours over both tables are
                                      ' compared with the class's lessons on plan days IPlanNow+7
                                      ' to +13. With IPlanNow = 20, that means days whose DP is 27
                                      ' to 33.
                                      Dim Counted As Integer = 0, Placed As Integer = 0
                                      For S As Integer = 1 To NS : Counted += JisuuS(C, S) : Next
                                      For B As Integer = 1 To NB : Counted += JisuuB(C, B) : Next
                                      For D As Integer = 1 To NDay
                                          If DP(D) >= IPlanNow + 7 AndAlso DP(D) <= IPlanNow + 13 Then
                                              For H As Integer = 1 To DayHour(D)
                                                  If CTable(C, D, H) > 0 Then Placed += 1
                                              Next
                                          End If
                                      Next
                                      ' Placed must be above zero so that the equality is not met
                                      ' trivially with both counts at zero.
                                      Assert.True(Placed > 0)
                                      Assert.Equal(Placed, Counted)
                                  Next
                              End Sub)
        Finally
            ProgramFixture.UI(Sub()
                                  Array.Copy(OldS, JisuuS, OldS.Length) : Array.Copy(OldB, JisuuB, OldB.Length)
                                  JisuuStartDay = OldDays(0) : JisuuLastDay = OldDays(1)
                              End Sub)
            ProgramFixture.Reset()
        End Try
    End Sub

    ''' <summary>Keeps the condition sets and the per-teacher limits, and puts them back after a test.</summary>
    Private Shared Sub KeepPara(Test As Action)
        ' Saved(8) has slots 0 to 8, and only 1 to 8 are used, matching the condition sets. The
        ' per-teacher limit table is cloned whole.
        Dim Saved(8) As ParaType, TParaSaved(,) As Integer = Nothing, Auto As String = "", No As Integer
        ProgramFixture.UI(Sub()
                              For I As Integer = 1 To 8 : CopyParaType(Para(I), Saved(I)) : Next
                              TParaSaved = CType(TPara.Clone, Integer(,)) : Auto = ParaModifyAuto : No = ParaModifyNo
                          End Sub)
        Try
            Test()
        Finally
            ProgramFixture.UI(Sub()
                                  For I As Integer = 1 To 8 : CopyParaType(Saved(I), Para(I)) : Next
                                  Array.Copy(TParaSaved, TPara, TParaSaved.Length) : ParaModifyAuto = Auto
                                  ' The saved set number is selected again through the menu
                                  ' handler, so the in-use set and its menu and toolbar checks
                                  ' return as they were.
                                  ProgramFixture.CallPrivate(Main, "MenuParaModify_Click", Main.MenuParaModify(No), EventArgs.Empty)
                                  ' The change flags are cleared and any result window is closed,
                                  ' so the next test starts without them.
                                  ChangedBaseDataF = False : ParaCopyF = False
                                  Dim R As FormResult = ProgramFixture.Forms(Of FormResult)()
                                  If R.Visible Then R.Close()
                              End Sub)
        End Try
    End Sub

    <Fact>
    Sub UsedConditionSetIsChosenFromTheMenuOrTheToolbarAndAutoTakesTheTypedOrder()
        KeepPara(Sub()
                     ProgramFixture.UI(Sub()
                                           Click(Main.mnuParaModify3)
                                           Assert.Equal(3, ParaModifyNo)
                                           ' Selecting set 3 checks both its menu item and its
                                           ' toolbar button, and clears the marks on set 1.
                                           Assert.True(Main.mnuParaModify3.Checked And Main.tsbParaModify3.Checked)
                                           Assert.False(Main.mnuParaModify1.Checked Or Main.tsbParaModify1.Checked)
                                           Main.tsbParaModifyAuto.PerformClick()
                                           ' Choosing auto sets ParaModifyNo to 8, one past the
                                           ' seven numbered sets.
                                           Assert.Equal(8, ParaModifyNo)
                                           Assert.True(Main.mnuParaModifyAuto.Checked And Main.tsbParaModifyAuto.Checked)
                                           Assert.False(Main.mnuParaModify3.Checked Or Main.tsbParaModify3.Checked)
                                           ' 自動: the order is typed in 割付条件の設定; digits other than 1–7 and repeats are dropped.
                                           Handlers.Enqueue(Sub(f)
                                                                With CType(f, FormPara)
                                                                    .txtParaAuto.Text = "3x318"
                                                                    ' The Leave handler is invoked directly because no
                                                                    ' focus change happens here. From "3x318", x is
                                                                    ' dropped, the second 3 repeats, and 8 is outside
                                                                    ' 1–7, which leaves "31".
                                                                    ProgramFixture.CallPrivate(f, "txtParaAuto_Leave", .txtParaAuto, EventArgs.Empty)
                                                                    .btnOK.PerformClick()
                                                                End With
                                                            End Sub)
                                           Click(Main.mnuSetPara)
                                           Assert.Equal("31", ParaModifyAuto)
                                           ' GetUseParaModify turns "31" into two sets to use, in
                                           ' the order 3, then 1.
                                           GetUseParaModify()
                                           Assert.Equal(2, UseParaN)
                                           Assert.Equal({3, 1}, {UseParaP(1), UseParaP(2)})
                                       End Sub)
                 End Sub)
    End Sub

    <Fact>
    Sub ConditionSetCopiedToAnotherAndResetToTheDefaults()
        KeepPara(Sub()
                     ProgramFixture.UI(Sub()
                                           Click(Main.mnuParaModify1)
                                           Handlers.Enqueue(Sub(f)
                                                                With CType(f, FormPara)
                                                                    ' Set 1 gets a daily total of 3 and is copied. Tab
                                                                    ' index is the set number minus one, so tab 2 is set
                                                                    ' 3 and tab 3 is set 4.
                                                                    .chkTDTot.Checked = True : .cmbTDTot.Text = "3"
                                                                    .btnCopy.PerformClick()
                                                                    .TabControl1.SelectedIndex = 2
                                                                    .btnPaste.PerformClick()
                                                                    .TabControl1.SelectedIndex = 3
                                                                    .btnPaste.PerformClick()
                                                                    ' Set 4 first receives the paste and is then reset,
                                                                    ' so it must end with the defaults and not with set
                                                                    ' 1's values.
                                                                    .btnInit.PerformClick()
                                                                    .btnOK.PerformClick()
                                                                End With
                                                            End Sub)
                                           Click(Main.mnuSetPara)
                                           Assert.True(Para(1).TDTotF And Para(3).TDTotF)
                                           Assert.Equal(3, Para(1).TDTot)
                                           Assert.Equal(3, Para(3).TDTot)
                                           ' Besides the daily total, other fields such as KX are
                                           ' carried over by the copy.
                                           Assert.Equal(Para(1).KX, Para(3).KX)
                                           Assert.Equal(ParaIni.TDTotF, Para(4).TDTotF)
                                           Assert.Equal(ParaIni.KX, Para(4).KX)
                                           Assert.Equal(ParaIni.SameSF, Para(4).SameSF)
                                       End Sub)
                 End Sub)
    End Sub

    <Fact>
    Sub ParaSubTablesOpenFromTheirButtons()
        Dim Seen As New List(Of String)
        KeepPara(Sub()
                     ProgramFixture.UI(Sub()
                                           Handlers.Enqueue(Sub(f)
                                                                With CType(f, FormPara)
                                                                    ' Each button opens its own modal sub-table, so a
                                                                    ' handler for that table is queued just before the
                                                                    ' button is clicked, inside the handler of the outer
                                                                    ' dialog.
                                                                    For Each B As Button In { .btnParaT, .btnParaSB, .btnParaS, .btnParaL, .btnParaF}
                                                                        Handlers.Enqueue(Sub(s)
                                                                                             With CType(s, FormParaSub)
                                                                                                 ' Each table is recorded as title, row count and
                                                                                                 ' first row header, and then cancelled.
                                                                                                 Seen.Add(.Text & ":" & .DataGridView1.RowCount & ":" & CStr(.DataGridView1.Rows(0).HeaderCell.Value))
                                                                                                 .btnCancel.PerformClick()
                                                                                             End With
                                                                                         End Sub)
                                                                        B.PerformClick()
                                                                    Next
                                                                    .btnCancel.PerformClick()
                                                                End With
                                                            End Sub)
                                           Click(Main.mnuSetPara)
                                           ' The expected row counts are: teachers NT, subjects
                                           ' NS+NB, same-subject NS, the consecutive-ban table a
                                           ' fixed 50 rows headed "1", and classifications NF.
                                           Assert.Equal({"教師別時数:" & NT & ":" & TName(TNo(1)), "科目別時数:" & (NS + NB) & ":" & SName(1),
                                                         "同一科目・同一教科:" & NS & ":" & SName(1), "連続禁止科目:50:1", "分類条件:" & NF & ":" & FName(FNo(1))}, Seen.ToArray)
                                           ' Every dialog was cancelled, so the base data must not
                                           ' be marked as changed.
                                           Assert.False(ChangedBaseDataF)
                                       End Sub)
                 End Sub)
    End Sub

    <Fact>
    Sub VerifyFlagsOnlyTheTeacherOverTheLimitSetForHimInTheTeacherTable()
        KeepPara(Sub()
                     ProgramFixture.Reset()
                     ProgramFixture.UI(Sub()
                                           Click(Main.mnuParaModify1)
                                           Handlers.Enqueue(Sub(f)
                                                                With CType(f, FormPara)
                                                                    ' The general daily limit is NHour, the most periods
                                                                    ' any day has, so it alone is expected to flag no
                                                                    ' one. Only the per-teacher table below can flag
                                                                    ' anyone.
                                                                    .chkTDTot.Checked = True : .cmbTDTot.Text = CStr(NHour)
                                                                    .chkTPara.Checked = True
                                                                    Handlers.Enqueue(Sub(s)
                                                                                         With CType(s, FormParaSub)
                                                                                             ' Row 0 of the teacher table belongs to teacher
                                                                                             ' TNo(1), whose own limit becomes 1.
                                                                                             .DataGridView1.Rows(0).Cells(0).Value = "1"
                                                                                             .ChangeF = True
                                                                                             .btnOK.PerformClick()
                                                                                         End With
                                                                                     End Sub)
                                                                    .btnParaT.PerformClick()
                                                                    .btnOK.PerformClick()
                                                                End With
                                                            End Sub)
                                           Click(Main.mnuVerify)
                                           ' The edit is stored in column 0 of that teacher's
                                           ' TPara row and marks the base data as changed.
                                           Assert.Equal(1, TPara(TNo(1), 0))
                                           Assert.True(ChangedBaseDataF)
                                           Dim R As FormResult = ProgramFixture.Forms(Of FormResult)()
                                           Assert.True(R.Visible)
                                           ' Only the teacher with the limit of 1 is listed, so
                                           ' the per-teacher limit applies on top of the general
                                           ' one.
                                           Assert.Equal({"　" & TName(TNo(1))}, R.List1.Items.Cast(Of String).ToArray)
                                       End Sub)
                 End Sub)
    End Sub

    <Fact>
    Sub AutoSupervisionGoesToTheFreeTeacherWithFewerSupervisionsCountingTheActualCount()
        ProgramFixture.Reset()
        Dim T, D, H, S1 As Integer
        Try
            ProgramFixture.UI(Sub()
                                  FindLesson(T, D, H)
                                  ProgramFixture.Forms(Of FormModifyT)().SetFuzai(T, D, H)
                                  RunAutoKan()
                                  ' The first run finds which free teacher the command chooses
                                  ' when no counts have been typed.
                                  S1 = TKTable(T, D, H) - 1
                              End Sub)
            ' The reset undoes that supervision, so the second run starts again from the same
            ' timetable.
            ProgramFixture.Reset()
            ProgramFixture.UI(Sub()
                                  ProgramFixture.Forms(Of FormModifyT)().SetFuzai(T, D, H)
                                  Click(Main.mnuKanN)
                                  With FormDataA(3)
                                      ' Grid rows follow the TP order, so teacher S1 is row
                                      ' TP(S1)-1. That teacher is given an actual count of 5.
                                      .DataGridView1.Rows(TP(S1) - 1).Cells(0).Value = "5"
                                      .ChangeF = True
                                      ProgramFixture.CallPrivate(FormDataA(3), "FormData_Deactivate", FormDataA(3), EventArgs.Empty)
                                  End With
                                  ' TK(S1) equals the 5 just typed, so S1 had no supervisions
                                  ' counted before.
                                  Assert.Equal(5, TK(S1))
                                  RunAutoKan()
                                  Dim S2 As Integer = TKTable(T, D, H) - 1
                                  Assert.InRange(S2, 1, NT)
                                  ' With S1 now at 5, the command picks another free teacher,
                                  ' whose count becomes 1.
                                  Assert.NotEqual(S1, S2)
                                  Assert.Equal(1, TK(S2))
                              End Sub)
        Finally
            ProgramFixture.UI(Sub()
                                  ' Only the typed base is taken back out of TK(S1), and the flag
                                  ' is cleared before the reset.
                                  TK(S1) -= TKBase(S1) : TKBase(S1) = 0 : ChangedKansuuF = False
                              End Sub)
            ProgramFixture.Reset()
        End Try
    End Sub
End Class
