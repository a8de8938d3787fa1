' Runs the main MDI window's startup and shutdown and keeps its menus and toolbar in step with
' whichever child window is active. Load fills the menu-item arrays, reads settings and the user
' record, and creates the data and label windows. When LoadFile succeeds it builds the tables and
' opens the timetable views. Each DropDownOpening handler first calls GetForm to pull pending
' edits out of the active data or label window. It then enables items from the counts NDay, NA,
' NT, NC and NF and from WriteOkF. Closing saves each changed data set in turn, and some paths can
' cancel the close.
Partial Friend Class FormMain
    Inherits System.Windows.Forms.Form

    Private Sub FormMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Under Mono a form given its MDI parent becomes the active child while still hidden, and the
        ' view in use gets Deactivate (a LoadF check makes such a form). Put in front first, the new
        ' form takes nothing from that view, as on Windows.
        AddHandler Controls.OfType(Of MdiClient)().First().ControlAdded, Sub(sender As Object, e As ControlEventArgs) e.Control.BringToFront()
        ' MenuDo is filled at slots 1, 2 and 4 to 7; slot 3 gets no item here.
        MenuDo(1) = mnuUndo
        MenuDo(2) = mnuRedo
        MenuDo(4) = mnuBookMark
        MenuDo(5) = mnuRestore
        MenuDo(6) = mnuReplay
        MenuDo(7) = mnuEraseProcess

        MenuParaModify(1) = mnuParaModify1
        MenuParaModify(2) = mnuParaModify2
        MenuParaModify(3) = mnuParaModify3
        MenuParaModify(4) = mnuParaModify4
        MenuParaModify(5) = mnuParaModify5
        MenuParaModify(6) = mnuParaModify6
        MenuParaModify(7) = mnuParaModify7
        MenuParaModify(8) = mnuParaModifyAuto

        mnuModify(1) = mnuMove
        mnuModify(2) = mnuMoveSearch
        mnuModify(3) = mnuPopUp
        mnuModify(4) = mnuFix
        mnuModify(6) = mnuFlex
        mnuModify(8) = mnuSuppress
        mnuModify(MForm) = mnuFuzai
        mnuModify(12) = mnuKantoku
        mnuModify(15) = mnuPushDown
        mnuModify(16) = mnuPushSearch
        mnuModify(17) = mnuPushManual
        mnuModify(19) = mnuKomaRepair
        mnuModify(20) = mnuKomaCopy
        mnuModify(21) = mnuKomaScrap
        mnuModify(22) = mnuKomaData

        ' GetAppPath comes first because the help path below is built from SysPath.
        GetAppPath()
        GetID()
        HelpFile = System.IO.Path.Combine(SysPath, "DALVORIAHelp.chm")
        CheckHelpFile()

        Randomize()

        ' Para(0) is filled before CopyParaType so that ParaIni starts from these values. The
        ' three flags after the copy are set on ParaIni only.
        With Para(0)
            .KX = MForm
            .TDTot = 1
            .TDCont = 1
            .SameSN = 1
            .SepaSN = 1
            .SameKN = 1
            .SepaKN = 1
        End With
        CopyParaType(Para(0), ParaIni)
        ParaIni.ContF = True
        ParaIni.CPContF = True
        ParaIni.KyoyouF = True

        ClearPara()
        LoadIni()

        ' The server work path is read only for an all-user school setup, and before LoadIniA.
        If SchoolAllUserF Then
            LoadServerWorkPath()
        End If
        LoadIniA()
        CheckPassword()
        ' The current-user record is read and written only with write permission. If OkF comes
        ' back False, End stops the program at once, so the FormClosing and FormClosed handlers
        ' never run.
        If WriteOkF Then
            LoadCurrentUser()
            If Not OkF Then
                End
            End If
            SaveCurrentUser()
        End If

        SetUserMenu()

        SetScreenFont()
        EditDays = EditDaysA
        DispDays = DispDaysA
        ' The column count is one less than the shown days; for example, DispDays 6 gives
        ' UpKomaCols 5.
        UpKomaCols = DispDays - 1

        ' Each window's number equals its array slot. Other code looks windows up as
        ' FormDataA(ActiveFormDataNo) and compares ActiveFormDataNo with FormNo, so the two must
        ' stay equal.
        For i As Integer = 1 To 4
            FormDataA(i) = New FormData
            FormDataA(i).FormNo = i
        Next
        For i As Integer = 1 To 3
            FormLabelA(i) = New FormLabel
            FormLabelA(i).LabelNo = i
        Next
        SetMainCaption()

        mnuDisplayToolBar.Checked = ToolbarF
        Toolbar2.Visible = ToolbarF
        StatusStrip1.Visible = True

        KeyDirection = 3
        ' KeyDirection 3 checks the third direction item, whose zero-based index is 2, and the
        ' toolbar button at index KeyDirection + MForm.
        DirectCast(mnuDirection.DropDownItems(KeyDirection - 1), ToolStripMenuItem).Checked = True
        DirectCast(Toolbar2.Items(KeyDirection + MForm), ToolStripButton).Checked = True
        MenuParaModify(ParaModifyNo).Checked = True
        ' Parameter buttons start at toolbar index 15, so ParaModifyNo 1 checks item 15.
        DirectCast(Toolbar2.Items(ParaModifyNo + 14), ToolStripButton).Checked = True

        SetTTD()
        SetTTM()
        LoadPlan()
        SetPlanDay()
        LoadJisuu()
        LoadKansuu()
        LoadFile()
        If LoadFileOkF Then
            ResetPlanError()
            LoadNikka()
            SetNow()
            If PlanError(0) Then
                MessPlanError()
            End If
            SetTable()
            SetRank()
            SetSBL()
            SetKS()
            SetTTot()
            SetTKan()
            ' Both options default to "True" when no setting is stored.
            TodayBaseF = CBool(CStr(GetSetting(ProjectSubFolder, "Option", "TodayBaseF", "True")))
            CurrentBaseF = CBool(CStr(GetSetting(ProjectSubFolder, "Option", "CurrentBaseF", "True")))
            ' Snapshots of the loaded timetable are kept as reference tables under these two
            ' names.
            If TodayBaseF Then
                SaveReferTable("TodayBase")
            End If
            If CurrentBaseF Then
                SaveReferTable("CurrentBase")
            End If
        End If

        SetMenuDo()
        SetTSBMenu()

        ' Starting selection: parameter 1, a day and hour range of 1 to 1, and mode 3.
        ParaP = 1
        GDayS = 1
        GDayE = 1
        GHourS = 1
        GHourE = 1
        ModeNo = 3
        MenuModifyNo = MForm

        ' The version check runs only with write permission.
        If WriteOkF Then
            mnuHelpStartVerUp.Checked = CBool(CStr(GetSetting(ProjectSubFolder, "VerUp", "StartVerUpF", "True")))
            StartVerUp()
        End If

        If LoadFileOkF Then
            StartTTable()
        End If

        ' Paired with SaveForm in FormClosed.
        LoadForm(Me, Nothing)

    End Sub
    ''' <summary>
    ''' FormModifyC is shown before FormModifyT, so with both present the teacher view is shown
    ''' last. If NDay is 0, a notice asking the user to update the timetable settings and lesson
    ''' plan is shown instead.
    ''' </summary>
    Private Sub StartTTable()
        If NDay > 0 Then
            If NC > 0 Then
                FormModifyC.Show()
            End If
            If NT > 0 Then
                FormModifyT.Show()
            End If
        Else
            MsgOkI("本年度の授業はすべて終了しています。" & vbCrLf & "［日課］メニューの［時間割の設定］および［授業計画］を更新してください。")
        End If
    End Sub
    ''' <summary>
    ''' Mono raises an MDI child's Activated only when its window is made: when a view is activated
    ''' again (each press in a view calls Activate) its focus has already made it FormMain's
    ''' ActiveControl, so no Activated follows. The number is taken from the active child here.
    ''' Mono also hands a menu shortcut to the focused view's own ProcessCmdKey before this form's,
    ''' so the Edit menu is brought up to date here too, as ProcessCmdKey would.
    ''' </summary>
    Private Sub FormMain_MdiChildActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MdiChildActivate
        ' The active child's name is looked up in this list. A name not in it, or no active child
        ' at all, gives -1 + 1 = 0, meaning no view. For example, FormModifyF is found at 2,
        ' giving 3, which matches the case numbers in MenuEdit_DropDownOpening.
        ActiveFormModifyNo = Array.IndexOf({"FormModifyT", "FormModifyC", "FormModifyF", "FormModifyMT", "FormModifyMC", "FormUpKoma", "FormKomaData"}, ActiveMdiChild?.Name) + 1
        ' The same holds for a data window shown again or switched to, and Mono may raise no Deactivate
        ' for the data window left: their handlers run here where Mono passed them over.
        Dim D As FormData = TryCast(ActiveMdiChild, FormData)
        ' The window being left is deactivated before the new one is activated. Activated runs
        ' only when the data-window number changes, so re-activating the same window does not run
        ' it twice.
        If ActiveFormDataNo > 0 AndAlso FormDataA(ActiveFormDataNo) IsNot D Then FormDataA(ActiveFormDataNo).FormData_Deactivate(Me, e)
        If D IsNot Nothing AndAlso ActiveFormDataNo <> D.FormNo Then D.FormData_Activated(Me, e)
        ' The Edit menu is refreshed with a dummy sender; the handler ignores both arguments.
        MenuEdit_DropDownOpening(New Object(), New System.EventArgs())
    End Sub
    Private Sub FormMain_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim i As Integer
        Dim res As Integer
        Dim MessStr As String

        ' A restart skips every data save and prompt, and removes the current-user entry.
        If RestartF Then
            RestartF = False
            DeleteCurrentUser()
            ' Mono's Application.Exit raises no FormClosed, where SaveIni runs, so it runs here too.
            SaveIni()
        ElseIf SettingF Then
            eventArgs.Cancel = True
        ElseIf Not WriteOkF Then
            Exit Sub
        Else
            ' When the new-year task is still pending, answering No cancels the close before
            ' anything is saved.
            If StartNendoF Then
                res = MsgYesNo("［ツール］－［新年度処理］が行われていませんが、このまま終了してもいいですか？")
                If res = MsgBoxResult.No Then
                    eventArgs.Cancel = True
                    Return
                End If
            End If

            ' All four data windows give up their edits first, so the Changed flags below include
            ' unsaved typing.
            For i = 1 To 4
                GetData(i)
            Next


            ' Plan, lesson counts, supervision counts and base data are saved without asking. A
            ' Cancel at the prompt below does not undo these saves.
            If ChangedPlanF Then
                SavePlan()
            End If
            If ChangedJisuuF Then
                SaveJisuu()
            End If
            If ChangedKansuuF Then
                SaveKansuu()
            End If
            If ChangedBaseDataF Then
                SaveBaseData()
            End If
            ' Only the timetable changes get a Yes/No/Cancel prompt. Cancel aborts the close, and
            ' No closes without saving them.
            If ChangedNikkaF Then
                MessStr = "時間割変更データを保存しますか？"
                res = CInt(MsgBox(MessStr, CType(MsgBoxStyle.Exclamation + MsgBoxStyle.YesNoCancel, MsgBoxStyle), "日課番"))
                Select Case res
                    Case MsgBoxResult.Yes
                        SaveNikka(True, 1, 1, "")
                    Case MsgBoxResult.Cancel
                        eventArgs.Cancel = True
                        Exit Sub
                    Case MsgBoxResult.No
                End Select
            End If

            ' Reached only when the close goes ahead, so a cancelled close keeps the current-user
            ' entry.
            DeleteCurrentUser()

        End If

    End Sub

    ''' <summary>
    ''' Runs after every close that is not cancelled, read-only mode included.
    ''' </summary>
    Private Sub FormMain_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveIni()
        SaveForm(Me, Nothing)
    End Sub

    Private Sub MenuFile_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuFile.DropDownOpening
        Dim PrintDataF As Boolean
        PrintDataF = False
        ' Pending edits are pulled in before the print items are judged.
        GetForm()
        If ActiveFormDataNo > 0 Then
            PrintDataF = FormDataA(ActiveFormDataNo).PrintDataF
        End If
        ' Save and load also need write permission. The facility-table items are turned on only
        ' when NF > 0.
        If NDay > 0 And NA > 0 Then
            mnuSave.Enabled = WriteOkF
            mnuLoad.Enabled = WriteOkF
            mnuPrintTableT.Enabled = True
            mnuPrintTableC.Enabled = True
            mnuPrintTableTAll.Enabled = True
            mnuPrintTableCAll.Enabled = True
            mnuPrintTableT1.Enabled = True
            mnuPrintTableC1.Enabled = True
            mnuPrintChangedList.Enabled = True
            If NF > 0 Then
                mnuPrintTableFAll.Enabled = True
                mnuPrintTableF1.Enabled = True
            End If
        Else
            mnuSave.Enabled = False
            mnuLoad.Enabled = False
            mnuPrintTableT.Enabled = False
            mnuPrintTableC.Enabled = False
            mnuPrintTableTAll.Enabled = False
            mnuPrintTableCAll.Enabled = False
            mnuPrintTableT1.Enabled = False
            mnuPrintTableC1.Enabled = False
            mnuPrintChangedList.Enabled = False
            mnuPrintTableFAll.Enabled = False
            mnuPrintTableF1.Enabled = False
        End If

        mnuPrintData.Enabled = PrintDataF

        ' The lesson-count prints apply only while data window 2 is active.
        If ActiveFormDataNo = 2 Then
            mnuPrintJisuuWeek.Enabled = True
            mnuPrintJisuuT.Enabled = True
            mnuPrintJisuuC.Enabled = True
        Else
            mnuPrintJisuuWeek.Enabled = False
            mnuPrintJisuuT.Enabled = False
            mnuPrintJisuuC.Enabled = False
        End If

    End Sub

    Private Sub MenuEdit_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEdit.DropDownOpening
        Dim S, T, R, C As Integer
        Dim F As FormData
        Dim e2 As System.Exception
        Dim e3 As System.Exception
        Dim i As Integer

        ' Only the cell text is pulled in here, not the whole data set.
        GetFormText()

        ' MenuEditVisible first disables every item. A data window shows the data group, a
        ' timetable view shows the modify group, and anything else hides both.
        If ActiveFormDataNo > 0 Then
            '各種データフォーム

            MenuEditVisible(True, False)
            F = FormDataA(ActiveFormDataNo)
            ' A minimized data window leaves every edit item disabled.
            If F.WindowState <> System.Windows.Forms.FormWindowState.Minimized Then
                ' GetSelectCells fills S, R, T and C by reference. When S is below F.IB, only
                ' Copy, plus Append if the clipboard has text, are offered. For example, with IB 2
                ' and S 1, cut and delete stay off.
                GetSelectCells(F.DataGridView1, S, R, T, C)
                If S >= F.IB Then
                    mnuCut.Enabled = True
                    mnuCopy.Enabled = True
                    mnuDelete.Enabled = True
                    If Len(My.Computer.Clipboard.GetText) > 0 Then
                        mnuAppend.Enabled = True
                        mnuPaste.Enabled = True
                    End If

                    ' Duplicate needs S below T.
                    If S < T Then
                        mnuDuplicate.Enabled = True
                    End If

                    ' The line commands need CheckSelectRow to pass; paste and order also need
                    ' clipboard text.
                    If CheckSelectRow(F.DataGridView1) Then
                        mnuLineCut.Enabled = True
                        mnuLineInsert.Enabled = True
                        mnuLineDelete.Enabled = True
                        If Len(My.Computer.Clipboard.GetText) > 0 Then
                            mnuLinePaste.Enabled = True
                            mnuLineOrder.Enabled = True
                        End If
                    End If

                Else
                    mnuCopy.Enabled = True
                    If Len(My.Computer.Clipboard.GetText) > 0 Then
                        mnuAppend.Enabled = True
                    End If
                End If
            End If
            F = Nothing
        ElseIf ActiveFormModifyNo > 0 Then
            MenuEditVisible(False, True)

            ' Each timetable view enables its own items according to the active picture. Picture 2
            ' of FormModifyF enables nothing.
            Select Case ActiveFormModifyNo
                Case 1  'FormModifyT
                    Select Case ActivePictureNo
                        Case 1
                            FormModifyT.SetMenuMove()
                        Case 2
                            FormModifyT.SetMenuDown()
                    End Select
                Case 2  'FormModifyC
                    Select Case ActivePictureNo
                        Case 1
                            FormModifyC.SetMenuMove()
                        Case 2
                            FormModifyC.SetMenuDown()
                    End Select
                Case 3  'FormModifyF
                    Select Case ActivePictureNo
                        Case 1
                            FormModifyF.SetMenu()
                        Case 2
                    End Select
                Case 4  'FormModifyMT
                    ' Any exception from these views is discarded, and the menu stays as
                    ' MenuEditVisible left it.
                    Try
                        Select Case ActivePictureNo
                            Case 1
                                FormModifyMT.SetMenuMove()
                            Case 2
                                FormModifyMT.SetMenuDown()
                        End Select
                    Catch e2

                    End Try
                Case 5  'FormModifyMC
                    Try
                        Select Case ActivePictureNo
                            Case 1
                                FormModifyMC.SetMenuMove()
                            Case 2
                                FormModifyMC.SetMenuDown()
                        End Select
                    Catch e3

                    End Try
                Case 6  'FormUpKoma
                    ' With no spare slots, every item stays disabled.
                    If NUpKoma > 0 Then
                        mnuPopUp.Enabled = False
                        mnuFix.Enabled = False
                        mnuFlex.Enabled = False
                        mnuKomaRepair.Enabled = True
                        mnuKomaCopy.Enabled = True
                        mnuKomaScrap.Enabled = True
                        mnuKomaData.Enabled = True
                    End If
            End Select

        Else
            MenuEditVisible(False, False)
        End If

    End Sub
    ''' <summary>
    ''' Sets which item group shows and disables every item in both groups, so each caller starts
    ''' from a clean state and enables only what applies.
    ''' </summary>
    Private Sub MenuEditVisible(ByVal DataF As Boolean, ByVal MainF As Boolean)

        mnuEditSepa2.Visible = DataF
        mnuCut.Visible = DataF
        mnuCopy.Visible = DataF
        mnuAppend.Visible = DataF
        mnuPaste.Visible = DataF
        mnuDuplicate.Visible = DataF
        mnuDelete.Visible = DataF
        mnuEditSepa3.Visible = DataF
        mnuLineCut.Visible = DataF
        mnuLinePaste.Visible = DataF
        mnuLineOrder.Visible = DataF
        mnuLineInsert.Visible = DataF
        mnuLineDelete.Visible = DataF
        mnuEditSepa4.Visible = DataF
        mnuDirection.Visible = DataF
        mnuCut.Enabled = False
        mnuCopy.Enabled = False
        mnuAppend.Enabled = False
        mnuPaste.Enabled = False
        mnuDuplicate.Enabled = False
        mnuDelete.Enabled = False
        mnuLineCut.Enabled = False
        mnuLinePaste.Enabled = False
        mnuLineOrder.Enabled = False
        mnuLineInsert.Enabled = False
        mnuLineDelete.Enabled = False

        mnuEditSepa5.Visible = MainF
        mnuMove.Visible = MainF
        mnuMoveSearch.Visible = MainF
        mnuPopUp.Visible = MainF
        mnuFix.Visible = MainF
        mnuFlex.Visible = MainF
        mnuSuppress.Visible = MainF
        mnuFuzai.Visible = MainF
        mnuKantoku.Visible = MainF
        mnuEditSepa6.Visible = MainF
        mnuPushDown.Visible = MainF
        mnuPushSearch.Visible = MainF
        mnuPushManual.Visible = MainF
        mnuEditSepa7.Visible = MainF
        mnuKomaRepair.Visible = MainF
        mnuKomaCopy.Visible = MainF
        mnuKomaScrap.Visible = MainF
        mnuEditSepa8.Visible = MainF
        mnuKomaData.Visible = MainF
        mnuMove.Enabled = False
        mnuMoveSearch.Enabled = False
        mnuPopUp.Enabled = False
        mnuFix.Enabled = False
        mnuFlex.Enabled = False
        mnuSuppress.Enabled = False
        mnuFuzai.Enabled = False
        mnuKantoku.Enabled = False
        mnuPushDown.Enabled = False
        mnuPushSearch.Enabled = False
        mnuPushManual.Enabled = False
        mnuKomaRepair.Enabled = False
        mnuKomaCopy.Enabled = False
        mnuKomaScrap.Enabled = False
        mnuKomaData.Enabled = False
    End Sub

    Private Sub MenuView_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuView.DropDownOpening
        GetForm()


        ' Everything is disabled first, then enabled by the counts: teacher views need NT, class
        ' views NC, facility views NF, all within NDay > 0.
        mnuTableT.Enabled = False
        mnuTableC.Enabled = False
        mnuTableF.Enabled = False
        mnuTableMT.Enabled = False
        mnuTableMC.Enabled = False
        mnuUpKoma.Enabled = False
        mnuKomaDataV.Enabled = False
        mnuLabelT.Enabled = False
        mnuLabelC.Enabled = False
        mnuLabelF.Enabled = False

        If NDay > 0 Then
            If NT > 0 Then
                mnuTableT.Enabled = True
                mnuTableMT.Enabled = True
                mnuLabelT.Enabled = True
            End If
            If NC > 0 Then
                mnuTableC.Enabled = True
                mnuTableMC.Enabled = True
                mnuLabelC.Enabled = True
            End If
            If NF > 0 Then
                mnuTableF.Enabled = True
                mnuLabelF.Enabled = True
            End If
            If NUpKoma > 0 Then
                mnuUpKoma.Enabled = True
            End If
            ' KomaNo is cleared before the active view's GetKomaNo call. FormModifyF (case 3)
            ' makes no call, so with it active the slot-data item stays off.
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
            End Select
            If KomaNo > 0 Then
                mnuKomaDataV.Enabled = True
            End If

        End If
    End Sub

    Private Sub MenuMain_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuMain.DropDownOpening
        GetForm()

        mnuAutoKan.Enabled = False
        mnuManualKan.Enabled = False
        mnuVerify.Enabled = False
        mnuSelectPara.Enabled = False
        mnuSetPara.Enabled = False
        mnuAppendData.Enabled = False
        mnuMakeKoma.Enabled = False
        mnuAddJigen.Enabled = False
        mnuMoveJigen.Enabled = False

        If NDay > 0 Then
            If NA > 0 Then
                ' Automatic and manual assignment are offered only when CheckUnKan finds a slot.
                If CheckUnKan() Then
                    mnuAutoKan.Enabled = True
                    mnuManualKan.Enabled = True
                End If
                mnuVerify.Enabled = True
                mnuSelectPara.Enabled = True
                mnuSetPara.Enabled = True
                mnuAppendData.Enabled = WriteOkF
                mnuMakeKoma.Enabled = WriteOkF
                mnuAddJigen.Enabled = WriteOkF
                mnuMoveJigen.Enabled = WriteOkF
            End If
        End If

        ' The plan item checks NDays, not NDay.
        If NDays > 0 Then
            mnuSetPlan.Enabled = WriteOkF
        Else
            mnuSetPlan.Enabled = False
        End If

        ' Pasting depends on GKomaN alone, regardless of write permission.
        If GKomaN > 0 Then
            mnuJigenPaste.Enabled = True
        Else
            mnuJigenPaste.Enabled = False
        End If

        If NT > 0 Then
            mnuKanN.Enabled = WriteOkF
        Else
            mnuKanN.Enabled = False
        End If

        If NC > 0 Then
            mnuJisuu.Enabled = WriteOkF
        Else
            mnuJisuu.Enabled = False
        End If
    End Sub

    Private Sub MenuTool_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuTool.DropDownOpening
        GetForm()
        mnuLabelAppend.Enabled = False
        mnuLabelChange.Enabled = False
        mnuSetJigenmei.Enabled = False
        mnuCleanUp.Enabled = False
        ' Both counts must be positive, and each item also needs write permission.
        If NDay > 0 And NA > 0 Then
            mnuLabelAppend.Enabled = WriteOkF
            mnuLabelChange.Enabled = WriteOkF
            mnuSetJigenmei.Enabled = WriteOkF
            mnuCleanUp.Enabled = WriteOkF
        End If
    End Sub

    Private Sub MenuHelp_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuHelp.DropDownOpening
        GetForm()
    End Sub

    ''' <summary>
    ''' Text comes first so that GetFormData reads the window's latest cell edit.
    ''' </summary>
    Private Sub GetForm()
        GetFormText()
        GetFormData()
    End Sub
    Private Sub GetFormText()
        ' A data window takes priority; a label window has its move ended only when no data window
        ' is active.
        If ActiveFormDataNo > 0 Then
            FormDataA(ActiveFormDataNo).GetText()
        ElseIf ActiveFormLabelNo > 0 Then
            FormLabelA(ActiveFormLabelNo).EndMove()
        End If
    End Sub
    Private Sub GetFormData()
        If ActiveFormDataNo > 0 Then
            GetData(ActiveFormDataNo)
        End If
    End Sub

    ''' <summary>
    ''' Sets the toolbar print buttons by the same rules MenuFile_DropDownOpening uses for the print
    ''' menu.
    ''' </summary>
    Private Sub ToolbarPrint_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbPrint.DropDownOpening
        Dim PrintDataF As Boolean
        PrintDataF = False
        GetForm()
        If ActiveFormDataNo > 0 Then
            PrintDataF = FormDataA(ActiveFormDataNo).PrintDataF
        End If
        If NDay > 0 And NA > 0 Then
            tsbPrintTableT.Enabled = True
            tsbPrintTableC.Enabled = True
            tsbPrintTableTAll.Enabled = True
            tsbPrintTableCAll.Enabled = True
            tsbPrintTableT1.Enabled = True
            tsbPrintTableC1.Enabled = True
            tsbPrintChangedList.Enabled = True
            If NF > 0 Then
                tsbPrintTableFAll.Enabled = True
                tsbPrintTableF1.Enabled = True
            End If
        Else
            tsbPrintTableT.Enabled = False
            tsbPrintTableC.Enabled = False
            tsbPrintTableTAll.Enabled = False
            tsbPrintTableCAll.Enabled = False
            tsbPrintTableT1.Enabled = False
            tsbPrintTableC1.Enabled = False
            tsbPrintChangedList.Enabled = False
            tsbPrintTableFAll.Enabled = False
            tsbPrintTableF1.Enabled = False
        End If

        tsbPrintData.Enabled = PrintDataF

        If ActiveFormDataNo = 2 Then
            tsbPrintJisuuWeek.Enabled = True
            tsbPrintJisuuT.Enabled = True
            tsbPrintJisuuC.Enabled = True
        Else
            tsbPrintJisuuWeek.Enabled = False
            tsbPrintJisuuT.Enabled = False
            tsbPrintJisuuC.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Scans every teacher, day and hour of that day, stopping at the first slot CheckUnKan1
    ''' accepts. It returns False at once when NT or NDay is 0. With 2 teachers and 5 days of 6
    ''' hours, up to 60 checks run.
    ''' </summary>
    Private Function CheckUnKan() As Boolean
        For i As Integer = 1 To NT
            For j As Integer = 1 To NDay
                For k As Integer = 1 To DayHour(j)
                    If CheckUnKan1(i, j, k) Then
                        Return True
                    End If
                Next
            Next
        Next
        Return False
    End Function

    Private Sub mnuSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSave.Click
        With FormAssignFile
            .Text = "時間割の保存"
            .SaveF = True
            .ShowDialog()

            ' OkF is set by the dialog. Changed base data is saved before the timetable.
            If OkF Then
                If ChangedBaseDataF Then
                    SaveBaseData()
                End If
                ' The normal option saves everything; otherwise only days DayS to DayE go to the
                ' named file.
                If .optNormal.Checked Then
                    SaveNikka(True, 1, 1, "")
                Else
                    SaveNikka(False, .DayS, .DayE, .txtFileName.Text)
                End If
            End If
        End With

    End Sub

    Private Sub mnuLoad_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuLoad.Click
        With FormAssignFile
            .Text = "時間割の読み込み"
            .SaveF = False
            .ShowDialog()
            If OkF Then
                ' The normal option reloads the timetable; otherwise the named file is merged in.
                If .optNormal.Checked Then
                    LoadNikka()
                Else
                    MergeNikka(.txtFileName.Text)
                End If
                ' Totals are recomputed and undo history is reset. The data is then marked changed
                ' so the closing prompt offers to save it.
                SetKS()
                SetTTot()
                SetTKan()
                ResetDo()
                RefreshJigen()
                ChangedNikkaF = True
            End If
        End With
    End Sub

    Private Sub mnuReLoad_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuReLoad.Click
        With FormAssignReLoad
            .ShowDialog()
            If OkF Then
                If .optAll.Checked Then
                    ReLoadAll()
                Else
                    ReLoadPart(.DayS, .DayE)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Pulls edits from data windows 2 to 4 (not 1), resets all four windows and saves changed base
    ''' data before LoadFile re-reads everything.
    ''' </summary>
    Private Sub ReLoadAll()
        Dim i As Integer

        GetData(2)
        GetData(3)
        GetData(4)
        For i = 1 To 4
            ResetFormData(i)
        Next
        If ChangedBaseDataF Then
            SaveBaseData()
        End If
        LoadFile()

        If LoadFileOkF Then

            ' The last-schedule index is set one before IPlanNow and the last-day count cleared.
            ' The tables are then rebuilt in the same order as at startup.
            ILastNikka = IPlanNow - 1
            NDayLast = 0
            ResetPlanError()
            SetNow()
            If PlanError(0) Then
                MessPlanError()
            End If
            SetTable()
            SetRank()
            SetSBL()
            SetKS()
            SetTTot()
            SetTKan()
            StartTTable()
            ChangedNikkaF = True
        End If
        ' The toolbar menu is updated even when loading failed.
        SetTSBMenu()

    End Sub
End Class
