' Routes the main window's menu, toolbar and popup-menu clicks to the program's shared routines
' and dialogs. Most handlers read an integer from the clicked item's Tag and branch on it, so the
' Tag value, not the handler, picks the action. Several handlers set shared fields such as MenuNo,
' TitleA, ExeNo, ParaP or FormNo before opening a modal dialog, and then check OkF afterwards to
' decide whether to apply a follow-up step. ReLoadPart rebuilds the per-day tables from stored
' plans and then recomputes the derived data. MenuRepeat replays the edit command remembered in
' MenuModifyNo while Ctrl is held.
Option Strict Off
Option Explicit On
Partial Friend Class FormMain
    Inherits System.Windows.Forms.Form
#Region "メニュー"
    ''' <summary>
    ''' Offset from KeyDirection to its Toolbar2 button, so a KeyDirection of 2 maps to
    ''' Toolbar2.Items(12).
    ''' </summary>
    Private Const MForm As Integer = 10
    ''' <summary>
    ''' 全体の時間表を読みこみ、全データをアップデートする
    ''' </summary>
    ''' <param name="D1">開始日</param>
    ''' <param name="D2">終了日</param>
    Private Sub ReLoadPart(ByVal D1 As Integer, ByVal D2 As Integer)
        Dim e As Integer, o As Integer, p As Integer, p1 As Integer, p2 As Integer, hh As Integer
        Dim tk As Integer, tk1 As Integer

        ' Clears earlier plan errors so that the check after the loop reports only problems found
        ' for days D1 to D2.
        ResetPlanError()
        ' The range is inclusive, and nothing is loaded when D1 is greater than D2.
        For o = D1 To D2
            GetPlan(DP(o), o)
        Next o
        If PlanError(0) Then Call MessPlanError()

        For o = D1 To D2
            ' A positive hour count at slot 0 of the loaded plan overrides the day's hour count.
            ' Otherwise the current DayHour is written back so slot 0 holds the count either way.
            If HourA(o, 0) > 0 Then
                DayHour(o) = HourA(o, 0)
            Else
                HourA(o, 0) = DayHour(o)
            End If
            ' FileA, WeekA and HourA pick the source plane, week and hour in the stored tables.
            ' For example, FileA=1, WeekA=4 and HourA=5 for day 3 hour 2 copy CTableA(1,e,4,5)
            ' into CTable(e,3,2).
            For hh = 1 To DayHour(o)
                p = FileA(o, hh)
                p2 = WeekA(o, hh)
                p1 = HourA(o, hh)
                For e = 1 To NC
                    CTable(e, o, hh) = CTableA(p, e, p2, p1)
                Next e
                For e = 1 To NT
                    TTable(e, o, hh) = TTableA(p, e, p2, p1)
                    ' Any TKTable entry above 1 is collapsed. For example, a value of 5 at index 3
                    ' sets index 3 to 1 and clears index 4 for the same day and hour.
                    tk = TKTable(e, o, hh)
                    If tk > 1 Then
                        tk1 = tk - 1
                        TKTable(e, o, hh) = 1
                        TKTable(tk1, o, hh) = 0
                    End If
                Next e
                For e = 1 To NF
                    ETable(e, o, hh) = ETableA(p, e, p2, p1)
                    FTable(e, o, hh) = FTableA(p, e, p2, p1)
                Next e
            Next hh
        Next o
        ' NHour is recomputed over every day, not only D1 to D2, because an unchanged day can
        ' still hold the largest hour count.
        NHour = 0
        For o = 1 To NDay
            If NHour < DayHour(o) Then NHour = DayHour(o)
        Next o

        ' Derived totals are recalculated from the reloaded tables. ResetDo then drops the
        ' recorded steps, which is the same call the erase-steps menu uses.
        Call SetKS()
        Call SetTTot()
        Call SetTKan()
        Call ResetDo()
        Call RefreshJigen()
        ' Marks the daily data as changed.
        ChangedNikkaF = True
    End Sub
    Private Sub mnuEnd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEnd.Click

        Me.Close()

    End Sub
    Private Sub MenuDo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuUndo.Click, mnuRedo.Click, mnuBookMark.Click, mnuRestore.Click, mnuReplay.Click, mnuEraseProcess.Click
        Dim Index As Integer, hh As Integer
        Dim MsgF As Integer, MyMsg As String

        ' Tags 1 and 2 undo and redo one step, 4 toggles the bookmark on the current step, 5 and 6
        ' undo or redo repeatedly, and 7 erases the step history.
        Index = CInt(CType(eventSender, ToolStripMenuItem).Tag)

        Select Case Index
            Case 1
                Call UnDo()
            Case 2
                Call ReDo()
            Case 4
                Shiori(DoIndex) = Not Shiori(DoIndex)
            Case 5
                Do
                    Call UnDo()
                    ' Keeps undoing until the current slot's DoMenu is zero or below, or the slot
                    ' is bookmarked.
                    If DoMenu(DoIndex) <= 0 Or Shiori(DoIndex) Then Exit Do
                Loop
            Case 6
                Do
                    Call ReDo()
                    ' The step history is indexed 0 to 100, so the slot after 100 wraps to 0 when
                    ' the next slot is checked.
                    hh = DoIndex + 1
                    If hh > 100 Then hh = 0
                    If DoMenu(hh) >= 0 Or Shiori(DoIndex) Then Exit Do
                Loop
            Case 7
                MyMsg = "手順を消去しますか？"

                ' DefaultButton2 makes No the default, so pressing Enter does not erase the
                ' history.
                MsgF = MsgBox(MyMsg, CType((MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation + MsgBoxStyle.DefaultButton2), MsgBoxStyle), "日課番")
                If MsgF = MsgBoxResult.Yes Then Call ResetDo()
        End Select

        ' Menu states are refreshed after every tag, including unknown ones.
        Call SetMenuDo()

    End Sub
    Private Sub MenuEdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCut.Click, mnuCopy.Click, mnuPaste.Click, mnuAppend.Click, mnuDuplicate.Click, mnuDelete.Click, mnuLineCut.Click, mnuLinePaste.Click, mnuLineOrder.Click, mnuLineInsert.Click, mnuLineDelete.Click, mnuDirection.Click
        Dim Index As Integer

        Index = CInt(CType(eventSender, ToolStripMenuItem).Tag)
        ' Only tags below 16 are forwarded to EditDo. Higher tags, such as a submenu parent, do
        ' nothing.
        If Index < 16 Then
            Call EditDo(Index)
        End If
    End Sub
    Private Sub MenuKey_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuKeyRight.Click, mnuKeyDown.Click, mnuKeyStop.Click
        Dim Index As Integer

        Index = CInt(CType(eventSender, ToolStripMenuItem).Tag)

        ' The old direction is unchecked in both the menu and the toolbar before KeyDirection
        ' changes, and the new one is checked afterwards, which keeps the two in step. The
        ' drop-down index is KeyDirection - 1, so KeyDirection is 1-based.
        CType(mnuDirection.DropDownItems(KeyDirection - 1), ToolStripMenuItem).Checked = False

        CType(Toolbar2.Items(KeyDirection + MForm), ToolStripButton).Checked = False

        KeyDirection = Index

        CType(mnuDirection.DropDownItems(KeyDirection - 1), ToolStripMenuItem).Checked = True

        CType(Toolbar2.Items(KeyDirection + MForm), ToolStripButton).Checked = True

    End Sub

    Private Sub MenuM_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAutoKan.Click, mnuManualKan.Click, mnuSetPara.Click, mnuAppendData.Click, mnuMakeKoma.Click, mnuSetFileName.Click, mnuSetPlan.Click, mnuKanN.Click, mnuJisuu.Click
        Dim Index As Integer
        Dim I As ToolStripMenuItem

        I = CType(eventSender, ToolStripMenuItem)
        Index = CInt(I.Tag)
        ' TitleA is taken from the clicked item's text before dispatch and is shared with whatever
        ' opens next.
        TitleA = GetTitle(I.Text)
        Select Case Index
            Case 1
                Call AutoKan()
                Call RefreshFormM()
            Case 2
                Call ManualKan()
                Call RefreshFormM()
            Case 4
                ' ParaModifyNo values below 8 carry over to ParaP. A value of 8 or more falls back
                ' to 1.
                ExeNo = 1
                If ParaModifyNo < 8 Then
                    ParaP = ParaModifyNo
                Else
                    ParaP = 1
                End If
                FormPara.ShowDialog()
            Case 6
                FormEditShow(1)
            Case 7
                Dim TmpNo As Integer
                Dim WS As Integer
                TmpNo = 1
                GetData(TmpNo)
                ' DNA greater than NA is the same test the clean-up command treats as koma data
                ' still being entered.
                If DNA > NA Then
                    If CheckKomaData() Then
                        ' NCR is saved before TransTTD and restored when OkF comes back false, so
                        ' a cancelled transfer leaves NCR unchanged.
                        WS = NCR
                        TransTTD()
                        If Not OkF Then NCR = WS
                    Else
                        FormEditShow(1)
                        ' PA and PB name the duplicate koma numbers. The editor is scrolled to PB,
                        ' and the grid row index PB - 1 converts the 1-based number into the
                        ' grid's 0-based row.
                        MsgOkE("コマNO." + PA.ToString + "は、NO." + PB.ToString + "にすでに存在します。" & vbCrLf & "NO." & PA.ToString & "のコマデータは削除し、NO." & PB.ToString & "にカーソルを移動し、右クリックしてください。")
                        With FormDataA(1)
                            SetTopRow(.DataGridView1, PB)
                            .DataGridView1.CurrentCell = .DataGridView1.Rows(PB - 1).Cells(0)
                        End With
                    End If
                Else
                    FormEditShow(1)
                    ' With no pending entry, the editor opens and the user is told to pick the
                    ' koma row.
                    MsgOkI("作成するコマデータにカーソルを移動し、右クリックしてください。")
                End If
            Case 9
                FormSetFileName.ShowDialog()
            Case 10
                FormEditShow(2)
            Case 11
                FormEditShow(3)
            Case 13
                FormEditShow(4)
        End Select
    End Sub

    '検査
    Private Sub mnuVerify_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuVerify.Click

        DoVerify()

    End Sub
    '時限追加
    Private Sub mnuAddJigen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAddJigen.Click
        Dim TmpNo As Integer

        FormAddJigen.ShowDialog()
        ' PA is the day receiving the extra hour once the dialog reports OkF.
        If OkF Then
            DayHour(PA) += 1
            ' TmpNo records whether the new hour raised NHour. For example, NHour 6 with day 3
            ' going from 6 to 7 sets NHour to 7 and TmpNo to 1.
            If NHour < DayHour(PA) Then
                NHour = DayHour(PA)
                TmpNo = 1
            Else
                TmpNo = 0
            End If
            Call RefreshJigen()
            ' Step code 25 is recorded with TmpNo and PA packed together, so the step keeps both
            ' the day and whether NHour grew.
            Call SetDoM(25, SetInt2(TmpNo, PA))
        End If
    End Sub
    '時限異動
    Private Sub mnuGKomaMove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuJigenCut.Click, mnuJigenCopy.Click, mnuJigenPaste.Click
        Dim Index As Integer

        Index = CInt(CType(eventSender, ToolStripMenuItem).Tag)

        ' The cut, copy or paste tag is stored in MenuNo before the dialog opens, and GKoma runs
        ' only when OkF is set.
        MenuNo = Index
        FormAssignJigen.ShowDialog()
        If OkF Then
            Call GKoma()
        End If

    End Sub

    '表示
    Private Sub MenuV_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTableT.Click, mnuTableC.Click, mnuTableF.Click, mnuUpKoma.Click, mnuLabelT.Click, mnuLabelC.Click, mnuLabelF.Click, mnuTableMT.Click, mnuTableMC.Click, mnuKomaDataV.Click
        Dim Index As Integer
        Dim I As ToolStripMenuItem

        I = CType(eventSender, ToolStripMenuItem)
        Index = CInt(I.Tag)
        ' Tags 1 to 7 open fixed forms, and any other tag selects a label window.
        TitleA = GetTitle(I.Text)
        Select Case Index
            Case 1
                FormModifyT.Show()
                FormModifyT.Activate()
            Case 2
                FormModifyC.Show()
                FormModifyC.Activate()
            Case 3
                FormModifyF.Show()
                FormModifyF.Activate()
            Case 4
                ShowFormModifyMT()
            Case 5
                ShowFormModifyMC()
            Case 6
                FormUpKoma.Show()
                FormUpKoma.Activate()
            Case 7
                ' A koma-data window that is already loaded only has its data refreshed. Otherwise
                ' it is shown.
                If FormKomaData.LoadF Then
                    FormKomaData.SetData()
                Else
                    FormKomaData.Show()
                End If
                FormKomaData.Activate()

            Case Else
                ' Label windows are numbered from the tag minus 7, so tag 8 gives window 1.
                LabelNo = Index - 7
                ' A new FormLabel replaces the array entry whenever its LoadF is false, and it is
                ' given its window number before it is shown.
                If Not FormLabelA(LabelNo).LoadF Then
                    FormLabelA(LabelNo) = New FormLabel
                    FormLabelA(LabelNo).LabelNo = LabelNo
                End If
                FormLabelA(LabelNo).Show()
                FormLabelA(LabelNo).Activate()
        End Select

    End Sub

    Private Sub mnuLabelAppend_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDataT.Click, mnuDataC.Click, mnuDataF.Click, mnuDataS.Click, mnuDataB.Click, mnuDataR.Click, mnuDataH.Click

        ' The tag is passed as FormNo before the dialog opens.
        FormLabelAppend.FormNo = CInt(CType(eventSender, ToolStripMenuItem).Tag)
        FormLabelAppend.ShowDialog()

    End Sub
    '見出し変更
    Private Sub mnuLabelChange_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuLabelChange.Click
        FormLabelChangeM.ShowDialog()
    End Sub
    Private Sub mnuStartNendo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStartNendo.Click
        FormStartNendo.ShowDialog()
    End Sub
    Private Sub mnuStartJisuu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStartJisuu.Click
        FormStartJisuu.ShowDialog()
        ' The step history is reset after the dialog whatever the user chose.
        Call ResetDo()
    End Sub
    Private Sub mnuSetJigenmei_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSetJigenmei.Click
        FormSetJigenmei.ShowDialog()
        ' The forms are refreshed and base data marked changed only when the dialog reports a
        ' change.
        If FormSetJigenmei.ChangedF Then
            Call RefreshFormM()
            ChangedBaseDataF = True
        End If
    End Sub
    Private Sub mnuBaseDataN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBaseDataN.Click
        FormBaseDataN.ShowDialog()
    End Sub
    '印刷
    Private Sub MenuMP_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuPrintTableT.Click, mnuPrintTableC.Click, mnuPrintChangedList.Click, mnuPrintData.Click, mnuPrintJisuuWeek.Click, mnuPrintJisuuT.Click, mnuPrintJisuuC.Click, tsbPrintTableT.Click, tsbPrintTableC.Click, tsbPrintChangedList.Click, tsbPrintData.Click, tsbPrintJisuuWeek.Click, tsbPrintJisuuT.Click, tsbPrintJisuuC.Click, mnuPrintTableT1.Click, mnuPrintTableC1.Click, tsbPrintTableT1.Click, tsbPrintTableC1.Click, mnuPrintJisuuReal.Click, tsbPrintJisuuReal.Click, mnuPrintTableTAll.Click, mnuPrintTableCAll.Click, tsbPrintTableTAll.Click, tsbPrintTableCAll.Click, mnuPrintTableFAll.Click, tsbPrintTableFAll.Click, mnuPrintTableF1.Click, tsbPrintTableF1.Click, tsbPrintKanN.Click, mnuPrintKanN.Click
        Dim Index As Integer
        Dim I As ToolStripMenuItem

        I = CType(eventSender, ToolStripMenuItem)
        Index = CInt(I.Tag)
        MenuNo = Index
        ' MenuNo and a title ending in the print word are set for the print dialog. Menu items and
        ' toolbar buttons share tags, so both reach the same print choice.
        TitleA = GetTitle(I.Text) & "印刷"
        Select Case MenuNo
            Case 1, 2
                ' For tags 1 and 2 the changed days are collected first. If there are none, a
                ' message is shown and the print dialog never opens.
                Call GetChangedDay()
                If ChangedDayN = 0 Then
                    MsgOkI("授業変更はありません。")
                    Exit Sub
                End If
        End Select
        FormPrint.ShowDialog()

    End Sub
    Private Sub GetChangedDay()
        Dim o As Integer, e As Integer, hh As Integer
        Dim Tmpbool As Boolean, Is_Renamed As Boolean

        ' ChangedDayN stays 0 for any MenuNo other than 1 or 2.
        ChangedDayN = 0
        Select Case MenuNo
            Case 1
                For o = 1 To NDay
                    For hh = 1 To DayHour(o)
                        Tmpbool = False
                        For e = 1 To NT
                            ' Tests each NT entry with GetChangedT. MenuNo 2 runs the same scan
                            ' over NC with GetChangedC.
                            Is_Renamed = GetChangedT(e, o, hh)
                            If Is_Renamed Then
                                ChangedDayN += 1
                                ChangedDay(ChangedDayN) = o
                                Tmpbool = True
                                ' The first changed entry ends the entry loop, and Tmpbool then
                                ' ends the hour loop, so each day is listed once. For example,
                                ' changes in hours 1 and 3 of day 2 add a single entry 2.
                                Exit For
                            End If
                        Next e
                        If Tmpbool Then Exit For
                    Next hh
                Next o
            Case 2
                For o = 1 To NDay
                    For hh = 1 To DayHour(o)
                        Tmpbool = False
                        For e = 1 To NC
                            Is_Renamed = GetChangedC(e, o, hh)
                            If Is_Renamed Then
                                ChangedDayN += 1
                                ChangedDay(ChangedDayN) = o
                                Tmpbool = True
                                Exit For
                            End If
                        Next e
                        If Tmpbool Then Exit For
                    Next hh
                Next o
        End Select

    End Sub
    '修正
    Private Sub MenuModify_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuMove.Click, mnuMoveSearch.Click, mnuPopUp.Click, mnuFix.Click, mnuFlex.Click, mnuSuppress.Click, mnuFuzai.Click, mnuKantoku.Click, mnuPushDown.Click, mnuPushSearch.Click, mnuPushManual.Click, mnuKomaRepair.Click, mnuKomaCopy.Click, mnuKomaScrap.Click
        Dim Index As Integer

        Index = CInt(CType(eventSender, ToolStripMenuItem).Tag)

        ' The command goes to whichever modify form ActiveFormModifyNo names.
        Select Case ActiveFormModifyNo
            Case 1
                FormModifyT.MenuModify(Index)
            Case 2
                FormModifyC.MenuModify(Index)
            Case 3
                FormModifyF.MenuModify(Index)
                ' Zeroing Index for forms 3 and 6 keeps MenuModifyNo unchanged, so those commands
                ' are never replayed by MenuRepeat.
                Index = 0
            Case 4
                FormModifyMT.MenuModify(Index)
            Case 5
                FormModifyMC.MenuModify(Index)
            Case 6
                FormUpKoma.MenuModify(Index)
                Index = 0
        End Select
        ' For an unmatched ActiveFormModifyNo nothing is dispatched, but a positive tag is still
        ' remembered.
        If Index > 0 Then MenuModifyNo = Index
    End Sub

    Private Sub PopUpMenuM_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pumMove.Click, pumMoveSearch.Click, pumPopUp.Click, pumFix.Click, pumNonFix.Click, pumFlex.Click, pumNonFlex.Click, pumSuppress.Click, pumNonSuppress.Click, pumPushDown.Click, pumPushSearch.Click, pumPushManual.Click, pumKomaRepair.Click, pumKomaCopy.Click, pumKomaScrap.Click, pumFuzai.Click, pumNonFuzai.Click, pumKantoku.Click, pumNonKantoku.Click, pumEraseHasonKoma.Click, pumUpKomaPush.Click
        Dim Index As Integer

        Index = CInt(CType(eventSender, ToolStripMenuItem).Tag)

        Select Case ActiveFormModifyNo
            Case 1
                FormModifyT.MenuModify(Index)
            Case 2
                FormModifyC.MenuModify(Index)
            Case 3
                FormModifyF.MenuModify(Index)
                Index = 0
            Case 4
                FormModifyMT.MenuModify(Index)
            Case 5
                FormModifyMC.MenuModify(Index)
            Case 6
                FormUpKoma.MenuModify(Index)
                Index = 0
        End Select
        ' The same as the main menu, except that tag 14 is also never remembered for replay.
        If Index > 0 And Index <> 14 Then MenuModifyNo = Index
    End Sub
    '選択コマ
    Private Sub KomaData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pumKomaData.Click, mnuKomaData.Click
        Dim Index As Integer

        ' 22 is the remembered command that MenuRepeat routes back to this handler instead of
        ' MenuModify_Click.
        Index = 22
        ' KomaNo is cleared first, so it stays 0 when no case matches, for example with form 3
        ' active.
        KomaNo = 0

        Select Case ActiveFormModifyNo
            Case 1
                FormModifyT.GetKomaNo()
            Case 2
                FormModifyC.GetKomaNo()
            Case 4
                FormModifyMT.GetKomaNo()
            Case 5
                FormModifyMC.GetKomaNo()
            Case 6
                FormUpKoma.GetKomaNo()
                Index = 0
        End Select
        If FormKomaData.LoadF Then
            FormKomaData.SetData()
        Else
            FormKomaData.Show()
        End If
        If Index > 0 Then MenuModifyNo = Index

    End Sub

    Private Sub pumGroup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pumGPopUp.Click, pumGFix.Click, pumGNonFix.Click, pumGFlex.Click, pumGNonFlex.Click, pumGSuppress.Click, pumGNonSuppress.Click, pumGFuzai.Click, pumGNonFuzai.Click, pumGNonKantoku.Click
        Dim Index As Integer
        Index = CInt(CType(eventSender, ToolStripMenuItem).Tag)
        ' Group commands go only to forms 1 and 2, chosen by TableNo. Other values do nothing.
        Select Case TableNo
            Case 1
                FormModifyT.GMenu(Index)
            Case 2
                FormModifyC.GMenu(Index)
        End Select
    End Sub
    Private Sub ContextMenuStripG_Closed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles ContextMenuStripG.Closed
        ' Tells the same form chosen by TableNo that the group menu has closed.
        Select Case TableNo
            Case 1
                FormModifyT.CloseMenuG()
            Case 2
                FormModifyC.CloseMenuG()
        End Select
    End Sub

    Public Sub MenuRepeat()
        ' Replay happens only while Ctrl is held, the edit menu is enabled and TextF is false.
        If My.Computer.Keyboard.CtrlKeyDown Then
            If MenuEdit.Enabled And Not TextF Then
                ' Runs the edit menu's opening logic first, so each item's Enabled state is
                ' current before it is checked.
                MenuEdit_DropDownOpening(New Object, New System.EventArgs)
                If mnuModify(MenuModifyNo).Enabled Then
                    ' Commands below 22 replay through MenuModify_Click, and 22 or above reopens
                    ' the koma data.
                    If MenuModifyNo < 22 Then
                        MenuModify_Click(mnuModify(MenuModifyNo), New System.EventArgs)
                    Else
                        KomaData_Click(mnuKomaData, New System.EventArgs)
                    End If
                End If
            End If
        End If
    End Sub
    Private Sub MenuT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim Index As Integer, i As Integer
        Index = CInt(CType(eventSender, ToolStripMenuItem).Tag)

        ' The tag goes through TPos and TP to a 1-based position, and the combo box takes position
        ' - 1. If the form is not loaded yet, PosT is set before it is shown.
        i = TP(TPos(Index))
        If FormModifyT.LoadF Then
            FormModifyT.Combo1.SelectedIndex = i - 1
        Else
            PosT = i
            FormModifyT.Show()
        End If
    End Sub
    Private Sub MenuC_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        Dim index As Integer, Tmp As Integer
        index = CInt(CType(eventSender, ToolStripMenuItem).Tag)

        ' Mirrors MenuT_Click for the C side, using CPos, CP and PosC.
        Tmp = CP(CPos(index))
        If FormModifyC.LoadF Then
            FormModifyC.Combo1.SelectedIndex = Tmp - 1
        Else
            PosC = Tmp
            FormModifyC.Show()
        End If
    End Sub
    Private Sub MenuKoma_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pumSameKomaNo.Click, pumSameKomaS.Click, pumSameKomaK.Click
        Dim Index As Integer

        Index = CInt(CType(eventSender, ToolStripMenuItem).Tag)
        Select Case ActiveFormModifyNo
            Case 1
                FormModifyT.DisplaySameKoma(Index)
            Case 2
                FormModifyC.DisplaySameKoma(Index)
        End Select

    End Sub
    'パラメータ修正
    Private Sub MenuParaModify_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuParaModify1.Click, mnuParaModify2.Click, mnuParaModify3.Click, mnuParaModify4.Click, mnuParaModify5.Click, mnuParaModify6.Click, mnuParaModify7.Click, mnuParaModifyAuto.Click
        Dim Index As Integer

        Index = CInt(CType(eventSender, ToolStripMenuItem).Tag)

        ' The same uncheck-then-check pattern as the key direction, with toolbar offset 14. For
        ' example, ParaModifyNo 3 maps to Toolbar2.Items(17).
        MenuParaModify(ParaModifyNo).Checked = False
        CType(Toolbar2.Items(ParaModifyNo + 14), ToolStripButton).Checked = False

        ParaModifyNo = Index

        MenuParaModify(ParaModifyNo).Checked = True
        CType(Toolbar2.Items(ParaModifyNo + 14), ToolStripButton).Checked = True

    End Sub
#End Region
#Region "各種設定"
    '表示フォント
    Private Sub mnuSetScreenFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSetScreenFont.Click
        With FontDialog1
            .Font = ScreenFont
            If .ShowDialog() = DialogResult.OK Then
                ' Applies the font and refreshes every form only when the name or size actually
                ' changed.
                If ScreenFontName <> .Font.Name Or ScreenFontSize <> .Font.Size Then
                    ScreenFontName = .Font.Name
                    ScreenFontSize = .Font.Size
                    Call SetScreenFont()
                    Call RefreshFormAll()
                End If
            End If
        End With
    End Sub
    '見だし設定
    Private Sub mnuSetLabelLength_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSetLabelLength.Click

        FormLabelLen.ShowDialog()

    End Sub
    'コマ数変更
    Private Sub mnuSetKoma_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSetKoma.Click
        FormDesignKoma.ShowDialog()
    End Sub
    Private Sub mnuChangeDH_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuChangeDH.Click

        DHYokoF = Not DHYokoF
        ' DHChangeF is true only while the loaded MT and MC forms refresh, and is cleared right
        ' after.
        DHChangeF = True
        If FormModifyMT.LoadF Then FormModifyMT.RefreshForm()
        If FormModifyMC.LoadF Then FormModifyMC.RefreshForm()
        DHChangeF = False
    End Sub
    '作業フォルダ
    Private Sub mnuSetComPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSetComPath.Click
        FormSetWorkPath.ShowDialog()
    End Sub
    '予備日設定
    Private Sub mnuSetWorkDay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSetWorkDay.Click
        FormSetWorkDay.ShowDialog()
    End Sub
    '過去時間割設定
    Private Sub mnuSetPastTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSetPastTable.Click
        FormSetPastTable.ShowDialog()
    End Sub
    'パスワード
    Private Sub mnuSetPassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSetPassword.Click
        FormSetPassword.ShowDialog()
    End Sub
    'パスワード入力省略
    Private Sub mnuAutoPass_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAutoPass.Click
        Dim MsgF As Integer

        ' Turning the option on requires a password. After confirmation, the password is stored in
        ' the per-user application settings under PW.
        If Not mnuAutoPass.Checked Then
            If (Password = "") Then
                MsgOkE("パスワードが設定されていません。")
            Else
                MsgF = MsgYesNo("このパソコンにおいて、次回よりパスワードの入力を省略し、フル機能で起動しますか？")
                If (MsgF = MsgBoxResult.Yes) Then
                    SaveSetting(ProjectSubFolder, "FormProduct", "PW", Password)
                    mnuAutoPass.Checked = True
                End If
            End If
        Else
            ' Turning the option off overwrites the stored PW value and unchecks the item.
            SaveSetting(ProjectSubFolder, "FormProduct", "PW", "")
            mnuAutoPass.Checked = False
        End If
    End Sub
#End Region
    Private Sub mnuCleanUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCleanUp.Click
        Dim o As Integer

        ' All four data sets are loaded before the pending-entry check.
        For o = 1 To 4
            GetData(o)
        Next o

        ' The clean-up dialog is blocked while DNA exceeds NA, so unfinished koma data must be
        ' confirmed or deleted first.
        If DNA > NA Then
            MsgOkI("入力途中のコマデータがあります。" & vbCrLf & "データを確定するか、削除してください。")
        Else
            FormCleanUp.ShowDialog()
        End If
    End Sub
    Private Sub mnuDisplayToolBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDisplayToolBar.Click
        If ToolbarF Then
            ToolbarF = False
        Else
            ToolbarF = True
        End If
        ' The menu check and the toolbar visibility follow the toggled flag together.
        mnuDisplayToolBar.Checked = ToolbarF
        Toolbar2.Visible = ToolbarF
    End Sub
    Private Sub mnuHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelp.Click

        ' Opens HelpFile at its topic view.
        System.Windows.Forms.Help.ShowHelp(Me, HelpFile, HelpNavigator.Topic)

    End Sub
    Private Sub mnuHomePage_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHomePage.Click
        Dim Url As String = "http://www.timetable-vendor.example/"
        ' Mono hands no address to the desktop's browser as Windows does; on Linux xdg-open does.
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            System.Diagnostics.Process.Start("xdg-open", Url)
        Else
            System.Diagnostics.Process.Start(Url)
        End If
    End Sub
    Private Sub mnuHelpVersion_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuVersion.Click
        Call DisplayVersion()
    End Sub
    Private Sub mnuHelpVerUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpVerUp.Click
        Call VerUp(False)
    End Sub
    Private Sub mnuHelpStartVerUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpStartVerUp.Click
        If mnuHelpStartVerUp.Checked Then
            mnuHelpStartVerUp.Checked = False
        Else
            mnuHelpStartVerUp.Checked = True
        End If
        ' The new checked state is stored as the string form of the Boolean.
        SaveSetting(ProjectSubFolder, "VerUp", "StartVerUpF", CType(mnuHelpStartVerUp.Checked, String))
    End Sub
    Private Sub mnuHelpResist_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpResist.Click
        Dim e As Integer, MsgF As Integer
        Call InputProduct()
        ' Migration is offered only after a successful product entry (OkF) with SchoolAllUserF
        ' set. All four data sets are loaded before ToPlus runs.
        If OkF And SchoolAllUserF Then
            MsgF = MsgYesNo("『日課番』Ver.10の作業ファイルを『日課番＋』に移行しますか？")
            If (MsgF = MsgBoxResult.Yes) Then
                For e = 1 To 4
                    GetData(e)
                Next e
                Call ToPlus()
            End If
        End If
        ' The caption and user menus are refreshed whether or not registration succeeded.
        Call SetMainCaption()
        SetUserMenu()

    End Sub
    Private Sub mnuHelpRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpRemove.Click
        Call InputRemoveNo()

        ' The caption and menus are refreshed after the removal input, whatever its outcome.
        Call SetMainCaption()
        SetUserMenu()
    End Sub

#Region "変数宣言"
#End Region
End Class
