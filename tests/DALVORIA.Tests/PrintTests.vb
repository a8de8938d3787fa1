''' <summary>
''' ファイル → 印刷. Each item opens FormPrint, which closes itself when no printer is
''' installed; the tests then run the print code its clipboard button runs (TTP.PrintClip) with the
''' choices FormPrint leaves, so no printer is needed.
''' </summary>
<Collection("Program")>
Public Class PrintTests
    Implements IDisposable

    ''' <summary>Puts the trial flag back after each test, for tests that do not call Reset.</summary>
    Sub Dispose() Implements IDisposable.Dispose
        ' Dispose runs after every test in this class, because xUnit builds a fresh instance for
        ' each test. It clears UsableA on the UI thread, where the program's globals are read and
        ' written, so a test that turned output on cannot leave it on for the next one.
        ProgramFixture.UI(Sub() UsableA = False)
    End Sub

    ''' <summary>Clicks a print menu item (FormPrint is closed, or closes itself without a printer).</summary>
    Private Shared Sub Open(Item As ToolStripMenuItem)
        ' Messages is emptied before the click so later assertions see only what this click
        ' reported. ChangedListsWithoutChangesSaySoAndOpenNoDialog depends on this, since it
        ' compares the whole list against a single entry.
        Messages.Clear()
        ' PerformClick runs the menu handler at once on the calling thread. Callers must therefore
        ' already be inside ProgramFixture.UI, as every test here is.
        Item.PerformClick()
    End Sub

    ''' <summary>Runs 出力先をクリップボードにする → クリップボードへ: SetPrintData and TTP.PrintClip, and gives the clipboard text.</summary>
    Private Shared Function Clip() As String
        ' The data step comes before TTP.PrintClip, in the same order the clipboard button uses.
        ' The values a test has put into PA, PB, PN and PP are therefore in place before the text
        ' is built.
        SetPrintData()
        TTP.PrintClip()
        ' Checking the confirmation message makes the test fail here if the copy did not run.
        ' Otherwise it would go on to read clipboard text left over from an earlier call.
        Assert.Equal("クリップボードにデータをコピーしました。", LastMessage)
        Return Clipboard.GetText()
    End Function

    ''' <summary>The first hour of day D in which teacher T has a lesson.</summary>
    Private Shared Function LessonHour(T As Integer, D As Integer) As Integer
        ' Hours are 1-based and run up to DayHour(D). Any positive TTable entry counts as a
        ' lesson. For example, if only hours 3 and 5 are positive, the loop returns 3.
        For H As Integer = 1 To DayHour(D)
            If TTable(T, D, H) > 0 Then Return H
        Next
        ' Zero means the teacher has no lesson that day. Callers pass the result on without
        ' checking, so the tests depend on the sample teachers having a lesson on the days they
        ' use.
        Return 0
    End Function

    <Fact>
    Sub TrialUserGetsThePrintDialogWithItsOutputButtonsOff()
        ' Reset starts from the week files with UsableA and UsableB off, so flags and dialogs from
        ' earlier tests in the collection do not carry over.
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              ' P is the default instance, which is the same form the menu handler
                              ' opens. Its buttons can therefore still be read after it closes
                              ' itself for lack of a printer.
                              Dim P As FormPrint = ProgramFixture.Forms(Of FormPrint)()
                              ' With PrintClipBoardF cleared and UsableA still off after Reset,
                              ' the first open is expected to leave every output button off,
                              ' btnClip included.
                              PrintClipBoardF = False
                              Open(ProgramFixture.Main.mnuPrintTableTAll)
                              ' The four Enabled flags are combined with Or, so the assertion
                              ' holds only when every one of them is False.
                              Assert.False(P.btnPreview.Enabled Or P.btnPrint.Enabled Or P.btnPrinter.Enabled Or P.btnClip.Enabled)
                              ' With UsableA on, the same menu item is opened again. This time
                              ' only the three printer-side buttons are required to be enabled;
                              ' btnClip is not checked.
                              UsableA = True
                              Open(ProgramFixture.Main.mnuPrintTableTAll)
                              Assert.True(P.btnPreview.Enabled And P.btnPrint.Enabled And P.btnPrinter.Enabled)
                          End Sub)
    End Sub

    <Fact>
    Sub ChangedListsWithoutChangesSaySoAndOpenNoDialog()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              ' Both the teacher change list and the class change list are tried
                              ' right after Reset, when no lesson has been changed.
                              For Each Item In {ProgramFixture.Main.mnuPrintTableT, ProgramFixture.Main.mnuPrintTableC}
                                  Open(Item)
                                  ' Comparing whole arrays checks that the message appears exactly
                                  ' once and that no other message was raised.
                                  Assert.Equal({"授業変更はありません。"}, Messages.ToArray)
                              Next
                          End Sub)
    End Sub

    <Fact>
    Sub ChangedTeacherListNamesTheChangedTeachersAndDays()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              ' Output is switched on, because
                              ' TrialUserGetsThePrintDialogWithItsOutputButtonsOff shows that
                              ' every output button is off while UsableA is False.
                              UsableA = True
                              ' Teacher 2 absent on day 3, teacher 5 on day 2.
                              ProgramFixture.Forms(Of FormModifyT)().SetFuzai(2, 3, LessonHour(2, 3))
                              ' Each SetFuzai call receives the first hour in which that teacher
                              ' has a lesson on that day, found by LessonHour.
                              ProgramFixture.Forms(Of FormModifyT)().SetFuzai(5, 2, LessonHour(5, 2))
                              Open(ProgramFixture.Main.mnuPrintTableT)
                              ' Two different days were changed, so the count is 2. ChangedDay
                              ' holds day 2 before day 3, even though day 3 was changed first.
                              Assert.Equal(2, ChangedDayN)
                              Assert.Equal({2, 3}, {ChangedDay(1), ChangedDay(2)})
                              ' 印刷する日付 すべて, as FormSelectLabelM leaves it.
                              PN = 2 : PP(1) = ChangedDay(1) : PP(2) = ChangedDay(2)
                              Dim T As String = Clip()
                              ' The chain of IndexOf comparisons requires the order date 2,
                              ' teacher 5, date 3, teacher 2, so each changed teacher follows the
                              ' date they belong to. The clipboard text is passed as the failure
                              ' message so that it shows up when the check fails.
                              Assert.True(T.IndexOf(MakeDate(2)) < T.IndexOf(TName(5)) And T.IndexOf(TName(5)) < T.IndexOf(MakeDate(3)) And T.IndexOf(MakeDate(3)) < T.IndexOf(TName(2)), T)
                              Assert.Contains("※", T)
                              ' The sample has 8 teachers, and none apart from 2 and 5 may appear.
                              ' The name is searched with its surrounding quotes so that it only
                              ' matches a whole cell, not part of a longer text.
                              For Each Other In {1, 3, 4, 6, 7, 8}
                                  Assert.DoesNotContain("""" & TName(Other) & """", T)
                              Next
                          End Sub)
    End Sub

    <Fact>
    Sub ChangedTeacherListAfterSaveAndStartListsOnlyTheChanges()
        ProgramFixture.Reset()
        ' The Finally block deletes the saved Nikka.dat and runs Reset again even when an
        ' assertion fails, so the next test does not load this test's saved state.
        Try
            ProgramFixture.UI(Sub()
                                  UsableA = True : UsableB = True
                                  Dim M As FormMain = ProgramFixture.Main, FT As FormModifyT = ModifyTests.FT
                                  ' 山田 moves two lessons of day 1 (hours 5 and 6 to 1 and 2) and is absent on day 3.
                                  ModifyTests.ShowT()
                                  ' Each pass moves one lesson: press day 1 at hour H + 4, choose
                                  ' mnuMove, then press day 1 at hour H. With H = 1 and H = 2,
                                  ' this moves hour 5 to hour 1 and hour 6 to hour 2.
                                  For H As Integer = 1 To 2
                                      ModifyTests.Confirm()
                                      ModifyTests.Press(FT, 1, H + 4)
                                      ModifyTests.Edit(M.mnuMove)
                                      ModifyTests.Press(FT, 1, H)
                                  Next
                                  ' The absence is placed at the first hour of day 3 in which the
                                  ' teacher at TNo(1) has a lesson.
                                  ModifyTests.Press(FT, 3, LessonHour(TNo(1), 3))
                                  ModifyTests.Edit(M.mnuFuzai)
                                  Open(M.mnuPrintTableT)
                                  ' The moves on day 1 and the absence on day 3 give two changed
                                  ' days, 1 and 3, in that order.
                                  Assert.Equal({2, 1, 3}, {ChangedDayN, ChangedDay(1), ChangedDay(2)})
                                  PN = 2 : PP(1) = 1 : PP(2) = 3
                                  ' This text is taken before the save and compared, character for
                                  ' character, with the text produced after the reload.
                                  Dim Before As String = Clip()
                                  ' The queued handler answers the modal FormAssignFile that the
                                  ' save opens: it picks optNormal and presses OK.
                                  Handlers.Enqueue(Sub(f)
                                                       CType(f, FormAssignFile).optNormal.Checked = True
                                                       CType(f, FormAssignFile).btnOK.PerformClick()
                                                   End Sub)
                                  M.mnuSave.PerformClick()
                                  ' The start, as FormMain_Load runs it after LoadFile, on day rows as empty as in a new process.
                                  Array.Clear(FileA, 0, FileA.Length) : Array.Clear(WeekA, 0, WeekA.Length) : Array.Clear(HourA, 0, HourA.Length)
                                  ' These calls follow the start sequence named in the comment
                                  ' above. LoadNikka comes right after ResetPlanError, so the rest
                                  ' of the rebuild runs on what was loaded back.
                                  ResetPlanError() : LoadNikka() : SetNow() : SetTable() : SetRank() : SetSBL() : SetKS() : SetTTot() : SetTKan()
                                  Open(M.mnuPrintTableT)
                                  Assert.Equal({2, 1, 3}, {ChangedDayN, ChangedDay(1), ChangedDay(2)})
                                  PN = 2 : PP(1) = 1 : PP(2) = 3
                                  ' The texts must be equal. This shows the reload reproduced the
                                  ' same changed days and the same content, with nothing added.
                                  Assert.Equal(Before, Clip())
                              End Sub)
        Finally
            ' Nikka.dat in ComPath is the file the save left behind. It is deleted on the UI
            ' thread before the final Reset.
            ProgramFixture.UI(Sub() IO.File.Delete(IO.Path.Combine(ComPath, "Nikka.dat")))
            ProgramFixture.Reset()
        End Try
    End Sub

    <Fact>
    Sub ChangeNoticeOfTodayComparesWithTodayBase()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              UsableA = True
                              Dim FT As FormModifyT = ProgramFixture.Forms(Of FormModifyT)()
                              ' Teacher 1's lesson at their first hour on day 2 is changed before
                              ' the base is written, so this change is part of the base.
                              FT.UpT(1, 2, LessonHour(1, 2))
                              ' Today's base is taken after the first change (once a day, at the start).
                              IO.File.Delete(IO.Path.Combine(ComPath, "TodayBase.dat"))
                              SaveReferTable("TodayBase")
                              Open(ProgramFixture.Main.mnuPrintChangedList)
                              ' PA and PB are set to the whole range 1 to NDay, and PageNo starts
                              ' at 0.
                              PA = 1 : PB = NDay : PageNo = 0
                              ' With PrintChangeNo set to 2, the single change made before the
                              ' base leaves OkF False. With 1, set further down, the same change
                              ' does appear.
                              PrintChangeNo = 2
                              PrintChangedR()
                              Assert.False(OkF) ' GetOption then says 「授業変更はありません。」
                              ' This second change, for teacher 3 on day 4, comes after the base
                              ' was written, so it is the one the comparison with today's base
                              ' must report.
                              FT.UpT(3, 4, LessonHour(3, 4))
                              PrintChangedR()
                              Assert.True(OkF)
                              ' Only teacher 3 is expected in this text, because teacher 1's
                              ' change is already part of the base.
                              Dim Today As String = Clip()
                              Assert.Contains(TName(3), Today)
                              Assert.DoesNotContain(TName(1), Today)
                              ' Switching PrintChangeNo to 1 must list both teachers. The text
                              ' must also contain the word 授業なし ("no lesson").
                              PrintChangeNo = 1
                              Dim All As String = Clip()
                              Assert.Contains(TName(1), All)
                              Assert.Contains(TName(3), All)
                              Assert.Contains("授業なし", All)
                          End Sub)
    End Sub

    <Fact>
    Sub TeacherOverviewListsTheChosenTeachersLessons()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              UsableA = True
                              Open(ProgramFixture.Main.mnuPrintTableTAll)
                              ' FormPrint leaves LabelNo at 1 for the teacher overview.
                              ' ClassTimetableShowsEachDayOfTheRange expects 2 for the class
                              ' timetable.
                              Assert.Equal(1, LabelNo)
                              ' すべての日付, the teacher FormPrint shows on its 印刷する時間割 button.
                              PA = 1 : PB = NDay : PN = 1 : PP(1) = SelectedNo(1, 1)
                              ' The selected position goes through TNo to get the index that TName
                              ' and TTable take.
                              Dim T As Integer = TNo(PP(1))
                              Dim Text As String = Clip()
                              Assert.Contains(TName(T), Text)
                              ' The subject of the teacher's first lesson on day 1 must be
                              ' printed. The TTable value Mod 10000 keeps the last four digits
                              ' (for example, 20013 gives 13), and that result goes through DAS to
                              ' give the index into SName.
                              Assert.Contains(SName(DAS(TTable(T, 1, LessonHour(T, 1)) Mod 10000)), Text)
                          End Sub)
    End Sub

    <Fact>
    Sub ClassTimetableShowsEachDayOfTheRange()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              UsableA = True
                              Open(ProgramFixture.Main.mnuPrintTableC1)
                              ' FormPrint leaves LabelNo at 2 for a class timetable.
                              Assert.Equal(2, LabelNo)
                              ' The range is days 2 to 4, which is three days.
                              PA = 2 : PB = 4 : PN = 1 : PP(1) = SelectedNo(2, 1)
                              Dim Text As String = Clip()
                              ' The text must begin with the selected class's name, found through
                              ' CNo.
                              Assert.StartsWith(CName(CNo(PP(1))), Text)
                              ' The text is split on line feeds, and element 1 is taken as the
                              ' header line.
                              Dim Header As String = Text.Split(CChar(vbLf))(1)
                              ' The header must have four tab-separated cells: one leading cell
                              ' plus one for each of days 2, 3 and 4.
                              Assert.Equal(4, Header.Split(CChar(vbTab)).Length)
                          End Sub)
    End Sub

    <Fact>
    Sub DataPrintListsTheRowsOfTheActiveDataWindow()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              UsableA = True
                              Dim M As FormMain = ProgramFixture.Main
                              ' The plan window is opened first so that it becomes the active MDI
                              ' child the data print works on.
                              M.mnuSetPlan.PerformClick()
                              ' The private handler is called directly. It sets the Enabled state
                              ' of mnuPrintData and mnuPrintJisuuWeek, just as opening the File
                              ' menu does.
                              ProgramFixture.CallPrivate(M, "MenuFile_DropDownOpening", Nothing, EventArgs.Empty)
                              Assert.True(M.mnuPrintData.Enabled And M.mnuPrintJisuuWeek.Enabled)
                              Open(M.mnuPrintData)
                              Dim F As FormData = CType(M.ActiveMdiChild, FormData)
                              PA = 1 : PB = F.NE ' すべて
                              ' Splitting on CRLF with RemoveEmptyEntries drops a trailing empty
                              ' line, so the count below covers only the lines that have text.
                              Dim Lines() As String = Clip().Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                              Assert.Equal("■授業計画", Lines(0))
                              ' There are F.NE data rows, plus the title line and one line before
                              ' the first data row, which gives F.NE + 2 lines.
                              Assert.Equal(F.NE + 2, Lines.Length)
                              ' The first data row, Lines(2), must end with the quoted plan value
                              ' of day 1.
                              Assert.EndsWith("""" & PlanD(1, 1) & """", Lines(2))
                              F.Close()
                              ProgramFixture.CallPrivate(M, "MenuFile_DropDownOpening", Nothing, EventArgs.Empty)
                              ' With the data window closed, the same handler must turn both items
                              ' off again.
                              Assert.False(M.mnuPrintData.Enabled Or M.mnuPrintJisuuWeek.Enabled)
                          End Sub)
    End Sub

    <Fact>
    Sub TeacherClassHoursTableAddsUpThePlan()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              UsableA = True
                              Dim M As FormMain = ProgramFixture.Main
                              M.mnuSetPlan.PerformClick()
                              Open(M.mnuPrintJisuuT)
                              Dim F As FormData = CType(M.ActiveMdiChild, FormData)
                              PA = 1 : PB = F.NE ' すべての日付
                              ' Each line becomes an array of numbers: split on tabs, trim the
                              ' quotes, then apply Val. Val gives 0 for text that does not start
                              ' with a number, so name cells and header cells count as 0.
                              Dim Rows = Clip().Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(R) R.Split(CChar(vbTab)).Select(Function(C) Val(C.Trim(""""c))).ToArray).ToArray
                              ' The window is closed before the assertions, so it does not stay
                              ' open if one of them fails.
                              F.Close()
                              ' There are NT teacher rows, plus the header row and the total row.
                              Assert.Equal(NT + 2, Rows.Length)
                              ' In each row after the header, the last cell must equal the sum of
                              ' the cells between the name and the last cell. For example, the
                              ' cells name, 2, 3, 5 pass, because 2 + 3 = 5.
                              For Each R In Rows.Skip(1)
                                  Assert.Equal(R.Skip(1).Take(R.Length - 2).Sum, R.Last)
                              Next
                              ' For each column from 1 onward, the last row must equal the sum of
                              ' the NT teacher rows. Rows.Skip(1).Take(NT) leaves out both the
                              ' header and the total row.
                              For J As Integer = 1 To Rows(0).Length - 1
                                  Assert.Equal(Rows.Skip(1).Take(NT).Sum(Function(R) R(J)), Rows.Last()(J))
                              Next
                              ' A positive grand total keeps the sums above from passing trivially
                              ' on a table that is all zeros.
                              Assert.True(Rows.Last.Last > 0)
                          End Sub)
    End Sub

    <Fact>
    Sub RealHoursTableAddsTheLessonsUpToTheChosenDay()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              UsableA = True
                              Open(ProgramFixture.Main.mnuPrintJisuuReal)
                              PA = 1 : PB = 0 ' without 日付まで加える
                              Dim Base As String() = Clip().Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                              ' Setting PB to 3 adds the lessons of days 1 to 3 to the same table.
                              PB = 3
                              Dim Added As String() = Clip().Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                              Dim Lessons As Integer = 0
                              ' This counts the non-empty class timetable cells on days 1 to 3
                              ' across all NC classes, using the same range the second clip added.
                              For D As Integer = 1 To 3
                                  For H As Integer = 1 To DayHour(D)
                                      For C As Integer = 1 To NC
                                          If CTable(C, D, H) > 0 Then Lessons += 1
                                      Next
                                  Next
                              Next
                              ' Total reads the last cell of the last line, which is the grand
                              ' total, as a number.
                              Dim Total = Function(L As String()) Val(L.Last.Split(CChar(vbTab)).Last.Trim(""""c))
                              Assert.Equal(NC + 2, Added.Length)
                              ' The grand total must rise by exactly the counted lessons. For
                              ' example, 40 counted cells means the Added total equals the Base
                              ' total plus 40.
                              Assert.Equal(CDbl(Lessons), Total(Added) - Total(Base))
                          End Sub)
    End Sub

    <Fact>
    Sub SupervisionTableShowsFixedPlannedAndTotal()
        ProgramFixture.Reset()
        ' Keep is declared outside the lambda so that the original values survive into the Finally
        ' block.
        Dim Keep(1) As Integer
        ProgramFixture.UI(Sub()
                              UsableA = True
                              Keep = {TKBase(2), TK(2)}
                              ' Teacher 2's two values are set to 1 and 3 so the row's expected
                              ' cells are known.
                              TKBase(2) = 1 : TK(2) = 3
                              Try
                                  Open(ProgramFixture.Main.mnuPrintKanN)
                                  Dim Lines() As String = Clip().Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                                  ' The header row is a quoted empty cell followed by 確定, 予定 and
                                  ' 合計, all separated by tabs.
                                  Assert.Equal("""""" & vbTab & """確定""" & vbTab & """予定""" & vbTab & """合計""", Lines(0))
                                  ' With TKBase(2) set to 1 and TK(2) set to 3, teacher 2's row
                                  ' must read 1, 2, 3, so the middle cell is 3 − 1.
                                  Assert.Contains("""" & TName(2) & """" & vbTab & """1""" & vbTab & """2""" & vbTab & """3""", Lines)
                              Finally
                                  ' The originals are restored even if an assertion fails, so
                                  ' later tests see the sample's values.
                                  TKBase(2) = Keep(0) : TK(2) = Keep(1)
                              End Try
                          End Sub)
    End Sub

    <Fact>
    Sub PrintFromThePreviewGoesToThePrinter()
        ' A real print job, so only where a printer is installed: without one FormPrint closes itself.
        If Printing.PrinterSettings.InstalledPrinters.Count = 0 Then Return
        ProgramFixture.Reset()
        Dim Jobs As New List(Of Boolean) ' for each print job: does its controller make a preview?
        ProgramFixture.UI(Sub()
                              UsableA = True
                              Dim P As FormPrint = ProgramFixture.Forms(Of FormPrint)()
                              ' The handler records, once per job, whether the job's
                              ' PrintController is a preview. It does this at BeginPrint, before
                              ' any page is drawn.
                              AddHandler P.PrintDocument1.BeginPrint, Sub(S, E) Jobs.Add(P.PrintDocument1.PrintController.IsPreview)
                              ' 印刷プレビュー; the preview is drawn, then its 印刷 button is clicked.
                              Handlers.Enqueue(Sub(F) CType(F, FormPrint).btnPreview.PerformClick())
                              ' Handlers are taken in queue order. The first answers FormPrint,
                              ' and this one answers the FormPreview it opens. Refresh draws the
                              ' preview before the print button sends a second job.
                              Handlers.Enqueue(Sub(F)
                                                   CType(F, FormPreview).PrintPreviewControl1.Refresh()
                                                   CType(F, FormPreview).tsbPrint.PerformClick()
                                               End Sub)
                              Open(ProgramFixture.Main.mnuPrintTableTAll)
                          End Sub)
        ' Jobs is read after UI has returned, because Invoke waits for the UI thread. It must hold
        ' exactly two jobs: the preview first, then one that is not a preview.
        Assert.Equal({True, False}, Jobs)
    End Sub
End Class
