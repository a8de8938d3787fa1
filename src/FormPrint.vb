' Collects print settings from the user, stores them in shared settings, then prints, previews or
' copies the timetable to the clipboard. On load, the controls are filled from the shared
' settings, and only the option groups that fit MenuNo are shown. GetOption writes the choices
' back, fills the range values (PA, PB, PN, PP) and ends by setting OkF to True; every output
' button returns unless OkF is then True. Pages come from PrintDocument1, whose BeginPrint resets
' the page counter and whose PrintPage hands each page event to TTP.PrintTTM. The item order in
' lstTKoma is edited in the TKoma*1 working copies and is copied back to TKomaN and TKomaL only by
' GetOption.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Friend Class FormPrint
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Working copy of TKomaN: how many rows at the top of lstTKoma are switched on. Those rows get
	''' a circled number in SetTKoma.
	''' </summary>
	Private TKomaN1 As Integer
	''' <summary>
	''' Working copy of TKomaL. Entries 1 to 3 are indexes into TKomaItem for each list row, and
	''' entry 0 is not used.
	''' </summary>
	Private TKomaL1(3) As Integer
	''' <summary>
	''' Marks which list rows are switched on. lstTKoma_Click keeps the rows that are on above the
	''' rows that are off.
	''' </summary>
	Private TKomaF1(3) As Boolean

	''' <summary>
	''' Entry 0 is empty, so the values 1 to 3 held in TKomaL1 index the three labels directly.
	''' </summary>
	Private TKomaItem() As String = {"", "科目名", "クラス名", "特別教室名"}

	Private Sub FormPrint_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim I As Integer
		Dim tmpstring As String
		Dim fo1 As FormData

		LoadForm(Me, Nothing)
		Me.Text = TitleA


		AdjustControl(chkJisuuTo, cmbJisuuTo, 1)
		' With no stored printer, the printer that PrintDocument1 starts with is used.
		If PrinterName Is Nothing Then PrinterName = PrintDocument1.PrinterSettings.PrinterName

		SetPrinterName(cmbPrinterName)
		' The form closes when SetPrinterName leaves the printer list empty.
		If cmbPrinterName.Items.Count = 0 Then
			Me.Close()
		End If
		btnPrinter.Enabled = UsableA
		btnPreview.Enabled = UsableA
		btnPrint.Enabled = UsableA
        btnClip.Enabled = UsableA

		' Groups that serve different menus share one position, and at most one of each set is
		' made visible below.
		grpSelectDay.Location = grpDayRange.Location
		grpRange.Location = grpDayRange.Location
		grpChange.Location = grpSelect.Location
		grpKomaC.Location = grpKomaT.Location
		grpKomaF.Location = grpKomaT.Location

		grpSelectDay.Visible = False
		grpDayRange.Visible = False
		grpRange.Visible = False
		grpSelect.Visible = False
		grpChange.Visible = False
		grpKomaT.Visible = False
		grpKomaC.Visible = False
		grpKomaF.Visible = False

		chkJisuuTo.Visible = False
		cmbJisuuTo.Visible = False


		cmbDateS.Enabled = True
		cmbDateE.Enabled = True

        With Me
            .chkAllKomaT.Checked = PrintAllKomaTF
            .chkStrongT.Checked = PrintStrongTF
            .chkJishuuT.Checked = PrintJishuuTF
            .chkAllKomaC.Checked = PrintAllKomaCF
            .chkStrongC.Checked = PrintStrongCF
            .chkTNameC.Checked = PrintTNameCF
            .chkFNameC.Checked = PrintFNameCF
            .chkJishuuC.Checked = PrintJishuuCF
            .chkTNameF.Checked = PrintTNameFF
            .chkSNameF.Checked = PrintSNameFF
            .chkClipBoard.Checked = PrintClipBoardF
        End With

		' MenuNo picks the range controls: 1–2 choose days, 3–9 a date range, 11–14 rows of the
		' active data grid, 15 an end date for the totals.
		Select Case MenuNo
			Case 1, 2

				grpSelectDay.Visible = True

				' LabelNo 0 holds the day selection. Each time the form loads, it is reset to one
				' item, the first.
				LabelNo = 0
				SelectedN(LabelNo) = 1
				SelectedNo(LabelNo, 1) = 1
				SetSelectDay()

			Case Is < 10

				grpDayRange.Visible = True

				Select Case PrintRangeNo
					Case 1
						optDayAll.Checked = True
						cmbDateS.Enabled = False
						cmbDateE.Enabled = False
					Case 2
						optDaySelect.Checked = True
				End Select

				cmbDateS.Items.Clear()
				cmbDateE.Items.Clear()
				For I = 1 To NDay
					tmpstring = DT(I) & "(" & DayName(DW(I)) & ")"
					cmbDateS.Items.Add(tmpstring)
					cmbDateE.Items.Add(tmpstring)
				Next I
				' The stored dates are 1-based and the list indexes are 0-based, hence the minus
				' one.
				cmbDateS.SelectedIndex = PrintDateS - 1
				cmbDateE.SelectedIndex = PrintDateE - 1

				Select Case MenuNo
					Case 3

						grpChange.Visible = True

						optChangeToday.Enabled = TodayBaseF
						optChangeCurrent.Enabled = CurrentBaseF

						Select Case PrintChangeNo
							Case 1
								optChangeAll.Checked = True
							Case 2
								optChangeToday.Checked = True
							Case 3
								optChangeCurrent.Checked = True
						End Select

					Case Else

						grpSelect.Visible = True

						' Maps MenuNo 4, 5, 6 to LabelNo 1, 2, 3, and 7, 8, 9 to 1, 2, 3 again.
						' For example, MenuNo 8 gives 7 Mod 3 + 1 = 2, which SetSelectText reads
						' as CName.
						LabelNo = (MenuNo - 1) Mod 3 + 1
						' With nothing selected yet, the first entry is selected so the button
						' caption has a name to show.
						If SelectedN(LabelNo) = 0 Then
							SelectedN(LabelNo) = 1
							SelectedNo(LabelNo, 1) = 1
						End If
						SetSelectText()
				End Select

			Case 11 To 14

				grpRange.Visible = True
				If MenuNo = 11 Then
					grpRange.Text = "印刷範囲"
					optAll.Text = "すべて"
					optSelect.Text = "選択部分"
				Else
					grpRange.Text = "集計範囲"
					optAll.Text = "すべての日付"
					optSelect.Text = "選択した日付"
				End If

				' The active MDI child is cast to FormData. optSelect is offered only when the
				' grid has selected rows.
				fo1 = CType(FormMain.ActiveMdiChild, FormData)
				If CheckSelectRow(fo1.DataGridView1) = True Then
					optSelect.Checked = True
					optSelect.Enabled = True
				Else
					optAll.Checked = True
					optSelect.Enabled = False
				End If

			Case 15
				chkJisuuTo.Visible = True
				cmbJisuuTo.Visible = True
				chkJisuuTo.Checked = PrintJisuuToF
				cmbJisuuTo.Items.Clear()
				For I = 1 To NDay
					tmpstring = DT(I) & "(" & DayName(DW(I)) & ")"
					cmbJisuuTo.Items.Add(tmpstring)
				Next I
				cmbJisuuTo.SelectedIndex = PrintJisuuTo - 1

		End Select

		' MenuNo 1, 4, 7 show the lstTKoma group, 2, 5, 8 show grpKomaC, and 6, 9 show grpKomaF.
		' MenuNo 3 shows none of them.
		Select Case MenuNo - 1
			Case 0, 3, 6
				grpKomaT.Visible = True

				TKomaN1 = TKomaN
				For I = 1 To 3
					TKomaL1(I) = TKomaL(I)
					' The first TKomaN1 rows are flagged as on, matching the numbering drawn by
					' SetTKoma.
					If I <= TKomaN1 Then TKomaF1(I) = True
				Next I
				SetTKoma()

			Case 1, 4, 7
				grpKomaC.Visible = True
			Case 5, 8
				grpKomaF.Visible = True
		End Select

		' MenuNo 4–6 and 13–14 show btnSepa. For 13 and 14, LabelNo becomes 1 and 2.
		Select Case MenuNo - 4
			Case 0, 1, 2
				btnSepa.Visible = True
			Case 9, 10
				LabelNo = MenuNo - 12
				btnSepa.Visible = True
			Case Else
				btnSepa.Visible = False
		End Select

        With Me
            .chkTitle.Checked = HTitleF
            .chkName.Checked = HNameF
            .chkDate.Checked = HDateF
            .chkTime.Checked = HTimeF
            .chkPage.Checked = HPageF
            .txtTitle.Text = HTitle
        End With

		If Landscape = True Then
			optLand.Checked = True
		Else
			optPort.Checked = True
		End If
		txtMarginTop.Text = CStr(MarginTopM)
		txtMarginBottom.Text = CStr(MarginBottomM)
		txtMarginLeft.Text = CStr(MarginLeftM)
		txtMarginRight.Text = CStr(MarginRightM)

		' Setting chkClipBoard earlier raises CheckedChanged only if the value changed, so the
		' output style is applied here in every case. This also replaces the button states set
		' near the top.
		SetOutStyle()

		cmbPrinterName.Select()
	End Sub

    Private Sub FormPrint_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            System.Windows.Forms.Help.ShowHelp(FormMain, HelpFile, System.Windows.Forms.HelpNavigator.Topic, "印刷.htm")
        End If
    End Sub

	Private Sub FormPrint_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
		' Clears entry 0 of TName and CName before SaveForm stores the form state.
		TName(0) = ""
		CName(0) = ""
		
		SaveForm(Me, Nothing)
	End Sub
    Private Sub cmbPrinterName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPrinterName.SelectedIndexChanged
        Dim sz As Printing.PaperSize

        ' The printer is set first, so PaperSizes lists the sizes of the newly chosen printer.
        PrintDocument1.PrinterSettings.PrinterName = cmbPrinterName.Text
        cmbPaperSize.Items.Clear()
        ' Items are PaperSize objects, and DisplayMember makes the list show their PaperName.
        cmbPaperSize.DisplayMember = "PaperName"
        For Each sz In PrintDocument1.PrinterSettings.PaperSizes
            cmbPaperSize.Items.Add(sz)
            ' The stored paper is matched by its PaperKind name. When several sizes share a kind,
            ' the last one wins. With no match, the first size is used. Mono gives most CUPS sizes
            ' the kind Custom, so the first word of the name ("B4 (JIS)" gives "B4") stands in.
            If sz.Kind.ToString = PaperKind Or Split(sz.PaperName)(0) = PaperKind Then
                cmbPaperSize.SelectedIndex = cmbPaperSize.Items.Count - 1
            End If
        Next

        If cmbPaperSize.SelectedIndex < 0 Then
            cmbPaperSize.SelectedIndex = 0
        End If
    End Sub
	Private Sub optButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDayAll.CheckedChanged, optDaySelect.CheckedChanged
		' Choosing all days disables both date lists; choosing a range enables them.
		If optDayAll.Checked = True Then
			cmbDateS.Enabled = False
			cmbDateE.Enabled = False
		Else
			cmbDateS.Enabled = True
			cmbDateE.Enabled = True
		End If
	End Sub

	Private Sub cmbPrintDateS_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDateS.SelectedIndexChanged
		Dim i1, i2 As Integer

		i1 = cmbDateS.SelectedIndex
		i2 = cmbDateE.SelectedIndex
		' Keeps start ≤ end. Picking start index 4 while end is 2 moves end to 4. The end list's
		' own handler then finds them equal and changes nothing.
		If i1 > i2 Then
			cmbDateE.SelectedIndex = i1
		End If
	End Sub

	Private Sub cmbPrintDateE_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDateE.SelectedIndexChanged
		Dim i1, i2 As Integer

		i1 = cmbDateS.SelectedIndex
		i2 = cmbDateE.SelectedIndex
		' Mirror of the start-list rule: moving the end before the start pulls the start back to
		' it.
		If i1 > i2 Then
			cmbDateS.SelectedIndex = i2
		End If
	End Sub
	Private Sub lstTKoma_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstTKoma.Click
		Dim NuN As Integer
		Dim TNo As Integer
		Dim I As Integer

		' NuN is the 1-based row that was clicked, and its on/off flag is toggled.
		NuN = lstTKoma.SelectedIndex + 1
		If TKomaF1(NuN) = True Then
			TKomaF1(NuN) = False
			TKomaN1 = TKomaN1 - 1
			' At least one row stays on. If the only row that was on (row 1) is turned off, row 2
			' is turned on in its place.
			If TKomaN1 = 0 Then
				TKomaF1(2) = True
				TKomaN1 = 1
			End If
		Else
			TKomaF1(NuN) = True
			TKomaN1 = TKomaN1 + 1
		End If

		TNo = 1

		' Moves each row that is off to the bottom so the rows that are on stay on top. For
		' example, with rows a, b, c all on, clicking a gives b, c, a with only the first two on.
		' With only a on, clicking a gives b, c, a with only b on.
		For I = 1 To 2
			If TKomaF1(TNo) = False Then

				If TNo = 1 Then
					Swap(TKomaL1(1), TKomaL1(2))
					Swap(TKomaF1(1), TKomaF1(2))
				End If

				Swap(TKomaL1(2), TKomaL1(3))
				Swap(TKomaF1(2), TKomaF1(3))

			Else
				TNo = TNo + 1
			End If
		Next I

		SetTKoma()
	End Sub
	Private Sub chkAllKomaT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllKomaT.CheckedChanged
		' chkStrongT can be changed only while chkAllKomaT is checked.
		chkStrongT.Enabled = chkAllKomaT.Checked

	End Sub
	Private Sub chkAllKomaC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllKomaC.CheckedChanged
		' Same rule for the C group: chkStrongC follows chkAllKomaC.
		chkStrongC.Enabled = chkAllKomaC.Checked
	End Sub
    Private Sub chkPrintClipBoard_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkClipBoard.CheckedChanged
        SetOutStyle()
    End Sub
    ''' <summary>
    ''' Clipboard mode disables the printer, header, paper, margin and font controls and leaves only
    ''' btnClip usable. Printer mode does the reverse. In both modes the output buttons also need
    ''' UsableA.
    ''' </summary>
    Private Sub SetOutStyle()
        If chkClipBoard.Checked = False Then
            cmbPrinterName.Enabled = True
            grpHeader.Enabled = True
            grpPaper.Enabled = True
            grpMargin.Enabled = True
            btnSepa.Enabled = True
            btnTitleFont.Enabled = True

            btnPrinter.Enabled = UsableA
            btnFont.Enabled = True
            btnPreview.Enabled = UsableA
            btnPrint.Enabled = UsableA
            btnClip.Enabled = False
        Else
            cmbPrinterName.Enabled = False
            grpHeader.Enabled = False
            grpPaper.Enabled = False
            grpMargin.Enabled = False
            btnSepa.Enabled = False
            btnTitleFont.Enabled = False

            btnPrinter.Enabled = False
            btnFont.Enabled = False
            btnPreview.Enabled = False
            btnPrint.Enabled = False
            btnClip.Enabled = UsableA
        End If
    End Sub
	Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click

		GetOption()

		' GetOption ends by setting OkF to True, except when MenuNo 3 finds nothing to print.
		If OkF <> True Then
			Return
		End If

		Try
			PrintDocument1.DefaultPageSettings = PageSetting

			FormPreview.PrintPreviewControl1.Document = PrintDocument1
			' The preview window is used again, and setting the same document keeps the pages of
			' the last preview, so they are made again.
			FormPreview.PrintPreviewControl1.InvalidatePreview()
			' The preview runs PrintDocument1, so PrintPage and BeginPrint run here with IsPreview
			' True.
			FormPreview.ShowDialog()
			' Mono's preview control leaves its preview controller on the document, so every later print
			' would go to the preview: the printer's controller is put back.
			PrintDocument1.PrintController = New Printing.StandardPrintController

			' OkF is tested again after the preview closes, and the document goes to the printer
			' only if it is still True.
			If OkF <> True Then Return
			PrintDocument1.DefaultPageSettings = PageSetting

			PrintDialog1.Document = PrintDocument1

			PrintDocument1.Print()

			Me.Close()
		Catch
			' Any error from the preview or from printing is shown in a message, and the form
			' stays open.
			MsgOkE(ErrorToString)
		End Try

	End Sub
	Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click

		' If a margin box still has focus, its Leave check is run now so GetOption reads a checked
		' value.
		If Array.IndexOf({txtMarginTop, txtMarginBottom, txtMarginLeft, txtMarginRight}, ActiveControl) >= 0 Then Call txtMargin_Leave(ActiveControl, System.EventArgs.Empty)
		GetOption()

		If OkF <> True Then
			Return
		End If

		PrintDocument1.DefaultPageSettings = PageSetting

		PrintDialog1.Document = PrintDocument1

        Try
            PrintDocument1.Print()
            Me.Close()
        Catch
            MsgOkE(ErrorToString)
        End Try

	End Sub
	Private Sub btnPrinter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrinter.Click

		GetOption()

		If OkF <> True Then
			Return
		End If

		PrintDocument1.DefaultPageSettings = PageSetting

        ' The printer dialog does not offer printing to a file, and the job prints only when the
        ' dialog returns OK.
        PrintDialog1.AllowPrintToFile = False

		PrintDialog1.Document = PrintDocument1

		If PrintDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
			Try
				PrintDocument1.Print()
				Me.Close()
			Catch
				MsgOkE(ErrorToString)
			End Try
		End If

	End Sub
	Private Sub btnClip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClip.Click

        GetOption()

		If OkF <> True Then
			Return
		End If

        Try
            ' Clipboard output goes through TTP.PrintClip instead of PrintDocument1, but it still
            ' needs GetOption to have set the ranges.
            TTP.PrintClip()

            Me.Close()
        Catch
            MsgOkE(ErrorToString)
        End Try

	End Sub
	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		Me.Close()
	End Sub
	Private Sub btnFont_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnFont.Click
		With FormMain.FontDialog1
			' The font dialog opens on the stored printer font, and only OK replaces the stored
			' name and size.
			.Font = New System.Drawing.Font(PrinterFontName, PrinterFontSize)
			If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
				PrinterFontName = .Font.Name
				PrinterFontSize = .Font.Size
			End If
		End With
	End Sub
	Private Sub btnTitleFont_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnTitleFont.Click
		With FormMain.FontDialog1
			' Same as btnFont, but for the title font.
			.Font = New System.Drawing.Font(TitleFontName, TitleFontSize)
			If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                TitleFontName = .Font.Name
                TitleFontSize = .Font.Size
			End If
		End With
	End Sub
	Private Sub txtMargin_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMarginTop.Leave, txtMarginBottom.Leave, txtMarginLeft.Leave, txtMarginRight.Leave
		' One handler serves all four margin boxes, and the sender tells it which box was left.
		With CType(eventSender, System.Windows.Forms.TextBox)
			CheckTextLeave(.Text, 0, 100, 0)
		End With
	End Sub
	Private Sub btnSelectDay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSelectDay.Click
		FormSelectLabelM.ShowDialog()
		' The caption is rebuilt from SelectedN and SelectedNo after the selection dialog closes.
		SetSelectDay()
	End Sub
	Private Sub btnSelect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSelect.Click
		FormSelectLabelM.ShowDialog()
		SetSelectText()
	End Sub
	Private Sub btnSepa_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSepa.Click
		FormSepaLabel.ShowDialog()
        ' When FormSepaLabel leaves OkF True, the base data is marked as changed.
        If OkF = True Then ChangedBaseDataF = True
	End Sub
    Private Sub SetTKoma()
        Dim I As Integer
        Dim TKomaS As String

        lstTKoma.Items.Clear()
        ' Rows up to TKomaN1 get ①, ② or ③ by position, and the rest get □. With TKomaN1 = 2 and
        ' TKomaL1 = 2, 1, 3, the rows read ①クラス名, ②科目名, □特別教室名.
        For I = 1 To 3
            TKomaS = TKomaItem(TKomaL1(I))
            If I <= TKomaN1 Then
                TKomaS = Mid("①②③", I, 1) & TKomaS
            Else
                TKomaS = "□" & TKomaS
            End If

            lstTKoma.Items.Add(TKomaS)
        Next I
    End Sub
    Private Sub SetSelectDay()
        Dim tmpstring As String
        Dim selectday As Integer
        Dim LabelDayNum As Integer
        Dim DayNo As Integer

        tmpstring = ""
        LabelDayNum = SelectedN(LabelNo)
        DayNo = SelectedNo(LabelNo, 1)
        ' The selected entry is mapped through ChangedDay to a day number, which gives the date
        ' and weekday.
        tmpstring = DT(ChangedDay(DayNo)) & "(" & DayName(DW(ChangedDay(DayNo))) & ")"

        selectday = ChangedDayN

        ' One day shows that date. Fewer than ChangedDayN shows the first date plus how many
        ' others, so 3 of 5 gives "date(day)・他2件". Otherwise the caption is すべて.
        Select Case LabelDayNum
            Case 1
                btnSelectDay.Text = tmpstring
            Case Is < selectday
                btnSelectDay.Text = tmpstring & "・他" & (LabelDayNum - 1).ToString & "件"
            Case Else
                btnSelectDay.Text = "すべて"
        End Select
    End Sub

	Private Sub SetSelectText()
        Dim tmpstring As String
		Dim selectnum As Integer
		Dim LabelNum As Integer

        tmpstring = ""
		LabelNum = SelectedN(LabelNo)
		' LabelNo 1, 2, 3 read names and totals from TName/NT, CName/NC and FName/NF. The caption
		' rule is the same as in SetSelectDay.
		Select Case LabelNo
			Case 1
				tmpstring = TName(TNo(SelectedNo(LabelNo, 1)))
				selectnum = NT
			Case 2
				tmpstring = CName(CNo(SelectedNo(LabelNo, 1)))
				selectnum = NC
			Case 3
				tmpstring = FName(FNo(SelectedNo(LabelNo, 1)))
				selectnum = NF
		End Select

		Select Case LabelNum
			Case 1
				btnSelect.Text = tmpstring
			Case Is < selectnum
                btnSelect.Text = tmpstring & "・他" & (LabelNum - 1).ToString & "件"
			Case Else
				btnSelect.Text = "すべて"
		End Select
	End Sub

    Private Sub GetOption()
        Dim I As Integer
        Dim fo1 As FormData

		PrintAllKomaTF = chkAllKomaT.Checked
		PrintStrongTF = chkStrongT.Checked
		PrintJishuuTF = chkJishuuT.Checked
		PrintAllKomaCF = chkAllKomaC.Checked
		PrintStrongCF = chkStrongC.Checked
		PrintTNameCF = chkTNameC.Checked
		PrintFNameCF = chkFNameC.Checked
		PrintJishuuCF = chkJishuuC.Checked
		PrintTNameFF = chkTNameF.Checked
		PrintSNameFF = chkSNameF.Checked
        PrintClipBoardF = chkClipBoard.Checked

		' Visible is False while the group holding the list is hidden, so the item order is stored
		' only for menus that show it.
		If lstTKoma.Visible = True Then
			TKomaN = TKomaN1
			For I = 1 To 3
				TKomaL(I) = TKomaL1(I)
			Next I
		End If

		HTitleF = chkTitle.Checked
		HNameF = chkName.Checked
		HDateF = chkDate.Checked
		HTimeF = chkTime.Checked
		HPageF = chkPage.Checked
		HTitle = txtTitle.Text

		' GetHeader runs after the H* header settings are stored.
		GetHeader()

		Select Case MenuNo
			Case 1, 2
                ' Days are stored in PP after mapping through ChangedDay, and PN holds their
                ' count.
                PN = SelectedN(LabelNo)

				For I = 1 To PN
					PP(I) = ChangedDay(SelectedNo(LabelNo, I))
				Next I
			Case Is < 10
				If optDayAll.Checked = True Then
					PA = 1
					' For all dates, PA..PB spans 1 to the number of dates listed. A range is
					' stored 1-based and kept for the next time the form opens.
					PB = cmbDateE.Items.Count
					PrintRangeNo = 1
				Else
					PA = cmbDateS.SelectedIndex + 1
					PB = cmbDateE.SelectedIndex + 1
					PrintRangeNo = 2
					PrintDateS = PA
					PrintDateE = PB
				End If

                Select Case MenuNo
                    Case 3
                        If optChangeAll.Checked = True Then
                            PrintChangeNo = 1
                        ElseIf optChangeToday.Checked = True Then
                            PrintChangeNo = 2
                        Else
                            PrintChangeNo = 3
                        End If
                        ' For MenuNo 3, TTP.PrintChangedR runs first with PageNo 0. If it leaves
                        ' OkF not True, a message is shown and the method returns before OkF is
                        ' set.
                        PageNo = 0
                        TTP.PrintChangedR()
                        If OkF <> True Then
                            MsgOkI("授業変更はありません。")
                            Return
                        End If


                    Case Else
                        PN = SelectedN(LabelNo)

                        For I = 1 To PN
                            PP(I) = SelectedNo(LabelNo, I)
                        Next I
                End Select
			Case 11 To 14
				fo1 = CType(FormMain.ActiveMdiChild, FormData)

				If optAll.Checked = True Then
					PA = 1
					PB = fo1.NE
				Else
					GetSelectRows(fo1.DataGridView1, PA, PB)
					' PB is capped at fo1.NE, so selected rows past that count are dropped.
					If PB > fo1.NE Then PB = fo1.NE
				End If
			Case 15
				PrintJisuuToF = chkJisuuTo.Checked
				PrintJisuuTo = cmbJisuuTo.SelectedIndex + 1
				PA = 1
				' With the checkbox off, PB is 0. Otherwise PB is the chosen day number.
				If PrintJisuuToF = True Then
					PB = PrintJisuuTo
				Else
					PB = 0
				End If
		End Select


        PrinterName = cmbPrinterName.Text
        PaperSize = CType(cmbPaperSize.SelectedItem, System.Drawing.Printing.PaperSize)
        PaperKind = PaperSize.Kind.ToString
        ' Stored the same way cmbPrinterName_SelectedIndexChanged searches, so "B4 (JIS)" of kind
        ' Custom is stored as "B4" and found again next time.
        If PaperSize.Kind = Printing.PaperKind.Custom Then PaperKind = Split(PaperSize.PaperName)(0)

        If optLand.Checked = True Then
            Landscape = True
        Else
            Landscape = False
        End If

        MarginTopM = IVal(txtMarginTop.Text)
        MarginBottomM = IVal(txtMarginBottom.Text)
        MarginLeftM = IVal(txtMarginLeft.Text)
        MarginRightM = IVal(txtMarginRight.Text)
        ' SetPage and SetPrintData run only after every setting above is stored.
        SetPage()
        SetPrintData()
        ' Set last, so the MenuNo 3 early return leaves OkF not True.
        OkF = True
    End Sub

    Private Sub PrintDocument1_BeginPrint(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
        ' Runs once per print job, for a preview as well as a real print, so each job starts from
        ' page 1.
        KeisenF = False
        PageNo = 1
    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim pc As Printing.PrintController
        Dim IsPreview As Boolean


        pc = CType(sender, Printing.PrintDocument).PrintController
        ' The controller tells a preview apart from a real print.
        IsPreview = pc.IsPreview

        ' The page event is kept in PrinterObject for TTP.PrintTTM, which draws the page and
        ' decides HasMorePages.
        PrinterObject = e

        SetPrint(PrintDocument1, IsPreview)

        TTP.PrintTTM()

        If PrinterObject.HasMorePages = False Then
            ' After the last preview page, FormPreview is told to update its page count.
            If IsPreview = True Then FormPreview.SetPageN()
        End If
    End Sub

End Class
