Imports System.Reflection

''' <summary>The views and the modify operations on the sample school, through FormMain's menus and the views' mouse handlers.</summary>
<Collection("Program")>
Public Class ModifyTests
    ''' <summary>
    ''' The shared teacher-timetable view from the fixture. Every helper below presses on it and
    ''' reads the shown teacher through it.
    ''' </summary>
    Friend Shared ReadOnly Property FT As FormModifyT
        Get
            Return ProgramFixture.Forms(Of FormModifyT)()
        End Get
    End Property

    ''' <summary>A left (or right) press and release on day D, hour H of a view's Picture1.</summary>
    Shared Sub Press(F As Form, D As Integer, H As Integer, Optional B As MouseButtons = MouseButtons.Left, Optional Up As Boolean = True)
        ' Day D's column starts three character widths right of LineLeft, and each day is KomaL
        ' characters wide. Adding 5 lands inside the cell, so for D = DayTop, X = LineLeft +
        ' 3·CharWidth + 5.
        Dim X = LineLeft + CharWidth * 3 + (D - DayTop) * CharWidth * KomaL + 5
        ' Two character heights of header come first, then each hour is two character heights
        ' tall. Hour 1 lies at LineTop + 2·CharHeight + 5, and hour 2 lies 2·CharHeight lower.
        Dim Y = LineTop + CharHeight * 2 + (H - 1) * CharHeight * 2 + 5
        ' The mouse handlers are private and receive the picture as sender. The picture is read
        ' from its WithEvents backing field _Picture1 by reflection.
        Dim P = F.GetType.GetField("_Picture1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(F)
        ProgramFixture.CallPrivate(F, "Picture1_MouseDown", P, New MouseEventArgs(B, 1, X, Y, 0))
        ' With Up = False the press stays pending, so a test can release it elsewhere as a drag,
        ' or leave a right-click menu open.
        If Up Then ProgramFixture.CallPrivate(F, "Picture1_MouseUp", P, New MouseEventArgs(B, 1, X, Y, 0))
    End Sub

    ''' <summary>A press on the K-th lesson of FormModifyT's unplaced strip (Picture2).</summary>
    Shared Sub PressUp(K As Integer)
        ' Strip lessons start seven character widths from LineLeft, each KomaL characters wide. A
        ' Y of 5 lies in the strip's top row.
        Dim X = LineLeft + CharWidth * 7 + (K - 1) * CharWidth * KomaL + 5
        ProgramFixture.CallPrivate(FT, "Picture2_MouseDown", FT.Picture2, New MouseEventArgs(MouseButtons.Left, 1, X, 5, 0))
        ProgramFixture.CallPrivate(FT, "Picture2_MouseUp", FT.Picture2, New MouseEventArgs(MouseButtons.Left, 1, X, 5, 0))
    End Sub

    ''' <summary>Opens the 編集 menu as a user does, then clicks Item, which must be enabled.</summary>
    Shared Sub Edit(Item As ToolStripMenuItem, Optional Picture As Integer = 1)
        ' The menu's enabling logic reads which picture and which view are active, so both are set
        ' first. Picture 2 is the unplaced strip.
        ActivePictureNo = Picture : ActiveFormModifyNo = 1
        ' Calling the opening handler recomputes each item's Enabled as a real menu open would.
        ' Without the call, Enabled could still reflect an earlier state.
        ProgramFixture.CallPrivate(ProgramFixture.Main, "MenuEdit_DropDownOpening", Nothing, EventArgs.Empty)
        Assert.True(Item.Enabled, Item.Text)
        Item.PerformClick()
    End Sub

    ''' <summary>
    ''' Cell returns the raw code at day D, hour H for the shown teacher. The tests read 0 as empty,
    ''' −1 as suppressed, K + 10000 as semi-fixed and K + 20000 as fixed.
    ''' </summary>
    Shared Function Cell(D As Integer, H As Integer) As Integer
        Return TTable(TNo(PosT), D, H)
    End Function

    ''' <summary>The teacher timetable at 山田 (PosT 1) and active; day 1 has hours 1–2 free and lessons in 3–6.</summary>
    Shared Sub ShowT()
        ' Index 0 shows the first teacher in the list. ActiveFormModifyNo = 1 marks this view as
        ' the one the 編集 commands act on.
        FT.Show()
        FT.Combo1.SelectedIndex = 0
        FT.Activate()
        ActiveFormModifyNo = 1
    End Sub

    Shared Sub Confirm()
        ' Queues an OK click for the confirmation form that a move or a placement opens. Tests
        ' call it before the UI step that shows that form.
        Handlers.Enqueue(Sub(f) CType(f, FormSure).btnOk.PerformClick())
    End Sub

    <Fact>
    Sub ViewMenuOpensEveryView()
        ' Reset restores the shared sample timetable, which each test here changes.
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              ShowT()
                              ' Pulling out the lesson at day 1, hour 5 leaves one unplaced
                              ' lesson. The unplaced view later shows it as its single row.
                              Press(FT, 1, 5)
                              Edit(ProgramFixture.Main.mnuPopUp)
                              Dim M = ProgramFixture.Main
                              ' For each view item in turn, the opened view becomes the active MDI
                              ' child. Its caption must start with the item's first three
                              ' characters.
                              For Each It In {M.mnuTableT, M.mnuTableC, M.mnuTableF, M.mnuTableMT, M.mnuTableMC, M.mnuUpKoma, M.mnuLabelT, M.mnuLabelC, M.mnuLabelF}
                                  ProgramFixture.CallPrivate(M, "MenuView_DropDownOpening", Nothing, EventArgs.Empty)
                                  Assert.True(It.Enabled, It.Text)
                                  It.PerformClick()
                                  Assert.StartsWith(It.Text.Substring(0, 3), M.ActiveMdiChild.Text)
                              Next
                              Assert.True(ProgramFixture.Forms(Of FormUpKoma)().LoadF)
                              Assert.Equal(1, ProgramFixture.Forms(Of FormUpKoma)().DataGridView1.RowCount)
                              ' The lesson data of the lesson under the cursor.
                              ShowT()
                              ' Hour 3 holds a lesson, so the lesson-data view has a lesson under
                              ' the cursor to show.
                              Press(FT, 1, 3)
                              ProgramFixture.CallPrivate(M, "MenuView_DropDownOpening", Nothing, EventArgs.Empty)
                              M.mnuKomaDataV.PerformClick()
                              Assert.True(ProgramFixture.Forms(Of FormKomaData)().LoadF)
                          End Sub)
        ' No message recorded during the run may begin with an opening parenthesis.
        Assert.DoesNotContain(Messages, Function(S) S.StartsWith("("))
        ' Closing the views keeps the main window (FormKomaData read its disposed grid on FormClosed under Mono).
        ProgramFixture.Reset()
        ' The second Reset closes every view opened above, and the main window must still be alive
        ' afterwards.
        Assert.False(ProgramFixture.Main.IsDisposed)
    End Sub

    <Fact>
    Sub MoveByClickPutsTheLessonInTheTargetAndUndoPutsItBack()
        ProgramFixture.Reset()
        Confirm()
        ProgramFixture.UI(Sub()
                              ShowT()
                              ' K is the code before the move. Edit leaves the move waiting for a
                              ' target, and the press on the empty hour 1 supplies it.
                              Dim K = Cell(1, 5)
                              Press(FT, 1, 5)
                              Edit(ProgramFixture.Main.mnuMove)
                              Press(FT, 1, 1)
                              Assert.Equal(0, Cell(1, 5))
                              Assert.Equal(K, Cell(1, 1))
                              ' A single Undo reverses the whole move, restoring both cells.
                              ProgramFixture.Main.mnuUndo.PerformClick()
                              Assert.Equal(K, Cell(1, 5))
                              Assert.Equal(0, Cell(1, 1))
                          End Sub)
    End Sub

    <Fact>
    Sub DragMovesTheLessonAndOntoTheStripPullsItOut()
        ProgramFixture.Reset()
        Confirm()
        ProgramFixture.UI(Sub()
                              ShowT()
                              Dim K = Cell(1, 5)
                              Press(FT, 1, 5, Up:=False)
                              ' This is the point Press computes for the first day and hour 2:
                              ' LineTop + 2·CharHeight + 1·2·CharHeight + 5. Releasing there drags
                              ' the lesson from hour 5 to hour 2.
                              Dim X = LineLeft + CharWidth * 3 + 5, Y = LineTop + CharHeight * 2 + CharHeight * 2 + 5
                              ProgramFixture.CallPrivate(FT, "Picture1_MouseUp", FT.Picture1, New MouseEventArgs(MouseButtons.Left, 1, X, Y, 0))
                              Assert.Equal(K, Cell(1, 2))
                              Assert.Equal(0, Cell(1, 5))
                              ' By drag: released over the unplaced strip.
                              Dim N = NUpKoma
                              Press(FT, 1, 2, Up:=False)
                              ' Picture2.Top − Picture1.Top converts the strip's position into
                              ' Picture1's coordinates. The extra 5 lands inside the strip, so the
                              ' drop pulls the lesson out.
                              ProgramFixture.CallPrivate(FT, "Picture1_MouseUp", FT.Picture1, New MouseEventArgs(MouseButtons.Left, 1, X, FT.Picture2.Top - FT.Picture1.Top + 5, 0))
                              Assert.Equal(N + 1, NUpKoma)
                              Assert.Equal(0, Cell(1, 2))
                          End Sub)
    End Sub

    <Fact>
    Sub MoveOntoItsOwnHourIsRefusedWithFormMessReason()
        ProgramFixture.Reset()
        Dim Text As String = Nothing
        ' The handler captures FormMess's text before dismissing it, because the refusal reason is
        ' checked after the UI callback.
        Handlers.Enqueue(Sub(f)
                             Text = CType(f, FormMess).lblMess.Text
                             CType(f, FormMess).btnOK.PerformClick()
                         End Sub)
        ProgramFixture.UI(Sub()
                              ShowT()
                              Dim K = Cell(1, 5)
                              Press(FT, 1, 5)
                              Edit(ProgramFixture.Main.mnuMove)
                              ' The target is the lesson's own hour, which the move refuses, so
                              ' the cell keeps K.
                              Press(FT, 1, 5)
                              Assert.Equal(K, Cell(1, 5))
                          End Sub)
        Assert.EndsWith("ため、移動できません。", Text)
    End Sub

    <Fact>
    Sub PullOutPutsTheLessonInTheUnplacedListAndPlaceReturnsIt()
        ProgramFixture.Reset()
        Confirm()
        ProgramFixture.UI(Sub()
                              ShowT()
                              Dim K = Cell(1, 5), N = NUpKoma
                              Press(FT, 1, 5)
                              Edit(ProgramFixture.Main.mnuPopUp)
                              Assert.Equal(0, Cell(1, 5))
                              Assert.Equal(N + 1, NUpKoma)
                              ' The pulled-out lesson becomes the last entry of UpKoma, at index
                              ' NUpKoma, and equals GetI of the code taken before.
                              Assert.Equal(GetI(K), UpKoma(NUpKoma))
                              ' 代入: the unplaced lesson is put on hour 1.
                              PressUp(1)
                              ' Picture 2 makes the strip the active picture, so 代入 applies to the
                              ' lesson chosen by PressUp(1). The following press on hour 1 is its
                              ' target.
                              Edit(ProgramFixture.Main.mnuPushDown, 2)
                              Press(FT, 1, 1)
                              Assert.Equal(N, NUpKoma)
                              ' Comparing GetI values rather than raw codes checks that the same
                              ' lesson now sits at hour 1.
                              Assert.Equal(GetI(K), GetI(Cell(1, 1)))
                          End Sub)
    End Sub

    <Fact>
    Sub FixSemiFixAndSuppressChangeTheCellBandAndUndo()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              ShowT()
                              Dim K = Cell(1, 5)
                              Press(FT, 1, 5)
                              Edit(ProgramFixture.Main.mnuFix)
                              ' Fixing adds 20000 to the cell code, so the fix state can be read
                              ' from the code's band.
                              Assert.Equal(K + 20000, Cell(1, 5))
                              ' The same item, now 固定解除, releases it.
                              Edit(ProgramFixture.Main.mnuFix)
                              Assert.Equal(K, Cell(1, 5))
                              ' Semi-fixing adds 10000, and Undo returns the cell to K.
                              Edit(ProgramFixture.Main.mnuFlex)
                              Assert.Equal(K + 10000, Cell(1, 5))
                              ProgramFixture.Main.mnuUndo.PerformClick()
                              Assert.Equal(K, Cell(1, 5))
                              Press(FT, 1, 1)
                              ' Hour 1 is empty, so suppressing it stores −1, and Undo puts back
                              ' 0.
                              Edit(ProgramFixture.Main.mnuSuppress)
                              Assert.Equal(-1, Cell(1, 1))
                              ProgramFixture.Main.mnuUndo.PerformClick()
                              Assert.Equal(0, Cell(1, 1))
                          End Sub)
    End Sub

    <Fact>
    Sub AbsentThenSuperviseCoversTheSlotAndTheLessonNoLongerMoves()
        ProgramFixture.Reset()
        ' The supervision command opens FormAssignK, which the queued handler answers with its
        ' mnuKanTry item.
        Handlers.Enqueue(Sub(f) CType(f, FormAssignK).mnuKanTry.PerformClick())
        ProgramFixture.UI(Sub()
                              ShowT()
                              Dim T = TNo(PosT)
                              Press(FT, 1, 5)
                              Edit(ProgramFixture.Main.mnuFuzai)
                              ' After the absence mark, TKTable holds 1 for the slot. Supervision
                              ' then replaces it with a value that is neither 0 nor 1.
                              Assert.Equal(1, TKTable(T, 1, 5))
                              'K & " PD=" & CStr(GetType(FormModifyT).GetField("PD", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(FT)) & " PH=" & CStr(GetType(FormModifyT).GetField("PH", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(FT)) & " TK=" & TKTable(T, 1, 5) & " T=" & T)
                              Edit(ProgramFixture.Main.mnuKantoku)
                              Assert.NotEqual(1, TKTable(T, 1, 5))
                              Assert.NotEqual(0, TKTable(T, 1, 5))
                              ' A supervised lesson refuses to move. LastMessage is read after the
                              ' UI callback returns.
                              ProgramFixture.Main.mnuMove.PerformClick()
                          End Sub)
        Assert.Equal("監督が付いているため、移動できません。", LastMessage())
    End Sub

    <Fact>
    Sub MoveCandidatesSearchFromTheClickedHour()
        ProgramFixture.Reset()
        Confirm()
        ProgramFixture.UI(Sub()
                              ShowT()
                              Dim K = Cell(1, 5)
                              Press(FT, 1, 5)
                              Edit(ProgramFixture.Main.mnuMoveSearch)
                              ' The first press on hour 1 starts the candidate search from that
                              ' hour, and the second confirms the found hour. The lesson then
                              ' leaves hour 5.
                              Press(FT, 1, 1)
                              Press(FT, 1, 1)
                              Assert.NotEqual(K, Cell(1, 5))
                          End Sub)
    End Sub

    <Fact>
    Sub AutoPlacePlacesThePulledOutLesson()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              ShowT()
                              Press(FT, 1, 5)
                              Edit(ProgramFixture.Main.mnuPopUp)
                              Dim U = ProgramFixture.Forms(Of FormUpKoma)()
                              U.Show() : U.Activate()
                              ' 6 marks the unplaced-lesson view as the active one, so
                              ' pumUpKomaPush acts on its selected row.
                              ActiveFormModifyNo = 6
                              U.DataGridView1.Rows(0).Selected = True
                              ProgramFixture.Main.pumUpKomaPush.PerformClick()
                              ' The one pulled-out lesson is placed, leaving none unplaced, and a
                              ' message reporting the placement rate is recorded.
                              Assert.Equal(0, NUpKoma)
                          End Sub)
        Assert.Contains(Messages, Function(S) S.Contains("代入率は"))
    End Sub

    <Fact>
    Sub AutoPlaceFromARightPressOnSelectedRowsPlacesEachOfThem()
        ProgramFixture.Reset()
        Dim M = ProgramFixture.Main, G As DataGridView = Nothing, P As Point
        ProgramFixture.UI(Sub()
                              ' The unplaced view is closed first, so reopening it from the View
                              ' menu lists all three lessons pulled out below.
                              ProgramFixture.Forms(Of FormUpKoma)().Close()
                              ShowT()
                              ' Hours 4 to 6 are pulled out, giving three unplaced lessons.
                              For Each H In {4, 5, 6}
                                  Press(FT, 1, H)
                                  Edit(M.mnuPopUp)
                              Next
                              ProgramFixture.CallPrivate(M, "MenuView_DropDownOpening", Nothing, EventArgs.Empty)
                              M.mnuUpKoma.PerformClick()
                              G = ProgramFixture.Forms(Of FormUpKoma)().DataGridView1
                              ' Selects the grid rows that the right press below lands on, so the
                              ' command covers every selected lesson.
                              SetSelectRows(G, 1, 3)
                          End Sub)
        ' The user's right press on a selected row, then a click on 自動代入 in the menu it opens.
        ProgramFixture.ClickCell(G, 1, 0, 3)
        ' The screen point inside pumUpKomaPush is computed on the UI thread, from the item's
        ' bounds offset by (10, 5) in the menu's coordinates.
        ProgramFixture.UI(Sub() P = M.ContextMenuStripM.PointToScreen(Point.Add(M.pumUpKomaPush.Bounds.Location, New Size(10, 5))))
        ' xdotool moves the pointer and left-clicks, so the menu item receives a real click.
        ProgramFixture.Xdo("mousemove", CStr(P.X), CStr(P.Y), "click", "1")
        ' With several lessons, auto-place first asks whether to stop at the first lesson that
        ' cannot be placed. All three then end up placed.
        Assert.Contains("代入できないコマが出た時点で、コマの代入を中止しますか？", Messages)
        ProgramFixture.UI(Sub() Assert.Equal(0, NUpKoma))
    End Sub

    <Fact>
    Sub CopyAddsAnUnplacedLessonAndScrapRemovesIt()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              ShowT()
                              Dim N = NUpKoma
                              Press(FT, 1, 5)
                              ' A copy adds an unplaced lesson while the cell keeps its own.
                              ' Scrapping then empties the cell without changing the unplaced
                              ' count.
                              Edit(ProgramFixture.Main.mnuKomaCopy)
                              Assert.Equal(N + 1, NUpKoma)
                              Edit(ProgramFixture.Main.mnuKomaScrap)
                              Assert.Equal(0, Cell(1, 5))
                              Assert.Equal(N + 1, NUpKoma)
                          End Sub)
    End Sub

    <Fact>
    Sub GroupFixFromTheTeacherListFixesTheChosenHours()
        ProgramFixture.Reset()
        Handlers.Enqueue(Sub(f)
                   Dim G = CType(f, FormAssignGroup)
                   ' Day range 1 to 1 and hour entries 0 to 5 form a range that covers hour 5 of
                   ' day 1, the cell the final assertion checks.
                   G.cmbDayS.SelectedIndex = 0 : G.cmbDayE.SelectedIndex = 0
                   G.cmbHourS.SelectedIndex = 0 : G.cmbHourE.SelectedIndex = 5
                   G.btnOK.PerformClick()
               End Sub)
        Dim K As Integer, L As FormLabel = Nothing
        ProgramFixture.UI(Sub()
                              ShowT()
                              K = Cell(1, 5)
                              ProgramFixture.CallPrivate(ProgramFixture.Main, "MenuView_DropDownOpening", Nothing, EventArgs.Empty)
                              ProgramFixture.Main.mnuLabelT.PerformClick()
                              L = FormLabelA(1)
                          End Sub)
        ' The first teacher is chosen with a click, and a right-click opens the list's menu.
        ProgramFixture.KeysInto(L.DataGridView1, 0, 0, 1)
        ProgramFixture.KeysInto(L.DataGridView1, 0, 0, 3)
        Dim P As Point
        ProgramFixture.UI(Sub()
                              Assert.True(L.pumDisplayTable.Enabled)
                              ' The screen point is 20 pixels into pumGFix and halfway down its
                              ' height, converted from the list menu's coordinates.
                              P = L.ContextMenuStrip1.PointToScreen(New Point(L.pumGFix.Bounds.X + 20, L.pumGFix.Bounds.Y + L.pumGFix.Bounds.Height \ 2))
                          End Sub)
        ProgramFixture.Xdo("mousemove", CStr(P.X), CStr(P.Y), "click", "1")
        ' The timetable is read on the UI thread after the real click has fixed the range.
        ProgramFixture.UI(Sub() Assert.Equal(K + 20000, Cell(1, 5)))
    End Sub

    <Fact>
    Sub ContextMenuOpensTheRelatedClassTimetable()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              ShowT()
                              ' The right press is left unreleased, so ContextMenuStripM stays
                              ' open. It is closed before its submenu item is clicked in code.
                              Press(FT, 1, 5, MouseButtons.Right, False)
                              Dim M = ProgramFixture.Main
                              Assert.True(M.ContextMenuStripM.Visible)
                              M.ContextMenuStripM.Close()
                              ' The lesson's class, 2-1.
                              CType(M.pumTableC.DropDownItems(0), ToolStripMenuItem).PerformClick()
                              Assert.Equal("2-1", ProgramFixture.Forms(Of FormModifyC)().Combo1.Text)
                          End Sub)
    End Sub

    <Fact>
    Sub ShiftDragRangeMenuFixesEveryLessonInTheRange()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              ShowT()
                              ' The press on hour 3 stays down, so the release below ends a range
                              ' instead of a click.
                              Press(FT, 1, 3, Up:=False)
                              ' As a press with Shift held starts the range.
                              GetType(FormModifyT).GetField("DragF1", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(FT, False)
                              GetType(FormModifyT).GetField("ShiftDragF", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(FT, True)
                              ' Y is hour 6: 2·CharHeight of header plus 5 hour steps of
                              ' 2·CharHeight. The range is therefore hours 3 to 6.
                              Dim X = LineLeft + CharWidth * 3 + 5, Y = LineTop + CharHeight * 2 + 5 * CharHeight * 2 + 5
                              ProgramFixture.CallPrivate(FT, "Picture1_MouseUp", FT.Picture1, New MouseEventArgs(MouseButtons.Left, 1, X, Y, 0))
                              ' The range release opens ContextMenuStripG. InRange 20001 to 29999
                              ' accepts any fixed code, whatever the lesson's own number.
                              Assert.True(ProgramFixture.Main.ContextMenuStripG.Visible)
                              ProgramFixture.Main.pumGFix.PerformClick()
                              ProgramFixture.Main.ContextMenuStripG.Close()
                              For H = 3 To 6
                                  Assert.InRange(Cell(1, H), 20001, 29999)
                              Next
                          End Sub)
    End Sub

    <Fact>
    Sub OverviewMoveOffersTheFeasibleHoursInFormSelectDH()
        ProgramFixture.Reset()
        Dim N As Integer
        ' The handler records how many hours FormSelectDH offers and confirms the first one. N is
        ' asserted after the UI callback.
        Handlers.Enqueue(Sub(f)
                             Dim S = CType(f, FormSelectDH)
                             N = S.List1.Items.Count
                             S.List1.SelectedIndex = 0
                             S.btnOK.PerformClick()
                         End Sub)
        ProgramFixture.UI(Sub()
                              ProgramFixture.CallPrivate(ProgramFixture.Main, "MenuView_DropDownOpening", Nothing, EventArgs.Empty)
                              ProgramFixture.Main.mnuTableMT.PerformClick()
                              Dim MT = ProgramFixture.Forms(Of FormModifyMT)()
                              ' Row 2 (佐藤), column 2: day 1, hour 2.
                              GetType(FormModifyMT).GetField("RowP", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(MT, 2)
                              GetType(FormModifyMT).GetField("ColP", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(MT, 2)
                              Dim K = TTable(TNo(2), 1, 2)
                              ' MenuModify(1) runs the move from the overview's stored row and
                              ' column. OkF and the emptied cell show that the move went through.
                              MT.MenuModify(1)
                              Assert.True(OkF)
                              Assert.Equal(0, TTable(TNo(2), 1, 2))
                          End Sub)
        Assert.True(N > 0)
    End Sub

    <Fact>
    Sub NameListShowsTheTimetableAndMovesAnEntry()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              Dim M = ProgramFixture.Main
                              ProgramFixture.CallPrivate(M, "MenuView_DropDownOpening", Nothing, EventArgs.Empty)
                              M.mnuLabelT.PerformClick()
                              Dim L = FormLabelA(1)
                              ' Grid rows are 0-based while TNo is 1-based, so row 2 is the third
                              ' teacher. PopUpMenuLabel_Click shows that teacher in FT.
                              L.DataGridView1.CurrentCell = L.DataGridView1.Rows(2).Cells(0)
                              L.PopUpMenuLabel_Click(Nothing, EventArgs.Empty)
                              Assert.Equal(TName(TNo(3)), FT.Combo1.Text)
                              ' 順序の変更: the first teacher goes before the fourth.
                              Dim First = TNo(1)
                              L.DataGridView1.CurrentCell = L.DataGridView1.Rows(0).Cells(0)
                              ' GetSelectedRows records the current row as the entry to move.
                              ' pumMoveLabel_Click starts the move, and Enter on row 3 drops it,
                              ' so the first teacher becomes TNo(3).
                              ProgramFixture.CallPrivate(L, "GetSelectedRows")
                              L.pumMoveLabel_Click(Nothing, EventArgs.Empty)
                              L.DataGridView1.CurrentCell = L.DataGridView1.Rows(3).Cells(0)
                              ProgramFixture.CallPrivate(L, "DataGridView1_KeyDown", L.DataGridView1, New KeyEventArgs(Keys.Enter))
                              Assert.Equal(First, TNo(3))
                              ' Put back for the other tests.
                              L.DataGridView1.CurrentCell = L.DataGridView1.Rows(2).Cells(0)
                              ProgramFixture.CallPrivate(L, "GetSelectedRows")
                              L.pumMoveLabel_Click(Nothing, EventArgs.Empty)
                              L.DataGridView1.CurrentCell = L.DataGridView1.Rows(0).Cells(0)
                              ProgramFixture.CallPrivate(L, "DataGridView1_KeyDown", L.DataGridView1, New KeyEventArgs(Keys.Enter))
                              Assert.Equal(First, TNo(1))
                          End Sub)
    End Sub

    <Fact>
    Sub RepairSendsTheUnplacedLessonToTheLessonDataForm()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              ShowT()
                              Press(FT, 1, 5)
                              Edit(ProgramFixture.Main.mnuPopUp)
                              PressUp(1)
                              Edit(ProgramFixture.Main.mnuKomaRepair, 2)
                              Assert.Equal(0, NUpKoma)
                              ' Repair takes the lesson off the unplaced list and opens the
                              ' lesson-data form for it.
                              Assert.True(FormDataA(1).Visible)
                          End Sub)
    End Sub

    <Fact>
    Sub RoomCapacityBoxSetsTheRoomsLimit()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              ProgramFixture.CallPrivate(ProgramFixture.Main, "MenuView_DropDownOpening", Nothing, EventArgs.Empty)
                              ProgramFixture.Main.mnuTableF.PerformClick()
                              Dim F = ProgramFixture.Forms(Of FormModifyF)()
                              Dim Old = {FKyoyou(1), FKyoyou(2)}
                              ' With the first two rooms in the other order, showing a room changes no room's limit.
                              FKyoyou(1) = 3 : FKyoyou(2) = 1 : Swap(FNo(1), FNo(2))
                              Try
                                  ' Switching rooms reloads the shown room. The reload must change
                                  ' no room's limit and must not set ChangedBaseDataF.
                                  F.Combo1.SelectedIndex = 1 : F.Combo1.SelectedIndex = 0
                                  Assert.Equal({3, 1}, {FKyoyou(1), FKyoyou(2)})
                                  Assert.False(ChangedBaseDataF)
                                  ' Typing into Text1 writes the shown room's limit through
                                  ' FNo(PosF) and marks the base data as changed.
                                  F.Text1.Text = "2"
                                  Assert.Equal(2, FKyoyou(FNo(PosF)))
                                  Assert.True(ChangedBaseDataF)
                              Finally
                                  Swap(FNo(1), FNo(2)) : FKyoyou(1) = Old(0) : FKyoyou(2) = Old(1)
                                  ChangedBaseDataF = False
                              End Try
                          End Sub)
    End Sub

    <Fact>
    Sub UndoPutsBackPullOutAbsenceAndSupervision()
        ProgramFixture.Reset()
        Handlers.Enqueue(Sub(f) CType(f, FormAssignK).mnuKanTry.PerformClick())
        ProgramFixture.UI(Sub()
                              ShowT()
                              Dim T = TNo(PosT), K = Cell(1, 5), N = NUpKoma
                              Press(FT, 1, 5)
                              Edit(ProgramFixture.Main.mnuPopUp)
                              ' Undo of the pull-out puts the lesson back and the unplaced count
                              ' returns to N.
                              ProgramFixture.Main.mnuUndo.PerformClick()
                              Assert.Equal(K, Cell(1, 5))
                              Assert.Equal(N, NUpKoma)
                              Edit(ProgramFixture.Main.mnuFuzai)
                              Edit(ProgramFixture.Main.mnuKantoku)
                              ' Supervision leaves TKTable above 1 or below 0, so neither the
                              ' absence mark 1 nor the empty value 0.
                              Assert.True(TKTable(T, 1, 5) > 1 Or TKTable(T, 1, 5) < 0)
                              ' Undos run in reverse order: the first removes the supervision and
                              ' leaves the absence mark, and the second clears it.
                              ProgramFixture.Main.mnuUndo.PerformClick()
                              Assert.Equal(1, TKTable(T, 1, 5))
                              ProgramFixture.Main.mnuUndo.PerformClick()
                              Assert.Equal(0, TKTable(T, 1, 5))
                          End Sub)
    End Sub

    <Fact>
    Sub ManualPlaceAndPlacementCandidatesPutTheUnplacedLessonBack()
        ProgramFixture.Reset()
        Confirm()
        ProgramFixture.UI(Sub()
                              ShowT()
                              Dim K = Cell(1, 5), N = NUpKoma
                              Press(FT, 1, 5)
                              Edit(ProgramFixture.Main.mnuPopUp)
                              ' 手代入 onto hour 1.
                              PressUp(1)
                              ' 手代入 places the chosen unplaced lesson directly on the hour pressed
                              ' next.
                              Edit(ProgramFixture.Main.mnuPushManual, 2)
                              Press(FT, 1, 1)
                              Assert.Equal(GetI(K), GetI(Cell(1, 1)))
                              Assert.Equal(N, NUpKoma)
                          End Sub)
        Confirm()
        ProgramFixture.UI(Sub()
                              ' This block continues on the view left by the first. The lesson now
                              ' at hour 1 is pulled out again, and 代入候補 places it.
                              Dim K = Cell(1, 1)
                              Press(FT, 1, 1)
                              Edit(ProgramFixture.Main.mnuPopUp)
                              ' 代入候補: searched from hour 1, then the found hour is confirmed.
                              PressUp(1)
                              Edit(ProgramFixture.Main.mnuPushSearch, 2)
                              ' The first press on hour 1 starts the candidate search, and the
                              ' second confirms the found hour.
                              Press(FT, 1, 1)
                              Press(FT, 1, 1)
                              Assert.Equal(0, NUpKoma)
                          End Sub)
    End Sub

    <Fact>
    Sub StatusBarCancelEndsAPendingMoveAndSuggestionAsEscDoes()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              Dim M = ProgramFixture.Main
                              ShowT()
                              Dim K = Cell(1, 5)
                              Press(FT, 1, 5)
                              Edit(M.mnuMove)
                              ' SettingNo is nonzero while a command waits for a press. Clicking
                              ' the status label resets it to 0, so the later press on hour 1
                              ' moves nothing.
                              Assert.NotEqual(0, SettingNo)
                              M.ToolStripStatusLabel2.PerformClick()
                              Assert.Equal(0, SettingNo)
                              Press(FT, 1, 1)
                              Assert.Equal(K, Cell(1, 5))
                              ' 代入候補 waits for a start cell.
                              Press(FT, 1, 5)
                              Edit(M.mnuPopUp)
                              PressUp(1)
                              Edit(M.mnuPushSearch, 2)
                              Assert.NotEqual(0, SettingNo)
                              M.ToolStripStatusLabel2.PerformClick()
                              Assert.Equal(0, SettingNo)
                          End Sub)
    End Sub

    <Fact>
    Sub RightClickCommandsFollowOneAnotherInTheViewOpenedFromTheViewMenu()
        ProgramFixture.Reset()
        Confirm()
        ProgramFixture.UI(Sub()
                              Dim M = ProgramFixture.Main
                              ' Both start closed: the view opens from the menu, and the move makes
                              ' the room timetable without showing it, as the first move does.
                              ProgramFixture.Forms(Of FormModifyF)().Close()
                              FT.Close()
                              ProgramFixture.CallPrivate(M, "MenuView_DropDownOpening", Nothing, EventArgs.Empty)
                              M.mnuTableT.PerformClick()
                              FT.Combo1.SelectedIndex = 0
                              Dim K = Cell(1, 5), L = Cell(1, 4)
                              ' The right press is left unreleased, so ContextMenuStripM stays
                              ' open for pumMove. The next press on hour 1 is the move's target.
                              Press(FT, 1, 5, MouseButtons.Right, False)
                              M.pumMove.PerformClick()
                              Press(FT, 1, 1)
                              Assert.Equal(K, Cell(1, 1))
                              Press(FT, 1, 4, MouseButtons.Right, False)
                              ' A second right-click command on hour 4 runs in the same view right
                              ' after the move, and adds 20000.
                              M.pumFix.PerformClick()
                              Assert.Equal(L + 20000, Cell(1, 4))
                          End Sub)
    End Sub

    <Fact>
    Sub CtrlClickRepeatsTheLastModifyCommand()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              ShowT()
                              Press(FT, 1, 5)
                              Edit(ProgramFixture.Main.mnuFix)
                          End Sub)
        ' Ctrl is held on the X display, as MenuRepeat reads it from the keyboard.
        Process.Start("xdotool", "keydown ctrl").WaitForExit()
        Try
            ProgramFixture.UI(Sub()
                                  Application.DoEvents()
                                  Dim K = Cell(1, 4)
                                  ' The press selects hour 4. The click with Ctrl held repeats the
                                  ' last modify command, the fix, so hour 4 gains 20000.
                                  Press(FT, 1, 4)
                                  ActivePictureNo = 1 : ActiveFormModifyNo = 1
                                  ProgramFixture.CallPrivate(FT, "Picture1_Click", FT.Picture1, EventArgs.Empty)
                                  Assert.Equal(K + 20000, Cell(1, 4))
                              End Sub)
        Finally
            ' Finally releases Ctrl even on failure, so later tests do not run with the key held.
            Process.Start("xdotool", "keyup ctrl").WaitForExit()
        End Try
    End Sub

    <Fact>
    Sub DamagedLessonIsErasedFromTheRightClickMenu()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              ShowT()
                              Dim I = GetI(Cell(1, 5))
                              ' The sample has no damaged lesson, so hour 5 of day 1 is marked as CheckHason marks one.
                              ProgramFixture.CallPrivate(GetType(VBAll).Assembly.GetType("DALVORIA.DALVORIA"), "SetHasonKoma", I, 1, 5, 5, 5)
                              Assert.InRange(Cell(1, 5), 30001, 39999)
                              ' The right-press menu offers pumEraseHasonKoma for the marked cell,
                              ' which the Visible assertion checks.
                              Press(FT, 1, 5, MouseButtons.Right, False)
                              Dim M = ProgramFixture.Main
                              Assert.True(M.pumEraseHasonKoma.Visible)
                              M.ContextMenuStripM.Close()
                              ' ActiveFormModifyNo is set again because the menu was closed before
                              ' the item is clicked in code.
                              ActiveFormModifyNo = 1
                              M.pumEraseHasonKoma.PerformClick()
                              Assert.Equal(0, Cell(1, 5))
                              ' Erasing also clears the lesson's class timetable at day 1, hour 5,
                              ' found through GC(DBC1(I)).
                              Assert.Equal(0, CTable(GC(DBC1(I)), 1, 5))
                          End Sub)
    End Sub
End Class
