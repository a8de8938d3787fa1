Imports System.IO

''' <summary>ツール and ラベル名: settings, name editing and the files they keep.</summary>
<Collection("Program")>
Public Class ToolTests
    ''' <summary>
    ''' Main is read once, when the class is first used. xUnit builds the collection fixture before
    ''' creating any test class instance, so ProgramFixture.Main is already set by then.
    ''' </summary>
    Private Shared ReadOnly Main As FormMain = ProgramFixture.Main

    ''' <summary>
    ''' Err is shared because the handlers run later, from the form's message loop. They cannot
    ''' throw into the test directly, so they store the failure here.
    ''' </summary>
    Private Shared Err As Exception

    ''' <summary>
    ''' Queues A for the next modal form T, run after the dialog poll returns so that the message boxes
    ''' and forms it opens are answered too; a failure closes the form and is thrown by Check.
    ''' </summary>
    Private Shared Sub Handle(Of T As Form)(A As Action(Of T))
        ' BeginInvoke posts A to the form's message queue instead of running it inside the dialog
        ' poll. A then runs while the modal loop is pumping, and the message boxes or forms it
        ' opens can be answered by handlers queued after it.
        Handlers.Enqueue(Sub(f0) f0.BeginInvoke(Sub()
                                                     Try
                                                         A(CType(f0, T))
                                                     Catch ex As Exception
                                                         ' Only the first failure is kept, because the
                                                         ' failures that follow it are usually caused by it.
                                                         If Err Is Nothing Then Err = ex
                                                         ' Closing the form ends its modal loop, so the click
                                                         ' that opened it returns and Check can throw the
                                                         ' stored error.
                                                         f0.Close()
                                                     End Try
                                                 End Sub))
    End Sub

    Private Shared Sub Check()
        ' Check reads Err and clears it before throwing. Each failure is then thrown only once,
        ' and the next test starts with Err empty.
        Dim E As Exception = Err
        Err = Nothing
        If E IsNot Nothing Then Throw New Exception("in a dialog", E)
    End Sub

    <Fact>
    Sub ScreenFontIsAppliedAndSaveIniLoadIniBringSettingsBack()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              Dim Name0 As String = ScreenFontName, Size0 As Single = ScreenFontSize
                              ' Handle is called with plain Form because the font dialog's window
                              ' is not one of the program's own form types.
                              Handle(Of Form)(Sub(f)
                                                   ' The handler fills in the dialog's Font and sets
                                                   ' DialogResult to OK, as a user choosing a 14-point
                                                   ' font would.
                                                   Main.FontDialog1.Font = New Font("Noto Serif CJK JP", 14.0!)
                                                   f.DialogResult = DialogResult.OK
                                               End Sub)
                              Main.mnuSetScreenFont.PerformClick() : Check()
                              Assert.Equal(14.0!, ScreenFontSize)
                              Assert.Equal(14.0!, ScreenFont.Size)
                              ' After the font is applied, the teacher timetable window must still
                              ' be shown.
                              Assert.True(ProgramFixture.Forms(Of FormModifyT)().Visible)
                              ' Strings, Booleans, Singles and Integers come back unchanged.
                              ScreenFontName = "ＭＳ ゴシック" : ToolbarF = False : TitleFontSize = 10.5! : LenT = 7 : DHYokoF = False
                              FutureComPath = ComPath
                              ProgramFixture.CallPrivate(Main, "SaveIni")
                              ' Every value is changed away from what was saved, so each assertion
                              ' below can only pass if LoadIni read the value back.
                              ScreenFontName = "" : ToolbarF = True : TitleFontSize = 0 : LenT = 0 : DHYokoF = True
                              ProgramFixture.CallPrivate(Main, "LoadIni")
                              Assert.Equal("ＭＳ ゴシック", ScreenFontName)
                              Assert.False(ToolbarF)
                              Assert.Equal(10.5!, TitleFontSize)
                              Assert.Equal(7, LenT)
                              Assert.False(DHYokoF)
                              ' The original font and the defaults for the other settings are
                              ' restored. SetScreenFont and RefreshFormAll then apply them to the
                              ' open windows.
                              ScreenFontName = Name0 : ScreenFontSize = Size0 : ToolbarF = True : DHYokoF = True : LenT = 4
                              ProgramFixture.CallPrivate(Main, "SetScreenFont")
                              RefreshFormAll()
                          End Sub)
    End Sub

    <Fact>
    Sub LabelLengthsOutsideTheRangeAreRefusedAndNewOnesApplied()
        ProgramFixture.Reset()
        ' Plan and Names are declared outside the lambdas so they can be used across several
        ' ProgramFixture.UI calls and the xdotool steps between them.
        Dim Plan As FormData = Nothing, Names As FormLabel = Nothing
        ProgramFixture.UI(Sub()
                              ' After mnuSetPlan the plan window is FormDataA(2), and after
                              ' mnuLabelT the name window is FormLabelA(1). Both references are
                              ' kept so the test can check later that they were closed.
                              Main.mnuSetPlan.PerformClick() : Plan = FormDataA(2)
                              Main.mnuLabelT.PerformClick() : Names = FormLabelA(1)
                          End Sub)
        ' A week typed into the plan window, which the refresh under the dialog closes (Mono ignores Close then).
        ProgramFixture.KeysInto(Plan.DataGridView1, 0, 0, 1, "x")
        ' The cell's editing control is given "B", and the Return key that follows commits it.
        ProgramFixture.UI(Sub() Plan.ActiveControl.Text = "B")
        ProgramFixture.Xdo("key", "Return")
        ProgramFixture.UI(Sub()
                              Dim T0 As Integer = LenT
                              ' The handler first tries 13, which is refused: the dialog stays
                              ' visible and shows ErrOutNum. It then tries 9, which is accepted.
                              Handle(Of FormLabelLen)(Sub(L)
                                                   L.txtLenT.Text = "13"
                                                   L.btnOK.PerformClick()
                                                   Assert.True(L.Visible)
                                                   L.txtLenT.Text = "9"
                                                   L.btnOK.PerformClick()
                                               End Sub)
                              Main.mnuSetLabelLength.PerformClick() : Check()
                              ' The whole list must be exactly one ErrOutNum, raised by the
                              ' refused 13.
                              Assert.Equal({ErrOutNum}, Messages)
                              Assert.Equal(9, LenT)
                              ' Setting the length to 9 changes both LenT and LenDT.
                              Assert.Equal(9, LenDT)
                              ' The week typed into the plan window was committed before the
                              ' refresh closed it.
                              Assert.Equal("B", PlanD(1, 1))
                              Assert.False(Plan.Visible)
                              ' The old plan window is closed and FormDataA(2) now holds a
                              ' different instance. The name window is disposed.
                              Assert.NotSame(Plan, FormDataA(2))
                              Assert.True(Names.IsDisposed)
                              ' Day 1 goes back to A. The fixture gives day 1 the week A because
                              ' (1 − 1) \ 7 = 0, which is even.
                              PlanD(1, 1) = "A"
                              ' The old label length is restored, and SetLabelLen, SetTTD and
                              ' RefreshFormAll reapply it.
                              LenT = T0 : SetLabelLen() : SetTTD() : RefreshFormAll()
                          End Sub)
    End Sub

    <Fact>
    Sub KomaWidthAndPresetColoursAreApplied()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              Dim K0 As Integer = LenK, B0 As Integer = FreeBackColor
                              Handle(Of FormDesignKoma)(Sub(D)
                                                   ' The combo is set to 9 and btnVal is pressed once
                                                   ' before OK.
                                                   D.Combo1.Text = "9"
                                                   D.btnVal.PerformClick()
                                                   D.btnOK.PerformClick()
                                               End Sub)
                              Main.mnuSetKoma.PerformClick() : Check()
                              Assert.Equal(9, LenK)
                              ' KomaL comes out one above LenK, so 9 gives 10. The restore at the
                              ' end keeps the same relation.
                              Assert.Equal(10, KomaL)
                              ' One press of btnVal gives the colour RGB(0, 128, 128), which is
                              ' 128 × 256 + 128 × 65536 = 8421376.
                              Assert.Equal(RGB(0, 128, 128), FreeBackColor)
                              ' The third press applies preset 3.
                              Handle(Of FormDesignKoma)(Sub(D)
                                                   For I As Integer = 1 To 3 : D.btnVal.PerformClick() : Next
                                                   D.btnOK.PerformClick()
                                               End Sub)
                              Main.mnuSetKoma.PerformClick() : Check()
                              ' Three presses must give the colour value stored for the third
                              ' preset.
                              Assert.Equal(10944422, FreeBackColor)
                              ' LenK, KomaL (one above LenK) and the colour are restored, and
                              ' RefreshFormM redraws with them.
                              LenK = K0 : KomaL = K0 + 1 : FreeBackColor = B0 : RefreshFormM()
                          End Sub)
    End Sub

    <Fact>
    Sub DateAxisAndToolbarToggle()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              Dim D0 As Boolean = DHYokoF
                              Main.mnuChangeDH.PerformClick() : Check()
                              ' The first click must flip DHYokoF, and the second must bring it
                              ' back to where it started.
                              Assert.NotEqual(D0, DHYokoF)
                              Main.mnuChangeDH.PerformClick() : Check()
                              Assert.Equal(D0, DHYokoF)
                              Dim T0 As Boolean = ToolbarF
                              Main.mnuDisplayToolBar.PerformClick() : Check()
                              Assert.NotEqual(T0, ToolbarF)
                              ' The toolbar's Visible property must follow ToolbarF.
                              Assert.Equal(ToolbarF, Main.Toolbar2.Visible)
                              Main.mnuDisplayToolBar.PerformClick() : Check()
                              Assert.Equal(T0, Main.Toolbar2.Visible)
                          End Sub)
    End Sub

    <Fact>
    Sub WorkFolderTakesEffectNextStartAndWorkPathDatOnlyForASite()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              Dim Srv As String = Path.Combine(SysPath, "WorkPath.dat")
                              ' Any WorkPath.dat is deleted first, so the File.Exists check below
                              ' only sees a file written during this loop.
                              File.Delete(Srv)
                              ' The first pass runs without the site flag and the second with it.
                              ' Each pass uses its own folder name.
                              For Each Site As Boolean In {False, True}
                                  SchoolAllUserF = Site
                                  Handle(Of FormSetWorkPath)(Sub(f)
                                                       CType(f, FormSetWorkPath).txtWorkPath.Text = "/tmp/newwork" & Site.ToString
                                                       CType(f, FormSetWorkPath).btnOK.PerformClick()
                                                   End Sub)
                                  ProgramFixture.CallPrivate(Main, "mnuSetComPath_Click", Nothing, EventArgs.Empty) : Check()
                                  ' In both passes the new folder goes to FutureComPath.
                                  Assert.Equal("/tmp/newwork" & Site.ToString, FutureComPath)
                                  ' WorkPath.dat must exist only after the pass with
                                  ' SchoolAllUserF set to True.
                                  Assert.Equal(Site, File.Exists(Srv))
                              Next
                              SchoolAllUserF = False
                              ' ComPath itself is unchanged, so the new folder only takes effect
                              ' at the next start.
                              Assert.Equal(ProgramFixture.Work, ComPath)
                              Assert.Contains("作業フォルダーを変更してよろしいですか？", LastMessage)
                              Dim C0 As String = ComPath
                              ' LoadServerWorkPath must put the folder written in the site pass
                              ' into ComPath.
                              LoadServerWorkPath()
                              Assert.Equal("/tmp/newworkTrue", ComPath)
                              ' ComPath, FutureComPath and the WorkPath.dat file are all put back,
                              ' because later tests work in ComPath.
                              ComPath = C0 : FutureComPath = C0
                              File.Delete(Srv)
                          End Sub)
    End Sub

    <Fact>
    Sub WorkDaysAreClampedTo5To30AndKeptInTTNA()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              Dim E0 As Integer = EditDaysA, D0 As Integer = DispDaysA
                              Handle(Of FormSetWorkDay)(Sub(W)
                                                   W.txtEditDays.Text = "40"
                                                   ' The Leave handlers are called directly, because
                                                   ' setting Text does not move the focus. Leaving the
                                                   ' field clamps 40 down to 30.
                                                   ProgramFixture.CallPrivate(W, "txtEditDays_Leave", W, EventArgs.Empty)
                                                   Assert.Equal("30", W.txtEditDays.Text)
                                                   W.txtDispDays.Text = "3"
                                                   ProgramFixture.CallPrivate(W, "txtDispDays_Leave", W, EventArgs.Empty)
                                                   ' Leaving the field raises 3 up to 5.
                                                   Assert.Equal("5", W.txtDispDays.Text)
                                                   W.btnOK.PerformClick()
                                               End Sub)
                              Main.mnuSetWorkDay.Enabled = True
                              ProgramFixture.CallPrivate(Main, "mnuSetWorkDay_Click", Nothing, EventArgs.Empty) : Check()
                              ' The first message is ErrOutNum, raised by the clamping. The last
                              ' message says the change takes effect from the next start.
                              Assert.Equal(ErrOutNum, Messages(0))
                              Assert.Contains("次回起動時から有効", LastMessage)
                              ' The in-memory values are zeroed so that the 30 and 5 below can
                              ' only come from LoadIniA.
                              EditDaysA = 0 : DispDaysA = 0
                              LoadIniA()
                              Assert.Equal(30, EditDaysA)
                              Assert.Equal(5, DispDaysA)
                              ' The original values are restored and saved again, so the file
                              ' keeps the sample's settings.
                              EditDaysA = E0 : DispDaysA = D0 : SaveIniA()
                          End Sub)
    End Sub

    <Fact>
    Sub PastTableSettingIsKeptInTTNA()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              Dim P0 As Boolean = PastF, F0 As String = PastFile
                              Handle(Of FormSetPastTable)(Sub(P)
                                                   ' The box is set to the opposite of the current
                                                   ' PastF, so the assertion below cannot pass just
                                                   ' because the value was left unchanged.
                                                   P.chkPast.Checked = Not PastF
                                                   P.txtPastFile.Text = "/tmp/past.txt"
                                                   P.btnOK.PerformClick()
                                               End Sub)
                              ProgramFixture.CallPrivate(Main, "mnuSetPastTable_Click", Nothing, EventArgs.Empty) : Check()
                              ' The in-memory values are cleared so that LoadIniA has to supply
                              ' both of them.
                              PastF = P0 : PastFile = ""
                              LoadIniA()
                              Assert.Equal(Not P0, PastF)
                              Assert.Equal("/tmp/past.txt", PastFile)
                              ' The original values are restored and saved again.
                              PastF = P0 : PastFile = F0 : SaveIniA()
                          End Sub)
    End Sub

    <Fact>
    Sub PasswordIsKeptInTTNBAndItsSkipInTheRegistry()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              Handle(Of FormSetPassword)(Sub(P)
                                                   ' Two different entries are refused: the dialog
                                                   ' stays visible, and the second box is then
                                                   ' corrected.
                                                   P.txtPassword1.Text = "abc" : P.txtPassword2.Text = "abd"
                                                   P.btnOK.PerformClick()
                                                   Assert.True(P.Visible)
                                                   P.txtPassword2.Text = "abc"
                                                   P.btnOK.PerformClick()
                                               End Sub)
                              ProgramFixture.CallPrivate(Main, "mnuSetPassword_Click", Nothing, EventArgs.Empty) : Check()
                              ' Exactly one message is expected, from the mismatch.
                              Assert.Equal({"確認のパスワードが一致しません。"}, Messages)
                              Password = ""
                              ' Password is cleared so that the "abc" checked below can only come
                              ' from LoadPassword.
                              LoadPassword()
                              Assert.Equal("abc", Password)
                              ' The first toggle ticks the menu item and stores the password under
                              ' FormProduct/PW in the settings store read by GetSetting.
                              ProgramFixture.CallPrivate(Main, "mnuAutoPass_Click", Nothing, EventArgs.Empty) : Check()
                              Assert.True(Main.mnuAutoPass.Checked)
                              Assert.Equal("abc", GetSetting(ProjectSubFolder, "FormProduct", "PW", ""))
                              ' The second toggle clears that stored value again.
                              ProgramFixture.CallPrivate(Main, "mnuAutoPass_Click", Nothing, EventArgs.Empty) : Check()
                              Assert.Equal("", GetSetting(ProjectSubFolder, "FormProduct", "PW", ""))
                              Password = ""
                              ' With Password empty, the toggle refuses with a message and the
                              ' item stays unticked.
                              ProgramFixture.CallPrivate(Main, "mnuAutoPass_Click", Nothing, EventArgs.Empty) : Check()
                              Assert.Equal("パスワードが設定されていません。", LastMessage)
                              Assert.False(Main.mnuAutoPass.Checked)
                              ' The password file is deleted so later tests run without a
                              ' password.
                              File.Delete(Path.Combine(ComPath, "TTNB.dat"))
                          End Sub)
    End Sub

    <Fact>
    Sub NewYearNeedsTheTickAndItsHiddenKeysSetOptionsAndCopyTheData()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              ' Mid takes characters 1–4, 6–7 and 9–10 of NowDay. A NowDay laid
                              ' out as yyyy/MM/dd therefore gives the desktop folder TTNdata
                              ' followed by yyyy-MM-dd.
                              Dim Desk As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "TTNdata" & Mid(NowDay, 1, 4) & "-" & Mid(NowDay, 6, 2) & "-" & Mid(NowDay, 9, 2))
                              Handle(Of FormStartNendo)(Sub(N)
                                                   ' OK stays disabled until chkDo is ticked.
                                                   Assert.False(N.btnOK.Enabled)
                                                   N.chkDo.Checked = True
                                                   Assert.True(N.btnOK.Enabled)
                                                   ' Ctrl+F is sent through the private KeyDown
                                                   ' handler. After the click returns, the desktop
                                                   ' folder must hold A.ttm and Plan.dat.
                                                   ProgramFixture.CallPrivate(N, "FormStartNendo_KeyDown", N, New KeyEventArgs(Keys.Control Or Keys.F))
                                               End Sub)
                              Main.mnuStartNendo.PerformClick() : Check()
                              Assert.True(File.Exists(Path.Combine(Desk, "A.ttm")))
                              Assert.True(File.Exists(Path.Combine(Desk, "Plan.dat")))
                              ' Ctrl+R leads to FormSetOption, which is answered by the next
                              ' queued handler.
                              Handle(Of FormStartNendo)(Sub(f) ProgramFixture.CallPrivate(f, "FormStartNendo_KeyDown", f, New KeyEventArgs(Keys.Control Or Keys.R)))
                              Handle(Of FormSetOption)(Sub(O)
                                                   O.chkTodayBase.Checked = False
                                                   O.btnOK.PerformClick()
                                               End Sub)
                              Main.mnuStartNendo.PerformClick() : Check()
                              ' Turning chkTodayBase off is stored as the text "False" under
                              ' Option/TodayBaseF, and the user is told the change takes effect at
                              ' the next start.
                              Assert.Equal("False", GetSetting(ProjectSubFolder, "Option", "TodayBaseF", ""))
                              Assert.Equal("次回起動時から有効になります。", LastMessage)
                              ' The option is set back to True, and the copied desktop folder is
                              ' removed.
                              SaveSetting(ProjectSubFolder, "Option", "TodayBaseF", "True")
                              Directory.Delete(Desk, True)
                          End Sub)
    End Sub

    <Fact>
    Sub ANewPeriodNameListRenamesThePeriods()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              Dim H0 As String = HourNameX
                              Handle(Of FormSetJigenmei)(Sub(J)
                                                   ' Three names are fewer than needed and are refused.
                                                   J.txtHour.Text = "一,二,三"
                                                   J.btnOK.PerformClick()
                                                   ' "ABC" is three half-width characters, which is
                                                   ' more than the two allowed, so this list is refused
                                                   ' as well.
                                                   J.txtHour.Text = "一,二,三,四,五,六,七,八,九,ABC"
                                                   J.btnOK.PerformClick()
                                                   J.txtHour.Text = "一,二,三,四,五,六,七,八,九,十"
                                                   J.btnOK.PerformClick()
                                               End Sub)
                              ' The flag is cleared first so that its True value below can only
                              ' come from this change.
                              ChangedBaseDataF = False
                              Main.mnuSetJigenmei.PerformClick() : Check()
                              ' The two refusals must produce exactly these two messages, in this
                              ' order.
                              Assert.Equal({"時限名が足りません。", "時限名は漢字１文字か半角２文字以下でなければなりません。"}, Messages)
                              Assert.Equal("三", HourName(3))
                              Assert.Equal("十", HourName(10))
                              Assert.True(ChangedBaseDataF)
                              ' The original period names are restored and redrawn, and the flag
                              ' is cleared.
                              HourNameX = H0 : SetHourName(H0) : ChangedBaseDataF = False : RefreshFormM()
                          End Sub)
    End Sub

    <Fact>
    Sub BaseDataCountsShowUseAndMaximum()
        ProgramFixture.Reset()
        ProgramFixture.UI(Sub()
                              Dim Cells As New List(Of Object)
                              Handle(Of FormBaseDataN)(Sub(f)
                                                   Dim G = CType(f, FormBaseDataN).DataGridView1
                                                   ' The three cells of the first grid row are copied
                                                   ' before the form closes, because they cannot be
                                                   ' read once it is gone.
                                                   Cells.Add(G.Rows(0).Cells(0).Value) : Cells.Add(G.Rows(0).Cells(1).Value) : Cells.Add(G.Rows(0).Cells(2).Value)
                                                   f.Close()
                                               End Sub)
                              Main.mnuBaseDataN.PerformClick() : Check()
                              ' The first row must hold 8, 200 and 4. The 8 matches the sample's
                              ' teacher count in StartTests. The boxed integers compare equal
                              ' element by element.
                              Assert.Equal(New Object() {8, 200, 4}, Cells.ToArray)
                          End Sub)
    End Sub

    ''' <summary>Runs A and then puts BaseData.dat back and rebuilds the timetables, so added or renamed names go.</summary>
    Private Shared Sub KeepBaseData(A As Action)
        Dim F As String = Path.Combine(ProgramFixture.Work, "BaseData.dat")
        ' Old stays Nothing when there was no file, so the Finally block deletes any BaseData.dat
        ' the action created instead of writing one back.
        Dim Old As Byte() = If(File.Exists(F), File.ReadAllBytes(F), Nothing)
        Try
            ProgramFixture.UI(A)
        Finally
            ProgramFixture.UI(Sub()
                                  If Old Is Nothing Then File.Delete(F) Else File.WriteAllBytes(F, Old)
                                  ' The three changed flags that the action may have set are
                                  ' cleared before Reset rebuilds the timetables from the week
                                  ' files.
                                  ChangedBaseDataF = False : ChangedJisuuF = False : ChangedKansuuF = False
                              End Sub)
            ' Reset is called outside ProgramFixture.UI because it makes its own UI call.
            ProgramFixture.Reset()
        End Try
    End Sub

    ''' <summary>Types Name (and More in the next cells) into the first new row of ラベル名の追加, as TypeLesson does, and presses OK.</summary>
    Private Shared Sub AppendName(Kind As Integer, Name As String, ParamArray More() As String)
        Handle(Of FormLabelAppend)(Sub(A)
                                       ' R is the row where the grid's current cell stands when
                                       ' the form opens, which is the first new row.
                                       Dim R As Integer = A.DataGridView1.CurrentCell.RowIndex
                                       ' J runs from 0 to More.Length inclusive. Column 0 gets
                                       ' Name and column J gets More(J − 1); for example, two
                                       ' extra values fill columns 0, 1 and 2.
                                       For J As Integer = 0 To More.Length
                                           ' Clicking the cell and typing "x" opens its editing
                                           ' control. Its text is then replaced, and Return
                                           ' commits it.
                                           ProgramFixture.KeysInto(A.DataGridView1, R, J, 1, "x")
                                           A.ActiveControl.Text = If(J = 0, Name, More(J - 1))
                                           ProgramFixture.Xdo("key", "Return")
                                       Next
                                       A.btnOK.PerformClick()
                                       ' A refused name leaves the form open, so Cancel is pressed
                                       ' to end the modal loop. Otherwise the click below would
                                       ' never return.
                                       If A.Visible Then A.btnCancel.PerformClick()
                                   End Sub)
        ' The drop-down item is the one whose Tag, read with CInt, equals Kind.
        Main.mnuLabelAppend.DropDownItems.Cast(Of ToolStripItem).First(Function(I) CInt(I.Tag) = Kind).PerformClick() : Check()
    End Sub

    <Fact>
    Sub AnAddedTeacherIsInTheListsAndInBaseData()
        ProgramFixture.Reset()
        KeepBaseData(Sub()
                         AppendName(1, "新任")
                         Assert.Equal("ラベル名を追加してもよろしいですか？", LastMessage)
                         ' The sample's 8 teachers become 9, and the new name is stored at index
                         ' 9.
                         Assert.Equal(9, NT)
                         Assert.Equal("新任", TName(9))
                         Assert.True(ChangedBaseDataF)
                         Main.tsbSaveDALVORIA.PerformClick()
                         ' ReadAllLines with Contains requires the name to be a whole line of the
                         ' saved file.
                         Assert.Contains("新任", File.ReadAllLines(Path.Combine(ComPath, "BaseData.dat")))
                         ' The other kinds take a new name the same way.
                         Dim Counts() As Func(Of Integer) = {Function() NC, Function() NF, Function() NS, Function() NB, Function() NR, Function() NH}
                         For K As Integer = 2 To 7
                             Dim N0 As Integer = Counts(K - 2)()
                             ' An elective class is a group of classes.
                             If K = 6 Then AppendName(K, "新" & K, CName(1), CName(2)) Else AppendName(K, "新" & K)
                             ' Each kind's count must grow by exactly one.
                             Assert.Equal(N0 + 1, Counts(K - 2)())
                         Next
                     End Sub)
    End Sub

    <Fact>
    Sub ADuplicateOrEmptyNameIsRefused()
        ProgramFixture.Reset()
        KeepBaseData(Sub()
                         AppendName(1, TName(1))
                         ' The refusal reports how many errors were found, and the teacher count
                         ' stays at 8.
                         Assert.Contains("個の誤りがありました。", Messages(0))
                         Assert.Equal(8, NT)
                         ClearDialogs()
                         ' An empty row before a new name is an empty name.
                         Handle(Of FormLabelAppend)(Sub(A)
                                                        ' The cursor is placed on row 9, leaving empty rows
                                                        ' before it, so the new name follows an empty row.
                                                        A.DataGridView1.CurrentCell = A.DataGridView1.Rows(9).Cells(0)
                                                        ProgramFixture.CallPrivate(A, "SetText", 0)
                                                        A.Text1.Text = "新任"
                                                        A.btnOK.PerformClick()
                                                        ' Cancel follows OK because the refusal leaves the
                                                        ' form open.
                                                        A.btnCancel.PerformClick()
                                                    End Sub)
                         Main.mnuDataT.PerformClick() : Check()
                         Assert.Contains("個の誤りがありました。", Messages(0))
                         Assert.Equal(8, NT)
                     End Sub)
    End Sub

    ''' <summary>Answers the InputBox of 名前の変更 with Name.</summary>
    Private Shared Sub AnswerInput(Name As String)
        Handle(Of Form)(Sub(f)
                            Dim Box As TextBox = Nothing
                            ' The controls are searched breadth-first for the first TextBox. If
                            ' the form had none, Dequeue would throw once the queue ran out.
                            Dim Q As New Queue(Of Control)(f.Controls.Cast(Of Control))
                            Do While Box Is Nothing
                                Dim C As Control = Q.Dequeue
                                If TypeOf C Is TextBox Then Box = CType(C, TextBox)
                                For Each C2 As Control In C.Controls : Q.Enqueue(C2) : Next
                            Loop
                            Box.Text = Name
                            ' The input form's AcceptButton is pressed, as Enter would do.
                            CType(f.AcceptButton, Button).PerformClick()
                        End Sub)
    End Sub

    <Fact>
    Sub ARenameIsRecordedADuplicateRefusedAndCancelPutsTheNameBack()
        ProgramFixture.Reset()
        KeepBaseData(Sub()
                         Dim Old As String = TName(TNo(1)), Other As String = TName(TNo(2))
                         Dim Seen As String = "", OkEnabled As Boolean
                         ' The selection form comes first. Its handler records whether OK is
                         ' enabled after btnT and then cancels. The handlers queued after it run
                         ' in the order the forms appear.
                         Handle(Of FormLabelChangeM)(Sub(M)
                                                         M.btnT.PerformClick()
                                                         OkEnabled = M.btnOK.Enabled
                                                         M.btnCancel.PerformClick()
                                                     End Sub)
                         Handle(Of FormLabelChange)(Sub(C)
                                                        C.DataGridView1.CurrentCell = C.DataGridView1.Rows(0).Cells(0)
                                                        C.pumChangeName_Click(Nothing, EventArgs.Empty)
                                                        ' Seen records both the stored name and the grid
                                                        ' cell right after the first rename. Both must read
                                                        ' 改名.
                                                        Seen = TName(TNo(1)) & "/" & CStr(C.DataGridView1.Rows(0).Cells(0).Value)
                                                        C.DataGridView1.CurrentCell = C.DataGridView1.Rows(2).Cells(0)
                                                        ' Row 2 is renamed to Other, an existing name, which
                                                        ' must be refused.
                                                        C.pumChangeName_Click(Nothing, EventArgs.Empty)
                                                        C.Close()
                                                    End Sub)
                         AnswerInput("改名")
                         ' The two InputBox answers are queued in the order the two renames ask
                         ' for them: first 改名, then the duplicate.
                         AnswerInput(Other)
                         Main.mnuLabelChange.PerformClick() : Check()
                         Assert.Equal("改名/改名", Seen)
                         Assert.True(OkEnabled)
                         ' Only the first rename is recorded, and the duplicate gives exactly one
                         ' message.
                         Assert.Equal(1, ChangeNameN)
                         Assert.Equal({Other & " は既に登録されています。"}, Messages)
                         ' Closing without OK puts teacher TNo(1)'s name back to Old.
                         Assert.Equal(Old, TName(TNo(1)))
                     End Sub)
    End Sub

    ''' <summary>Runs the teachers' clean-up in 基本データの整理 as its OK does (OK itself would restart the program), then cancels.</summary>
    Private Shared Sub CleanTeachers()
        Handle(Of FormCleanUp)(Sub(C)
                                   ' The private CleanT is called directly, and Cancel then closes
                                   ' the form without going through OK.
                                   ProgramFixture.CallPrivate(C, "CleanT")
                                   C.btnCancel.PerformClick()
                               End Sub)
        Main.mnuCleanUp.PerformClick() : Check()
    End Sub

    <Fact>
    Sub CleanUpRemovesAnUnusedTeacherAndReportsWhenThereIsNone()
        ProgramFixture.Reset()
        KeepBaseData(Sub()
                         Handle(Of FormCleanUp)(Sub(C)
                                                    ' Every kind except teachers is unticked, so OK only
                                                    ' looks at teachers.
                                                    For Each B As CheckBox In {C.chkA, C.chkF, C.chkS, C.chkB, C.chkR} : B.Checked = False : Next
                                                    C.chkT.Checked = True
                                                    C.btnOK.PerformClick()
                                                End Sub)
                         Main.mnuCleanUp.PerformClick() : Check()
                         ' The sample has no unused teacher, so nothing is deleted.
                         Assert.Equal("削除するデータはありませんでした。", LastMessage)
                         AppendName(1, "未使用")
                         CleanTeachers()
                         Assert.Equal(8, NT)
                         ' After the cleanup only 8 teachers remain, and none of them, up to index
                         ' NT, is the added name.
                         Assert.DoesNotContain("未使用", TName.Take(NT + 1))
                     End Sub)
        ' Two unused teachers first in the list order leave the others in theirs.
        KeepBaseData(Sub()
                         AppendName(1, "未使用") : AppendName(1, "未使用2")
                         ' The order is rebuilt so that the two unused teachers, 9 and 10, come
                         ' first and teachers 1 to 8 follow them.
                         For K As Integer = 1 To 8 : TNo(K + 2) = K : Next
                         TNo(1) = 9 : TNo(2) = 10
                         CleanTeachers()
                         ' After the cleanup, positions 1 to 8 of TNo must hold 1 to 8 in order.
                         Assert.Equal(Enumerable.Range(1, 8), TNo.Skip(1).Take(NT))
                     End Sub)
        ' A supervised absence keeps the absent teacher's lesson and the link to the supervisor.
        KeepBaseData(Sub()
                         ModifyTests.ShowT()
                         ' T is the teacher whose timetable ModifyTests.ShowT shows, found through
                         ' PosT.
                         Dim T As Integer = TNo(PosT), Lesson As Integer, Link As Integer
                         ModifyTests.Press(ModifyTests.FT, 1, 5)
                         ModifyTests.Edit(Main.mnuFuzai)
                         ' The queued handler answers the FormAssignK that mnuKantoku opens by
                         ' choosing mnuKanTry.
                         Handlers.Enqueue(Sub(f) CType(f, FormAssignK).mnuKanTry.PerformClick())
                         ModifyTests.Edit(Main.mnuKantoku)
                         ' The lesson and the link are recorded before the cleanup, which must
                         ' leave both unchanged.
                         Lesson = TTable(T, 1, 5) : Link = TKTable(T, 1, 5)
                         CleanTeachers()
                         Assert.Equal({Lesson, Link}, {TTable(T, 1, 5), TKTable(T, 1, 5)})
                     End Sub)
    End Sub

    <Fact>
    Sub ARestartSavesTheSettingsWhenTheMainWindowCloses()
        ' Under Mono, Application.Restart closes the windows with no FormClosed, so only the
        ' closing handler runs; it must still keep DALVORIA10.dat.
        ProgramFixture.UI(Sub()
                              FutureComPath = ComPath
                              ToolbarF = False
                              RestartF = True
                              ' The private closing handler is called with
                              ' CloseReason.ApplicationExitCall while RestartF is set. The handler
                              ' must clear RestartF.
                              ProgramFixture.CallPrivate(Main, "FormMain_FormClosing", Main, New FormClosingEventArgs(CloseReason.ApplicationExitCall, False))
                              Assert.False(RestartF)
                              ToolbarF = True
                              ' ToolbarF was set back to True before LoadIni, so the False read
                              ' back shows that the closing handler saved the settings.
                              ProgramFixture.CallPrivate(Main, "LoadIni")
                              Assert.False(ToolbarF)
                              ToolbarF = True
                              ' ToolbarF is set back to True and saved, so the settings file
                              ' returns to its usual value.
                              ProgramFixture.CallPrivate(Main, "SaveIni")
                          End Sub)
    End Sub
End Class
