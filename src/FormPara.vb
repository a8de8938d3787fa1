' Edits eight ParaType setting sets in a tabbed dialog, working on the private ParaCopy array so
' that Cancel drops every edit. Loading copies Para(1..8) into ParaCopy, fills the combo boxes
' from NHour and NDay, and shows the tab for ParaP through SetPara. Switching tabs saves the
' visible controls into the current slot with GetPara before loading the new slot, so SettingP
' must always name the slot the controls show. OK writes the copies back to Para and stores the
' date-range options, and only the OK path leaves OkF True after closing.
Option Strict Off
Option Explicit On
Imports VBAll
Imports VBMy
Friend Class FormPara

    ''' <summary>
    ''' Gates TabControl1_SelectedIndexChanged. It stays False until the end of Load, so setting
    ''' SelectedIndex during loading does not call GetPara on controls that are still empty.
    ''' </summary>
    Dim LoadF As Boolean
    ''' <summary>
    ''' One-based index of the ParaCopy slot shown in the controls. Tab index 0 maps to slot 1, and
    ''' slot 8 gets its own control enabling in SetPara.
    ''' </summary>
    Dim SettingP As Integer
    ''' <summary>
    ''' Upper bound for the Sepa combos and their clamping. For example, NHour 6 gives the range
    ''' 0..4.
    ''' </summary>
    Dim NHour2 As Integer
    ''' <summary>
    ''' Slots 1 to 8 are used and index 0 is left empty. Edits stay here until OK copies them back
    ''' to Para.
    ''' </summary>
    Dim ParaCopy(8) As ParaType

    Private Sub FormPara_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        Dim KXName As String
        Dim p As Integer

        LoadForm(Me, "FormParaA")

        If ParaP < 8 Then
            Text = "割付条件の設定"
        Else
            Text = "割付条件の設定（監督の自動割付）"
        End If

        ' ParaCopyF is a global, so a copy made in an earlier opening of the form can still be
        ' pasted.
        btnPaste.Enabled = ParaCopyF

        AdjustControl(chkTDTot, cmbTDTot, 1)
        AdjustControl(chkTDCont, cmbTDCont, 1)
        AdjustControl(chkTDContPlus, cmbTDContPLus, 1)
        AdjustControl(chkTPara, btnParaT, 1)

        AdjustControl(chkSameS, cmbSameSN, 1)
        AdjustControl(chkSepaS, cmbSepaSN, 1)
        AdjustControl(chkSBPara, btnParaSB, 1)
        AdjustControl(chkSameK, cmbSameKN, 1)
        AdjustControl(chkSepaK, cmbSepaKN, 1)
        AdjustControl(chkCPCont, btnParaL, 1)
        AdjustControl(chkBunrui, btnParaF, 1)

        ' Both date combos share the one range check box.
        p = 1
        AdjustControl(chkTryRange, cmbTryDateS, p)
        AdjustControl(chkTryRange, cmbTryDateE, p)

        ' Edits go to ParaCopy. Para itself changes only in btnOk_Click.
        For i = 1 To 8
            CopyParaType(Para(i), ParaCopy(i))
        Next
        NHour2 = NHour - 2

		KXName = "1,3,5,7,10,15,20"
		cmbKX.Items.Clear()
		' The loop runs seven times, once for each of the seven comma-separated values in KXName.
		For i = 1 To 7
			cmbKX.Items.Add(ReadStr(KXName))
		Next
		
		cmbTDTot.Items.Clear()
		cmbTDCont.Items.Clear()
		' These items run from 1 to NHour. SetPara first clamps the stored values into the same
		' range before writing them as text.
		For i = 1 To NHour
			cmbTDTot.Items.Add(CStr(i))
			cmbTDCont.Items.Add(CStr(i))
		Next
		
		cmbTDContPLus.Items.Clear()
		' The range 0..3 matches the CheckHour bounds used for TDContPlus in SetPara.
		For i = 0 To 3
			cmbTDContPLus.Items.Add(CStr(i))
		Next
		
		cmbSameSN.Items.Clear()
		cmbSameKN.Items.Clear()
		For i = 1 To NHour
			cmbSameSN.Items.Add(CStr(i))
			cmbSameKN.Items.Add(CStr(i))
		Next
		
		cmbSepaSN.Items.Clear()
		cmbSepaKN.Items.Clear()
		For i = 0 To NHour2
			cmbSepaSN.Items.Add(CStr(i))
			cmbSepaKN.Items.Add(CStr(i))
		Next
		
		cmbTryDateS.Items.Clear()
		cmbTryDateE.Items.Clear()
		' There is one entry per day, so SelectedIndex + 1 is the day number kept in ParaDateS and
		' ParaDateE.
		For i = 1 To NDay
			cmbTryDateS.Items.Add(DT(i) & "(" & DayName(DW(i)) & ")")
			cmbTryDateE.Items.Add(DT(i) & "(" & DayName(DW(i)) & ")")
		Next
		
		txtParaAuto.Text = ParaModifyAuto
		
		' SettingP must be set before SetPara, which picks the control enabling from it. LoadF is
		' still False here, so the tab change below does nothing.
		SettingP = ParaP
		TabControl1.SelectedIndex = SettingP - 1
		SetPara(Para(SettingP))
		
		chkTryRange.Checked = ParaDateF
		cmbTryDateS.SelectedIndex = ParaDateS - 1
		cmbTryDateE.SelectedIndex = ParaDateE - 1
        chkFlexFree.Checked = FlexFreeF

        cmbKX.Select()

        ' From here on, tab changes save and load slots.
        LoadF = True
    End Sub
	
	Private Sub FormPara_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, "割付条件の設定.htm")
	End Sub

    Private Sub FormPara_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' OkF is reset on every close. btnOk_Click sets it True after calling Close, so Cancel and
        ' the window's close box leave it False.
        OkF = False
    End Sub
	
	Private Sub FormPara_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		
		SaveForm(Me, "FormParaA")
		
        LoadF = False

    End Sub

	Private Sub TabControl1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
		Dim Index As Integer
		
		If LoadF Then
			Index = CType(sender, TabControl).SelectedIndex + 1
			
			' Saves the controls into the old slot first. If SettingP were updated before this
			' call, the old tab's values would overwrite the new slot.
			GetPara()
			
			SettingP = Index
			SetPara(ParaCopy(Index))
		End If
		
	End Sub

    ''' <summary>
    ''' Keeps only the distinct digits 1 to 7, in the order typed. For example, "1381" becomes "13":
    ''' 8 is out of range and the second 1 is a repeat. Empty text becomes "1". If anything was
    ''' dropped, the cleaned text is written back and focus returns to the box.
    ''' </summary>
    Private Sub txtParaAuto_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtParaAuto.Leave
        Dim AlertF As Boolean
        Dim i, L As Integer
        Dim ParaS As String
        Dim s1 As String
        Dim No As Integer
        ' Indexed by digit to spot repeats. Index 0 is never set, because 0 fails the range test
        ' first.
        Dim FG(7) As Boolean
        Dim s2 As String

        AlertF = False
        s2 = txtParaAuto.Text

        ParaS = ""
        L = Len(s2)
        If L = 0 Then
            AlertF = True
            ParaS = "1"
        Else
            For i = 1 To L
                s1 = Mid(s2, i, 1)
                If IsNumeric(s1) Then
                    No = CInt(s1)
                Else
                    No = 0
                End If
                If No < 1 Or No > 7 Then
                    AlertF = True
                ElseIf FG(No) Then
                    AlertF = True
                Else
                    FG(No) = True
                    ParaS = ParaS & s1
                End If
            Next
        End If

        If AlertF Then
            txtParaAuto.Text = ParaS
            txtParaAuto.Select()
        End If

    End Sub

    Private Sub btnEdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnInit.Click, btnCopy.Click, _
                btnPaste.Click
        ' The button's Tag chooses the action: 1 copies, 2 pastes and 3 loads the defaults in
        ' ParaIni.
        Dim Index As Integer : Index = CInt(CType(eventSender, Button).Tag)

        Select Case Index
            Case 1
                ' Saves the on-screen values first, so the copy matches what the user sees rather
                ' than the slot's last saved state.
                GetPara()
                CopyParaType(ParaCopy(SettingP), ParaCopy1)
                ParaCopyF = True
                btnPaste.Enabled = True
            Case 2
                ' Paste and reset change only the controls. The slot takes the new values at the
                ' next GetPara, when the tab changes or OK is pressed.
                SetPara(ParaCopy1)
            Case 3
                SetPara(ParaIni)
        End Select

    End Sub

    Private Sub btnOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
                Handles btnOK.Click
        Dim CIdx, FIdx, i, TIdx As Integer
        Dim ChangeF As Boolean

        ' When focus has not left these boxes, their Leave checks have not run, so they are run
        ' here before the text is read.
        If txtParaAuto.Focused Then Call txtParaAuto_Leave(txtParaAuto, System.EventArgs.Empty)
        If cmbKX.Focused Then Call cmbKX_Leave(cmbKX, System.EventArgs.Empty)
        ParaModifyAuto = txtParaAuto.Text

        ' Captures the visible tab into its slot. Otherwise edits made on the current tab would be
        ' lost when the slots are copied back.
        GetPara()

        ' Only the date-range settings mark a change that needs a redraw. Slot edits and FlexFreeF
        ' do not.
        If ParaDateF <> chkTryRange.Checked OrElse _
           ParaDateS <> (cmbTryDateS.SelectedIndex + 1) OrElse _
           ParaDateE <> (cmbTryDateE.SelectedIndex + 1) Then ChangeF = True

        ParaDateF = chkTryRange.Checked
        ParaDateS = cmbTryDateS.SelectedIndex + 1
        ParaDateE = cmbTryDateE.SelectedIndex + 1
        FlexFreeF = chkFlexFree.Checked

        For i = 1 To 8
            CopyParaType(ParaCopy(i), Para(i))
        Next

        ' Each modify window that is open is redrawn for the item at its current scroll position,
        ' so the new date range takes effect.
        If ChangeF Then
            If FormModifyT.LoadF Then
                TIdx = FormModifyT.VScroll1.Value
                FormModifyT.DisplayTable(TNo(TIdx))
            End If
            If FormModifyC.LoadF Then
                CIdx = FormModifyC.VScroll1.Value
                FormModifyC.DisplayTable(CNo(CIdx))
            End If
            If FormModifyF.LoadF Then
                FIdx = FormModifyF.VScroll1.Value
                FormModifyF.DisplayTable(FNo(FIdx))
            End If
        End If

        ' Close runs FormClosing, which clears OkF, so OkF has to be set after Close.
        Close()
        OkF = True

    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
            Handles btnCancel.Click

        Close()

    End Sub

    Private Sub chkTD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTDTot.CheckedChanged, _
        chkTDCont.CheckedChanged
        ' chkTPara is usable only while at least one of the two total and continuous boxes is
        ' checked. chkTDCont also drives a second handler below.
        If Not chkTDTot.Checked And Not chkTDCont.Checked Then
            chkTPara.Enabled = False
        Else
            chkTPara.Enabled = True
        End If
    End Sub

    Private Sub chkTDCont_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTDCont.CheckedChanged

        chkTDContPlus.Enabled = chkTDCont.Checked
        cmbTDContPLus.Enabled = chkTDCont.Checked

    End Sub

    Private Sub chkSubject_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSameS.CheckedChanged, chkSepaS.CheckedChanged
        ' chkSBPara follows the same rule for the two subject boxes.
        If Not chkSameS.Checked And Not chkSepaS.Checked Then
            chkSBPara.Enabled = False
        Else
            chkSBPara.Enabled = True
        End If
    End Sub

    Private Sub cmbKX_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbKX.Leave

        ' The cmbKX text is checked against the bounds 1 and 50 when focus leaves it.
        CheckTextLeave(cmbKX.Text, 1, 50, 0)

    End Sub

    Private Sub cmbTryDateS_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTryDateS.SelectedIndexChanged
        Dim dfrom, dto As Integer

        dfrom = cmbTryDateS.SelectedIndex
        dto = cmbTryDateE.SelectedIndex

        ' Keeps start at or before end by pushing end forward. Setting it fires the other handler,
        ' which then finds the two equal and stops.
        If dfrom > dto Then cmbTryDateE.SelectedIndex = dfrom
    End Sub

    Private Sub cmbTryDateE_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTryDateE.SelectedIndexChanged
        Dim dfrom, dto As Integer

        dfrom = cmbTryDateS.SelectedIndex
        dto = cmbTryDateE.SelectedIndex

        ' The mirror rule: moving end before start pulls start back to it.
        If dfrom > dto Then cmbTryDateS.SelectedIndex = dto

    End Sub

    Private Sub SetPara(ByVal Para1 As ParaType)

        ' Slots 1 to 7 enable all groups, but the date-range, FlexFree and auto-order controls are
        ' locked while ExecutingF is set. Slot 8 enables only grpT.
        Select Case SettingP
            Case Is < 8
                LabelKX.Enabled = True
                cmbKX.Enabled = True
                grpT.Enabled = True
                grpC.Enabled = True
                grpF.Enabled = True

                If Not ExecutingF Then
                    chkTryRange.Enabled = True
                    cmbTryDateS.Enabled = True
                    cmbTryDateE.Enabled = True
                    chkFlexFree.Enabled = True
                    txtParaAuto.Enabled = True
                Else
                    chkTryRange.Enabled = False
                    cmbTryDateS.Enabled = False
                    cmbTryDateE.Enabled = False
                    chkFlexFree.Enabled = False
                    txtParaAuto.Enabled = False
                End If
            Case 8
                LabelKX.Enabled = False
                cmbKX.Enabled = False
                grpT.Enabled = True
                grpC.Enabled = False
                grpF.Enabled = False

                chkTryRange.Enabled = False
                cmbTryDateS.Enabled = False
                cmbTryDateE.Enabled = False
                chkFlexFree.Enabled = False
                txtParaAuto.Enabled = False
        End Select

        ' Clamps values into the combo ranges built in Load. For example, with NHour 6 a SepaSN of
        ' 7 becomes NHour2 = 4.
        CheckHour(Para1.TDTot, 1, NHour)
        CheckHour(Para1.TDCont, 1, NHour)
        CheckHour(Para1.TDContPlus, 0, 3)

        CheckHour(Para1.SameSN, 1, NHour)
        CheckHour(Para1.SepaSN, 0, NHour2)
        CheckHour(Para1.SameKN, 1, NHour)
        CheckHour(Para1.SepaKN, 0, NHour2)

        cmbKX.Text = CStr(Para1.KX)

        chkTDTot.Checked = Para1.TDTotF
        cmbTDTot.Text = CStr(Para1.TDTot)
        chkTDCont.Checked = Para1.TDContF
        cmbTDCont.Text = CStr(Para1.TDCont)
        chkTDContPlus.Checked = Para1.TDContPlusF
        cmbTDContPLus.Text = CStr(Para1.TDContPlus)

        chkTPara.Checked = Para1.TParaF

        chkSameS.Checked = Para1.SameSF
        cmbSameSN.Text = CStr(Para1.SameSN)
        chkSepaS.Checked = Para1.SepaSF
        cmbSepaSN.Text = CStr(Para1.SepaSN)

        chkSBPara.Checked = Para1.SParaF

        chkSameK.Checked = Para1.SameKF
        cmbSameKN.Text = CStr(Para1.SameKN)
        chkSepaK.Checked = Para1.SepaKF
        cmbSepaKN.Text = CStr(Para1.SepaKN)

        chkCont.Checked = Para1.ContF
        chkCPCont.Checked = Para1.CPContF
        chkKyoyou.Checked = Para1.KyoyouF
        chkKibou.Checked = Para1.KibouF

        chkBunrui.Checked = Para1.BunruiF

    End Sub

	''' <summary>
	''' Clamps A into L..H in place. Values inside the range are left as they are.
	''' </summary>
	Private Sub CheckHour(ByRef A As Integer, ByVal L As Integer, ByVal H As Integer)
		If A < L Then
			A = L
		ElseIf A > H Then 
			A = H
		End If
	End Sub
	
    Private Sub GetPara()
        ' Writes into the slot named by SettingP, so callers must call this before changing
        ' SettingP.
        With ParaCopy(SettingP)
            .KX = IVal(cmbKX.Text)

            .TDTotF = chkTDTot.Checked
            .TDTot = IVal(cmbTDTot.Text)
            .TDContF = chkTDCont.Checked
            .TDCont = IVal(cmbTDCont.Text)
            .TDContPlusF = chkTDContPlus.Checked
            .TDContPlus = IVal(cmbTDContPLus.Text)
            .TParaF = chkTPara.Checked

            .SameSF = chkSameS.Checked
            .SameSN = IVal(cmbSameSN.Text)
            .SepaSF = chkSepaS.Checked
            .SepaSN = IVal(cmbSepaSN.Text)

            .SParaF = chkSBPara.Checked

            .SameKF = chkSameK.Checked
            .SameKN = IVal(cmbSameKN.Text)
            .SepaKF = chkSepaK.Checked
            .SepaKN = IVal(cmbSepaKN.Text)

            .ContF = chkCont.Checked
            .CPContF = chkCPCont.Checked
            .KyoyouF = chkKyoyou.Checked
            .KibouF = chkKibou.Checked

            .BunruiF = chkBunrui.Checked
        End With
    End Sub


    Private Sub btnParaT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnParaT.Click

        ' The FormNo value picks the page FormParaSub shows. Its changes count only when that
        ' dialog ends with OK and reports ChangeF. They are applied at once and are not undone by
        ' cancelling this form.
        FormParaSub.FormNo = 1
        FormParaSub.ShowDialog()

        If OkF And FormParaSub.ChangeF Then ChangedBaseDataF = True
 
    End Sub

    Private Sub btnParaSB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnParaSB.Click

        FormParaSub.FormNo = 4
        FormParaSub.ShowDialog()

        If OkF And FormParaSub.ChangeF Then ChangedBaseDataF = True
 
    End Sub

    Private Sub btnParaS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnParaS.Click
        Dim i, NCR0 As Integer
        ' Backs up columns 2 and 3 of DataS for rows 1 to NS, with room for up to 300 rows,
        ' together with NCR. A rejected change can then be rolled back.
        Dim BufferS(300, 1) As String

        For i = 1 To NS
            BufferS(i, 0) = DataS(i, 2)
            BufferS(i, 1) = DataS(i, 3)
        Next

        FormParaSub.FormNo = 2
        FormParaSub.ShowDialog()

        If OkF And FormParaSub.ChangeF Then
            NCR0 = NCR
			' If OkF is no longer True after SetDKS, the saved DataS columns and NCR are restored
			' and SetDKS is run again to rebuild from them.
			SetDKS(0, 0)
            If OkF Then
                SetKS()
                ChangedBaseDataF = True
            Else
                For i = 1 To NS
                    DataS(i, 2) = BufferS(i, 0)
                    DataS(i, 3) = BufferS(i, 1)
                Next
                NCR = NCR0
                SetDKS(0, 0)
            End If
        End If

    End Sub

    Private Sub btnParaL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnParaL.Click

        FormParaSub.FormNo = 3
        FormParaSub.ShowDialog()

		If OkF And FormParaSub.ChangeF Then
            ' A change on this page also sets ChangedSBLF and runs SetSBL before the base data is
            ' marked as changed.
            ChangedSBLF = True
            SetSBL()
            ChangedBaseDataF = True
        End If

    End Sub

    Private Sub btnParaF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnParaF.Click

        FormParaSub.FormNo = 5
        FormParaSub.ShowDialog()

		If OkF And FormParaSub.ChangeF Then ChangedBaseDataF = True

    End Sub
End Class
