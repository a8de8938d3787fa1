Imports System.IO

''' <summary>The File (保存, 読み込み, 初期化, 終了) and Edit (手順, data-grid edits, 移動方向) menus.</summary>
<Collection("Program")>
Public Class FileEditTests
    Private Shared ReadOnly Property Main As FormMain
        Get
            Return ProgramFixture.Main
        End Get
    End Property

    ''' <summary>Fixes (固定) the first free lesson of day D through the teacher window: one step of the history.</summary>
    Private Shared Sub FixLesson(D As Integer)
        ' The loop scans teachers, then the hours of day D. A value from 1 to 9999 counts as a
        ' free lesson, and 10000 or more is passed over. FixT on the open teacher window adds one
        ' history step.
        For T As Integer = 1 To NT
            For H As Integer = 1 To DayHour(D)
                If TTable(T, D, H) > 0 And TTable(T, D, H) < 10000 Then
                    ProgramFixture.Forms(Of FormModifyT)().FixT(T, D, H)
                    Return
                End If
            Next
        Next
        ' Throwing here keeps a test from going on with one step fewer than it expects.
        Throw New Exception("no free lesson on day " & D)
    End Sub

    ''' <summary>The teacher and class tables of days D1..D2 as text.</summary>
    Private Shared Function Tables(D1 As Integer, D2 As Integer) As String
        ' Each TTable value and then each CTable value is followed by a comma, and each day by
        ' "/". So one day with 2 hours, NT 1 and NC 1 gives "t1,c1,t2,c2,/". Equal strings mean
        ' equal tables, and Split("/") picks out a single day.
        Dim S As New Text.StringBuilder
        For D As Integer = D1 To D2
            For H As Integer = 1 To DayHour(D)
                For T As Integer = 1 To NT : S.Append(TTable(T, D, H)).Append(",") : Next
                For C As Integer = 1 To NC : S.Append(CTable(C, D, H)).Append(",") : Next
            Next
            S.Append("/")
        Next
        Return S.ToString
    End Function

    ''' <summary>Answers FormAssignFile (時間割の保存 / 読み込み): normal or backup, file name, day range.</summary>
    Private Shared Sub AnswerFile(Backup As Boolean, Optional FileName As String = "", Optional D1 As Integer = 1, Optional D2 As Integer = 1)
        Handlers.Enqueue(Sub(f)
                   ' The handler runs posted on the dialog while the ShowDialog from the menu
                   ' click waits. So the menu click must come after this enqueue.
                   Dim A = CType(f, FormAssignFile)
                   If Backup Then A.optBackup.Checked = True Else A.optNormal.Checked = True
                   A.txtFileName.Text = FileName
                   ' The indices are days minus 1, since the day combos list from day 1 here. The
                   ' defaults 1 to 1 pick the first day only.
                   A.cmbDayE.SelectedIndex = D2 - 1 : A.cmbDayS.SelectedIndex = D1 - 1
                   A.btnOK.PerformClick()
               End Sub)
    End Sub

    Private Shared Function WorkFile(Name As String) As String
        Return Path.Combine(ComPath, Name)
    End Function

    ' ---- 時間割の保存 / 時間割の読み込み ----------------------------------------------------

    <Fact>
    Sub NormalSaveThenLoadGivesBackTheDayTables()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              ' The file is deleted first, so File.Exists proves that this save
                              ' wrote it.
                              File.Delete(WorkFile("Nikka.dat"))
                              UsableB = True
                              ' Fixing the first and the last day makes the tables differ across
                              ' the whole range that is saved.
                              FixLesson(1) : FixLesson(NDay)
                              Dim Changed As String = Tables(1, NDay)
                              AnswerFile(False)
                              Main.mnuSave.PerformClick()
                              Assert.True(File.Exists(WorkFile("Nikka.dat")))
                              Assert.False(ChangedNikkaF)
                              ' ReLoadAll rebuilds the tables directly, without the dialog, and
                              ' undoes both fixes.
                              ProgramFixture.CallPrivate(Main, "ReLoadAll")
                              Assert.NotEqual(Changed, Tables(1, NDay))
                              AnswerFile(False)
                              Main.mnuLoad.PerformClick()
                              Assert.Equal(Changed, Tables(1, NDay))
                              ' A load leaves the loaded changes marked as not yet saved, while a
                              ' normal save clears the mark.
                              Assert.True(ChangedNikkaF)
                              ' No message box was shown at any step.
                              Assert.Empty(Messages)
                              File.Delete(WorkFile("Nikka.dat"))
                          End Sub)
    End Sub

    <Fact>
    Sub BackupSaveHoldsItsDayRangeAndLoadsBackOnlyThoseDays()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              Dim F As String = WorkFile("Week.dalvoria")
                              UsableB = True
                              FixLesson(1) : FixLesson(2) : FixLesson(3)
                              ' Only days 2 and 3 go into the backup.
                              Dim Changed As String = Tables(2, 3)
                              AnswerFile(True, F, 2, 3)
                              Main.mnuSave.PerformClick()
                              ' Header: version, start day, the number of days saved.
                              Assert.Equal({"10.03", StartDay, "2"}, File.ReadLines(F).Take(3).ToArray)
                              ' Unlike the normal save, a backup leaves ChangedNikkaF set.
                              Assert.True(ChangedNikkaF)
                              ProgramFixture.CallPrivate(Main, "ReLoadAll")
                              Dim Day1 As String = Tables(1, 1)
                              ' The day range answered for this load stays at 1 to 1, but the days
                              ' come from the file. So day 1 keeps its reloaded state, although it
                              ' was fixed before the save.
                              AnswerFile(True, F)
                              Main.mnuLoad.PerformClick()
                              Assert.Equal(Changed, Tables(2, 3))
                              Assert.Equal(Day1, Tables(1, 1))
                              Assert.Empty(Messages)
                              File.Delete(F)
                          End Sub)
    End Sub

    <Fact>
    Sub SaveIsRefusedForTheTrialUser()
        ' UsableB is not set, so the session is the trial user's.
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              File.Delete(WorkFile("Nikka.dat"))
                              FixLesson(1)
                              AnswerFile(False)
                              Main.mnuSave.PerformClick()
                              Assert.Equal("試用期間を過ぎたため、授業変更の保存はできません。", LastMessage)
                              ' The toolbar's 保存 saves without the dialog, and is refused the same way.
                              Main.tsbSaveDALVORIA.PerformClick()
                              Assert.Equal({"試用期間を過ぎたため、授業変更の保存はできません。", "試用期間を過ぎたため、授業変更の保存はできません。"}, Messages)
                              Assert.False(File.Exists(WorkFile("Nikka.dat")))
                              ' Nothing is written, and the change mark stays set.
                              Assert.True(ChangedNikkaF)
                          End Sub)
    End Sub

    <Fact>
    Sub LoadRefusesAForeignStartDayAndIgnoresAMissingBackup()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              Dim F As String = WorkFile("Other.dalvoria")
                              UsableB = True
                              FixLesson(1)
                              AnswerFile(True, F, 1, 1)
                              ' A backup file and a normal file are saved for the same single fix,
                              ' before ReLoadAll puts the tables back.
                              Main.mnuSave.PerformClick()
                              AnswerFile(False)
                              Main.mnuSave.PerformClick()
                              ProgramFixture.CallPrivate(Main, "ReLoadAll")
                              Dim Initial As String = Tables(1, NDay)
                              ' A file saved under another start day of the plan.
                              For Each Name As String In {F, WorkFile("Nikka.dat")}
                                  Dim L As String() = File.ReadAllLines(Name)
                                  ' Index 1 is the second line, which holds the start day in the
                                  ' header.
                                  L(1) = "2000/4/1"
                                  File.WriteAllLines(Name, L)
                              Next
                              AnswerFile(True, F)
                              Main.mnuLoad.PerformClick()
                              Assert.Equal("授業計画の開始年月日が保存時と異なるため、授業変更データを読み込みできません。", LastMessage)
                              Assert.Equal(Initial, Tables(1, NDay))
                              ' The refused file is closed again, so a backup can be saved over it.
                              AnswerFile(True, F, 1, 1)
                              Main.mnuSave.PerformClick()
                              ' The save showed no message, so the refusal is still the only one,
                              ' and the file now holds StartDay again.
                              Assert.Equal(1, Messages.Count)
                              Assert.Equal(StartDay, File.ReadLines(F).ElementAt(1))
                              AnswerFile(False)
                              Main.mnuLoad.PerformClick()
                              ' The normal file still carries the other start day and is refused
                              ' the same way.
                              Assert.Equal(2, Messages.Count)
                              Assert.Equal(Initial, Tables(1, NDay))
                              ' A backup file that is not there changes nothing, without a message.
                              File.Delete(F)
                              AnswerFile(True, F)
                              Main.mnuLoad.PerformClick()
                              Assert.Equal(2, Messages.Count)
                              Assert.Equal(Initial, Tables(1, NDay))
                              File.Delete(WorkFile("Nikka.dat"))
                          End Sub)
    End Sub

    ' ---- 時間割の初期化 --------------------------------------------------------------------

    <Fact>
    Sub ReLoadRebuildsTheChosenDaysOrAllDays()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              Dim Initial As String = Tables(1, NDay)
                              FixLesson(1) : FixLesson(2)
                              Dim Day1 As String = Tables(1, 1)
                              Handlers.Enqueue(Sub(f)
                                         Dim A = CType(f, FormAssignReLoad)
                                         A.optPart.Checked = True
                                         ' Both combos at index 1 choose day 2 alone.
                                         A.cmbDayE.SelectedIndex = 1 : A.cmbDayS.SelectedIndex = 1
                                         A.btnOK.PerformClick()
                                     End Sub)
                              Main.mnuReLoad.PerformClick()
                              Assert.Equal(Day1, Tables(1, 1))
                              ' Day 1 keeps its fix while day 2 is rebuilt to its initial state.
                              ' Tables(2, 2) ends in "/", which the split already removed from
                              ' Initial.
                              Assert.Equal(Initial.Split("/"c)(1), Tables(2, 2).TrimEnd("/"c))
                              Handlers.Enqueue(Sub(f)
                                         Dim A = CType(f, FormAssignReLoad)
                                         A.optAll.Checked = True
                                         A.btnOK.PerformClick()
                                     End Sub)
                              Main.mnuReLoad.PerformClick()
                              Assert.Equal(Initial, Tables(1, NDay))
                              Assert.Empty(Messages)
                          End Sub)
    End Sub

    <Fact>
    Sub ReLoadOpensAgainWhenNoLessonDayIsLeft()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              Dim Plan(NDays) As String
                              ' Plan row 1 is blanked on every day, and the old values are kept so
                              ' Finally can put them back even when an assert fails.
                              For K As Integer = 1 To NDays : Plan(K) = PlanD(1, K) : PlanD(1, K) = "" : Next
                              Try
                                  Handlers.Enqueue(Sub(f) CType(f, FormAssignReLoad).btnOK.PerformClick())
                                  Main.mnuReLoad.PerformClick()
                                  ' With no lesson day left, the rebuild ends with NDay 0.
                                  Assert.Equal(0, NDay)
                                  Handlers.Enqueue(Sub(f) CType(f, FormAssignReLoad).btnCancel.PerformClick())
                                  ' The menu still opens the dialog, and Cancel leaves OkF False.
                                  Main.mnuReLoad.PerformClick()
                                  Assert.False(OkF)
                              Finally
                                  For K As Integer = 1 To NDays : PlanD(1, K) = Plan(K) : Next
                              End Try
                          End Sub)
        ' Reset rebuilds the days from the restored plan for the tests that follow.
        ProgramFixture.Reset()
    End Sub

    ' ---- 終了 ------------------------------------------------------------------------------

    <Fact>
    Sub ClosingAsksToSaveTheChangesAndWritesTheDataFiles()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              Dim Files As String() = {"Nikka.dat", "Plan.dat", "Jisuu10.dat", "Kansuu10.dat", "BaseData.dat"}
                              ' The files are deleted first, so each File.Exists after closing
                              ' proves that the close wrote the file.
                              For Each Name As String In Files : File.Delete(WorkFile(Name)) : Next
                              File.Delete(Path.Combine(LocalAppDataPath, "DALVORIA10.dat"))
                              UsableB = True
                              FixLesson(1)
                              ' Every kind of data is marked as changed, so closing writes each
                              ' file.
                              ChangedPlanF = True : ChangedJisuuF = True : ChangedKansuuF = True : ChangedBaseDataF = True
                              ' Cancel keeps the window open and the user lock.
                              Answers.Enqueue(DialogResult.Cancel)
                              Dim E As New FormClosingEventArgs(CloseReason.UserClosing, False)
                              ' The handler is called with its own arguments so E.Cancel can be
                              ' read, and the window itself stays open for later tests.
                              ProgramFixture.CallPrivate(Main, "FormMain_FormClosing", Main, E)
                              Assert.True(E.Cancel)
                              Assert.Equal("時間割変更データを保存しますか？", LastMessage)
                              Assert.True(File.Exists(WorkFile("Com.dat")))
                              Assert.True(ChangedNikkaF)
                              ' Yes saves the change data too and releases the lock; FormClosed writes the settings.
                              Answers.Enqueue(DialogResult.Yes)
                              E = New FormClosingEventArgs(CloseReason.UserClosing, False)
                              ProgramFixture.CallPrivate(Main, "FormMain_FormClosing", Main, E)
                              ' FormClosed is called by hand as well, since no real close happens.
                              ProgramFixture.CallPrivate(Main, "FormMain_FormClosed", Main, New FormClosedEventArgs(CloseReason.UserClosing))
                              Assert.False(E.Cancel)
                              ' The files are checked by name, so a failure reports which one is
                              ' missing.
                              For Each Name As String In Files : Assert.True(File.Exists(WorkFile(Name)), Name) : Next
                              Assert.True(File.Exists(Path.Combine(LocalAppDataPath, "DALVORIA10.dat")))
                              Assert.False(File.Exists(WorkFile("Com.dat")))
                              Assert.False(ChangedNikkaF)
                              ProgramFixture.CallPrivate(Main, "SaveCurrentUser")
                              ' The file is deleted so the next Reset starts without saved
                              ' changes.
                              File.Delete(WorkFile("Nikka.dat"))
                          End Sub)
    End Sub

    <Fact>
    Sub ClosingAfterARefreshPassesOverTheWindowsTheRefreshMadeUnshown()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              ' コマデータ and クラス時間表 closed by the user keep their widths and place.
                              For Each F As Form In {ProgramFixture.Forms(Of FormKomaData)(), ProgramFixture.Forms(Of FormModifyC)()}
                                  F.Close()
                              Next
                              ' The keys are set after the closes, so they hold known values. The
                              ' asserts then show that closing the refreshed, unshown windows
                              ' leaves these values alone.
                              SetKeyInt("FormKomaData", "ColWidth0", 77) : SetKeyInt("FormModifyC", "Left", 123)
                              ' ラベル長の設定 refreshes every window, which makes both anew without showing them.
                              RefreshFormAll()
                              ' Mono's close of the main window closes every MDI child, and after a No they are closed.
                              For Each F As Form In Main.MdiChildren
                                  ' This raises the closing events that each MDI child gets as the
                                  ' main window closes.
                                  ProgramFixture.CallPrivate(F, "FireClosingEvents", CloseReason.MdiFormClosing, False)
                              Next
                              ' Calling OnFormClosed stands for the user's own close of the class
                              ' window after the refresh.
                              ProgramFixture.CallPrivate(ProgramFixture.Forms(Of FormModifyC)(), "OnFormClosed", New FormClosedEventArgs(CloseReason.UserClosing))
                              Assert.Equal(77, GetKeyInt("FormKomaData", "ColWidth0", 0))
                              Assert.Equal(123, GetKeyInt("FormModifyC", "Left", 0))
                          End Sub)
    End Sub

    ' ---- 元に戻す, 繰り返す, しおり, 手順消去 ------------------------------------------------

    <Fact>
    Sub UndoAfterAMoveRestoresTheCellAndRedoMovesItAgain()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              Dim Initial As String = Tables(1, NDay)
                              ' 移動: the first lesson of day 1 that has a free slot elsewhere, moved to the first slot offered.
                              Dim T As Integer = 1, H As Integer = 0
                              OkF = False
                              Do
                                  ' H wraps to 1 past DayHour(1), and T moves on to the next
                                  ' teacher, so day 1 is walked in order.
                                  H += 1
                                  If H > DayHour(1) Then H = 1 : T += 1
                                  ' Continue Do goes to the Loop Until test with OkF still False,
                                  ' so only values from 1 to 10000 are tried. OkF turns True once
                                  ' a move goes through.
                                  If TTable(T, 1, H) <= 0 Or TTable(T, 1, H) > 10000 Then Continue Do
                                  Handlers.Enqueue(Sub(f)
                                             CType(f, FormSelectDH).List1.SelectedIndex = 0
                                             CType(f, FormSelectDH).btnOK.PerformClick()
                                         End Sub)
                                  HMove(T, 1, H)
                                  ' A handler that HMove did not use is dropped, so it cannot
                                  ' answer a later dialog.
                                  Handlers.Clear()
                              Loop Until OkF
                              Dim Moved As String = Tables(1, NDay)
                              Assert.NotEqual(Initial, Moved)
                              ' Undo is enabled after the move, and it is disabled again once its
                              ' only step is undone.
                              Assert.True(Main.mnuUndo.Enabled)
                              Main.mnuUndo.PerformClick()
                              Assert.Equal(Initial, Tables(1, NDay))
                              Assert.False(Main.mnuUndo.Enabled)
                              ' The toolbar's 繰り返す goes through the same handler.
                              Main.tsbRedo.PerformClick()
                              ' Redo puts back the undone move.
                              Assert.Equal(Moved, Tables(1, NDay))
                          End Sub)
    End Sub

    <Fact>
    Sub RestoreStopsAtTheBookmarkAndReplayGoesToTheLastStep()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              FixLesson(1)
                              Main.mnuBookMark.PerformClick()
                              ' The bookmark menu item now reads as its release command.
                              Assert.Equal("しおり解除(&A)", Main.mnuBookMark.Text)
                              Dim Marked As String = Tables(1, NDay)
                              FixLesson(2) : FixLesson(3)
                              Dim Last As String = Tables(1, NDay)
                              ' Restore goes back to the bookmarked step, not to the first step.
                              Main.mnuRestore.PerformClick()
                              Assert.Equal(Marked, Tables(1, NDay))
                              Main.mnuReplay.PerformClick()
                              Assert.Equal(Last, Tables(1, NDay))
                              ' After the replay reaches the last step, nothing is left to replay.
                              Assert.False(Main.mnuReplay.Enabled)
                          End Sub)
    End Sub

    <Fact>
    Sub EraseStepsAsksFirstAndOnlyYesClearsTheHistory()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              FixLesson(1)
                              ' The No answer leaves the history and Undo in place.
                              Answers.Enqueue(DialogResult.No)
                              Main.mnuEraseProcess.PerformClick()
                              Assert.Equal("手順を消去しますか？", LastMessage)
                              Assert.True(Main.mnuUndo.Enabled)
                              Answers.Enqueue(DialogResult.Yes)
                              Main.mnuEraseProcess.PerformClick()
                              Assert.False(Main.mnuUndo.Enabled)
                              Assert.False(Main.mnuEraseProcess.Enabled)
                          End Sub)
    End Sub

    ' ---- Data-grid edits, 移動方向 ---------------------------------------------------------

    ''' <summary>Opens コマデータの追加 (FormData 1) from the 日課 menu.</summary>
    Private Shared Function OpenKomaData() As DataGridView
        ' DropDownOpening sets which items are enabled, and PerformClick on a disabled item does
        ' nothing.
        ProgramFixture.CallPrivate(Main, "MenuMain_DropDownOpening", Nothing, EventArgs.Empty)
        Main.mnuAppendData.PerformClick()
        Assert.Equal(1, ActiveFormDataNo)
        Return FormDataA(1).DataGridView1
    End Function

    ''' <summary>Opens the Edit menu (which sets which items are enabled) and clicks Item.</summary>
    Private Shared Sub Edit(Item As ToolStripMenuItem)
        ProgramFixture.CallPrivate(Main, "MenuEdit_DropDownOpening", Nothing, EventArgs.Empty)
        ' Enabled is asserted first, because a click on a disabled item would otherwise pass
        ' silently.
        Assert.True(Item.Enabled, Item.Text)
        Item.PerformClick()
    End Sub

    <Fact>
    Sub PasteOfACopiedBlockGivesTheSameRowsAndUndoTakesThemOut()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              Dim G As DataGridView = OpenKomaData()
                              ' IB is the 1-based first row open to editing, and the rows above it
                              ' are the fixed rows the tests copy from.
                              Dim IB As Integer = FormDataA(1).IB
                              ' The fixed rows can only be copied.
                              SetSelectCells(G, 1, 1, 2, 8)
                              ProgramFixture.CallPrivate(Main, "MenuEdit_DropDownOpening", Nothing, EventArgs.Empty)
                              ' Cut stays disabled over the fixed rows.
                              Assert.False(Main.mnuCut.Enabled)
                              Edit(Main.mnuCopy)
                              Dim Block As String = GetBlockData(G, 1, 1, 2, 8)
                              Assert.Equal(Block, Clipboard.GetText)
                              G.CurrentCell = G.Rows(IB - 1).Cells(0)
                              SetSelectCells(G, IB, 1, IB, 1)
                              ' A one-cell selection pastes the whole two-row block from that cell
                              ' down.
                              Edit(Main.mnuPaste)
                              Assert.Equal(Block, GetBlockData(G, IB, 1, IB + 1, 8))
                              Edit(Main.mnuUndo)
                              ' After Undo, both rows hold only empty cells.
                              Assert.Equal("", GetBlockData(G, IB, 1, IB + 1, 8).Replace(vbTab, "").Replace(vbCrLf, ""))
                              FormDataA(1).Close()
                          End Sub)
    End Sub

    <Fact>
    Sub CutAppendCopyCopyDownAndDeleteChangeTheSelectedCells()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              Dim G As DataGridView = OpenKomaData()
                              Dim IB As Integer = FormDataA(1).IB
                              ' Rows 1 and 2 are kept as text, each ending in CRLF, to compare
                              ' with the clipboard.
                              Dim Row1 As String = GetBlockData(G, 1, 1, 1, 8)
                              Dim Row2 As String = GetBlockData(G, 2, 1, 2, 8)
                              SetSelectCells(G, 1, 1, 1, 8)
                              Edit(Main.mnuCopy)
                              ' 追加コピー puts the selected block after the clipboard text.
                              SetSelectCells(G, 2, 1, 2, 8)
                              Edit(Main.mnuAppend)
                              Assert.Equal(Row1 & Row2, Clipboard.GetText)
                              G.CurrentCell = G.Rows(IB - 1).Cells(0)
                              SetSelectCells(G, IB, 1, IB, 1)
                              ' Row1 and Row2 go into rows IB and IB + 1.
                              Edit(Main.mnuPaste)
                              ' 下へ複写 repeats the first selected row over the rows below it.
                              SetSelectCells(G, IB, 1, IB + 2, 8)
                              Edit(Main.mnuDuplicate)
                              Assert.Equal(Row1 & Row1 & Row1, GetBlockData(G, IB, 1, IB + 2, 8))
                              ' 切り取り blanks the cells and keeps them on the clipboard; 削除 only blanks them.
                              SetSelectCells(G, IB, 1, IB, 8)
                              Edit(Main.mnuCut)
                              Assert.Equal(Row1, Clipboard.GetText)
                              SetSelectCells(G, IB + 1, 1, IB + 1, 8)
                              Edit(Main.mnuDelete)
                              ' Eight empty cells are seven tabs and a CRLF.
                              Assert.Equal(New String(CChar(vbTab), 7) & vbCrLf, GetBlockData(G, IB, 1, IB, 8))
                              ' Row IB + 1 is now blank, and row IB + 2 still holds Row1.
                              Assert.Equal(GetBlockData(G, IB, 1, IB, 8) & Row1, GetBlockData(G, IB + 1, 1, IB + 2, 8))
                              ' Delete leaves the clipboard as the cut left it.
                              Assert.Equal(Row1, Clipboard.GetText)
                              Edit(Main.mnuUndo)
                              ' The two undos take back the delete and then the cut.
                              Edit(Main.mnuUndo)
                              Assert.Equal(Row1 & Row1 & Row1, GetBlockData(G, IB, 1, IB + 2, 8))
                              FormDataA(1).Close()
                          End Sub)
    End Sub

    <Fact>
    Sub LineOperationsInsertAndRemoveWholeRows()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              Dim G As DataGridView = OpenKomaData()
                              Dim IB As Integer = FormDataA(1).IB
                              Dim Rows12 As String = GetBlockData(G, 1, 1, 2, 8)
                              Dim Row1 As String = GetBlockData(G, 1, 1, 1, 8)
                              ' This is an empty row of the eight columns.
                              Dim Blank As String = New String(CChar(vbTab), 7) & vbCrLf
                              SetSelectCells(G, 1, 1, 2, 8)
                              Edit(Main.mnuCopy)
                              ' 行挿入貼付 at one row inserts as many rows as the clipboard holds.
                              G.CurrentCell = G.Rows(IB - 1).Cells(0)
                              SetSelectRows(G, IB, IB)
                              ' Two rows were copied, so two rows go in at IB.
                              Edit(Main.mnuLinePaste)
                              Assert.Equal(Rows12, GetBlockData(G, IB, 1, IB + 1, 8))
                              ' 行挿入 pushes the rows down; 行削除 pulls them up again.
                              SetSelectRows(G, IB, IB)
                              Edit(Main.mnuLineInsert)
                              Assert.Equal(Blank & Rows12, GetBlockData(G, IB, 1, IB + 2, 8))
                              SetSelectRows(G, IB, IB)
                              Edit(Main.mnuLineDelete)
                              Assert.Equal(Rows12, GetBlockData(G, IB, 1, IB + 1, 8))
                              ' 行切取削除 takes the row out onto the clipboard.
                              SetSelectRows(G, IB, IB)
                              Edit(Main.mnuLineCut)
                              Assert.Equal(Row1, Clipboard.GetText)
                              ' The rows below move up, so Row2 now sits at IB with a blank row
                              ' after it.
                              Assert.Equal(GetBlockData(G, 2, 1, 2, 8) & Blank, GetBlockData(G, IB, 1, IB + 1, 8))
                              ' 行順次挿入 inserts the clipboard's first row and leaves the rest on it.
                              SetSelectCells(G, 1, 1, 2, 8)
                              Edit(Main.mnuCopy)
                              SetSelectRows(G, IB, IB)
                              Edit(Main.mnuLineOrder)
                              ' Only the first clipboard row goes in, and the clipboard keeps the
                              ' rest, here Row2.
                              Assert.Equal(Row1, GetBlockData(G, IB, 1, IB, 8))
                              Assert.Equal(GetBlockData(G, 2, 1, 2, 8), Clipboard.GetText)
                              FormDataA(1).Close()
                          End Sub)
    End Sub

    <Fact>
    Sub TheEnterKeyMovesTheEditorRightDownOrNowhere()
        ProgramFixture.Reset()
        Dim G As DataGridView = Nothing, IB As Integer, Fixed As String = ""
        ProgramFixture.UI(Sub()
                              G = OpenKomaData()
                              IB = FormDataA(1).IB
                              ' Index IB - 2 is 0-based, so this is row IB - 1, the last fixed
                              ' row, at column 4.
                              Fixed = CStr(G.Rows(IB - 2).Cells(3).Value)
                          End Sub)
        ' A fixed row (a lesson of the week files) takes no typing.
        ProgramFixture.KeysInto(G, IB - 2, 3, 1, "7", "Return")
        ' The fixed cell keeps its value after the typing and the Enter.
        ProgramFixture.UI(Sub() Assert.Equal(Fixed, CStr(G.Rows(IB - 2).Cells(3).Value)))
        ' Each direction item maps to the 1-based row and column the current cell must reach after
        ' Enter from row IB, column 1.
        Dim Moves As New Dictionary(Of ToolStripMenuItem, Integer()) From {
            {Main.mnuKeyRight, {IB, 2}}, {Main.mnuKeyDown, {IB + 1, 1}}, {Main.mnuKeyStop, {IB, 1}}}
        For Each M In Moves
            ProgramFixture.UI(Sub()
                                  M.Key.PerformClick()
                                  Assert.True(M.Key.Checked)
                                  ' Choosing one direction unchecks the others.
                                  Assert.Equal(1, Main.mnuDirection.DropDownItems.Cast(Of ToolStripMenuItem).Count(Function(x) x.Checked))
                              End Sub)
            ' A typed key opens the window's own editor, and Enter closes it and moves on.
            ProgramFixture.KeysInto(G, IB - 1, 0, 1, "x", "BackSpace", "Return")
            ProgramFixture.UI(Sub()
                                  ' M.Value is compared with the 1-based position of the current
                                  ' cell.
                                  Assert.Equal(M.Value, {G.CurrentCell.RowIndex + 1, G.CurrentCell.ColumnIndex + 1})
                                  FormDataA(1).GetText()
                              End Sub)
        Next
        ' Enter on the grid opens the editor on the cell, and the cell stays where it is.
        ProgramFixture.KeysInto(G, IB - 1, 0, 1, "Return")
        ProgramFixture.UI(Sub() Assert.Equal({IB, 1}, {G.CurrentCell.RowIndex + 1, G.CurrentCell.ColumnIndex + 1}))
        ' This closes the editor that the last Enter opened.
        ProgramFixture.Xdo("key", "Return")
        ProgramFixture.UI(Sub() FormDataA(1).Close())
    End Sub
End Class
