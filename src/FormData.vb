' Shows one of four editable tables in a grid, chosen by FormNo before the form loads. Load sizes
' the grid, restores saved widths and fills it through SetData. A cell is edited in a floating box
' placed over it by SetText: Text1, or for table 1 a combo per column. GetText writes the box back
' to the cell and records the change through SetDo. The shared flag TextF marks an open editor, so
' scrolling, clicking, deactivating and closing each call GetText first; deactivating and closing
' then copy the grid back with GetData.
Option Strict Off
Option Explicit On
Imports System.Drawing.Drawing2D
Friend Class FormData
	Inherits System.Windows.Forms.Form
	Public NE As Integer
	Public FormNo As Integer
	Public MMax As Integer
	''' <summary>
	''' 1-based number of the first editable row; rows above it are drawn in the fixed colour,
	''' cannot be edited and only offer copy in the context menu.
	''' </summary>
	Public IB As Integer
	''' <summary>
	''' JN is the number of data columns and the last column TextKeyReturn moves to before wrapping
	''' to the next row.
	''' </summary>
	Public JN, JNNS, JNNB As Integer
	Public ComboN As Integer
	''' <summary>
	''' LoadF is True from the end of Load until FormClosed, and guards FormClosing and column-width
	''' syncing.
	''' </summary>
	Public NoF, LoadF, ChangeF As Boolean
	Public PrintDataF As Boolean
	''' <summary>
	''' When True, GetText stores an empty string instead of any value IVal reads as zero or less.
	''' </summary>
	Public IntF As Boolean
	''' <summary>
	''' Only indexes 1 to 8 are used, one combo per column of table 1, indexed by the 1-based column
	''' JP.
	''' </summary>
	Dim Combo1(8) As ComboBox
	Dim TextBoxA As TextBox
	Dim ComboBoxA As ComboBox
	''' <summary>
	''' 1 when the open editor is TextBoxA, 2 when it is ComboBoxA; GetText and Escape hide
	''' whichever this says.
	''' </summary>
	Dim BoxStyle As Integer
	''' <summary>
	''' 1-based row and column of the cell being edited, set by SetText and used by GetText to find
	''' the cell to write back.
	''' </summary>
	Dim IP, JP As Integer
	Dim HelpAdd As String
	''' <summary>
	''' While True, a combo selection change does not commit; set during SetText and by the Up and
	''' Down keys.
	''' </summary>
	Dim KeyF As Boolean
	Private Sub FormData_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim LenDa(14) As Integer
		Dim SectionFormData, Title2 As String
		Dim Title1 As String = ""
		Dim i, j As Integer
		Dim tDiff As Integer
		' Str puts a leading space before a positive number and Mid drops it, so FormNo 3 gives
		' the settings section "FormData3".
		SectionFormData = "FormData" & Mid$(Str(FormNo), 2)
		'フォントの設定
		DataGridView1.Font = ScreenFont
		Text1.Font = ScreenFont
		IB = 1
		IntF = False
		PrintDataF = True
		Select Case FormNo
			Case 1
				MMax = 3000 '最大行数
				JN = 8 'タイトル項目数
				IB = NA + 1 '教師範囲外のコマの先頭行
				LenDa(0) = 5
				For i = 1 To JN
					LenDa(i) = LenA(i)
				Next 
				HelpAdd = "コマデータの追加"
				Me.Text = HelpAdd
				' Comma-separated header texts, the first for the row-header column, read off in
				' order by ReadStr.
				Title1 = "NO,教師,科目,クラス,時数,選択,特別教室,分類,指定"
			Case 2
				MMax = NDays
				JN = 1
				LenDa(0) = 10
				LenDa(1) = 12
				HelpAdd = "授業計画"
				Me.Text = HelpAdd
				Title1 = "日付,授業"
			Case 3
				IntF = True
				PrintDataF = False
				MMax = NT
				JN = 1
				LenDa(0) = LenT + 1
				LenDa(1) = 4
				HelpAdd = "実監督回数"
				Me.Text = HelpAdd
				Title1 = "教師,確定"
			Case 4
				IntF = True
				PrintDataF = False
				MMax = NC
				JN = NS + NB
				JNNS = NS : JNNB = NB
				IB = 1
				LenDa(0) = LenC + 1
				HelpAdd = "実授業時数"
				Me.Text = HelpAdd
				Try
					' If the end date is before the start, only the start is shown; if either date
					' fails to parse, the title stays plain.
					tDiff = DateDiff(DateInterval.Day, Date.Parse(JisuuStartDay), Date.Parse(JisuuLastDay))
					If tDiff < 0 Then
						Me.Text = Me.Text & "（" & JisuuStartDay & "～）"
					Else
						Me.Text = Me.Text & "（" & JisuuStartDay & "～" & JisuuLastDay & "）"
					End If
				Catch ex As Exception
				End Try
				Title1 = ""
		End Select
		SetDGVStyle(DataGridView1)
		With DataGridView1
			' Order matters: rows created while the template has the fixed colour keep it. With IB
			' = 4 the first 3 rows get FixedCellForeColor, then raising RowCount to MMax adds the
			' rest in the normal colour.
			If IB > 1 Then
				.RowTemplate.DefaultCellStyle.ForeColor = FixedCellForeColor
				.RowCount = IB - 1 '固定データの行数を設定
			End If
			.RowTemplate.DefaultCellStyle.ForeColor = NormalCellForeColor
			.RowCount = MMax '可変データの行数を設定
			.ColumnCount = JN 'タイトル項目数を設定
			.TopLeftHeaderCell.Value = ReadStr(Title1)
			
			' A width saved in the section wins; otherwise it is computed from the character
			' count. For example, LenDa(0) = 5 gives 10 character widths plus 2.
			.RowHeadersWidth = GetKeyInt(SectionFormData, "ColWidth0", (LenDa(0) + 5) * CharWidth + 2)
			If FormNo <> 4 Then
				For j = 1 To JN
					Title2 = ReadStr(Title1)
					.Columns(j - 1).HeaderCell.Value = Title2
					.Columns(j - 1).SortMode = DataGridViewColumnSortMode.NotSortable
					.Columns(j - 1).Width = GetKeyInt(SectionFormData, "ColWidth" & Mid$(Str(j), 2), GetCellWidth(Title2, LenDa(j) + 4))
				Next 
			Else
				For j = 1 To NS
					Title2 = SName(j)
					.Columns(j - 1).HeaderCell.Value = Title2
					.Columns(j - 1).SortMode = DataGridViewColumnSortMode.NotSortable
					.Columns(j - 1).Width = GetCellWidth(Title2, 6)
				Next 
				For j = 1 To NB
					Title2 = BName(j)
					.Columns(NS + j - 1).HeaderCell.Value = Title2
					.Columns(NS + j - 1).SortMode = DataGridViewColumnSortMode.NotSortable
					.Columns(NS + j - 1).Width = GetCellWidth(Title2, 6)
				Next 
			End If
		End With
		Me.Width = GetFormWidth(DataGridView1)
		LoadForm(Me, SectionFormData)
		ComboN = 0
		If FormNo = 1 Then
			ComboN = 8
		End If
		' The combos are created hidden and shown only while editing a cell; both events route
		' back into TextKeyReturn.
		For j = 1 To ComboN
			Combo1(j) = New System.Windows.Forms.ComboBox
			Combo1(j).Visible = False
			Combo1(j).Font = ScreenFont
			Me.Controls.Add(Combo1(j))
			AddHandler Combo1(j).KeyDown, AddressOf Combo1_KeyDown
			AddHandler Combo1(j).SelectedIndexChanged, AddressOf Combo1_SelectedIndexChanged
		Next j
		NoF = True
		KeyF = False
		' SetComboAll runs after SetData and LoadF is set last, so width changes made while
		' loading are not synced across columns.
		SetData(FormNo)
		SetComboAll()
		LoadF = True
	End Sub
	
	Friend Sub FormData_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		' The offset of 10 keeps this form's order number apart from other forms; ActiveFormDataNo
		' tells outside code which table is in front.
		SetFormOrder(FormNo + 10)
		ActiveFormDataNo = FormNo
	End Sub
	
	Friend Sub FormData_Deactivate(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Deactivate
		' Commits any open editor before the grid contents are copied back, so a half-typed value
		' is not lost when focus leaves the window.
		GetText()
		GetData(FormNo)
		ActiveFormDataNo = 0
	End Sub
	
	Private Sub SetComboAll()
		If FormNo = 1 Then
			SetCombo(Combo1(1), 2)
			SetCombo(Combo1(2), 3)
			SetCombo(Combo1(3), 1)
			SetCombo(Combo1(4), 5)
			SetCombo(Combo1(5), 8)
			SetCombo(Combo1(6), 4)
			SetCombo(Combo1(7), 11)
			SetCombo(Combo1(8), 12)
		End If
	End Sub
	
	Private Sub FormData_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		
		' Key code 112 is F1; it opens the help page named after this table's title.
		If KeyCode = 112 Then
			System.Windows.Forms.Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, HelpAdd & ".htm")
		End If
	End Sub
	
	Friend Sub FormData_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
		Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
		Dim SectionFormData As String
		Dim j As Integer
		' Mono raises FormClosing at exit also for a data window never shown, and again for one its
		' main window has disposed; neither holds anything to keep.
		If Not LoadF OrElse IsDisposed Then Exit Sub
		SectionFormData = "FormData" & Mid$(Str(FormNo), 2)
		GetText()
		' A user close is cancelled and the window hidden, so the same instance and its grid are
		' reused when shown again.
		If UnloadMode = System.Windows.Forms.CloseReason.UserClosing Then
			eventArgs.Cancel = True
			Me.Visible = False
		End If
		TextF = False
		GetData(FormNo)
		SaveForm(Me, SectionFormData)

        SetKeyInt(SectionFormData, "ColWidth0", DataGridView1.RowHeadersWidth)
		' Column widths are saved only for tables 1 to 3, matching Load, which reads saved widths
		' only for those.
		If FormNo < 4 Then
			For j = 1 To JN
                SetKeyInt(SectionFormData, "ColWidth" & Mid$(Str(j), 2), DataGridView1.Columns(j - 1).Width)
            Next j
        End If
	End Sub
	
	Private Sub FormData_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
		' Clearing LoadF makes a later FormClosing on this instance return at once.
		LoadF = False
	End Sub
	
	Private Sub DataGridView1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Enter
		DataGridView1.CurrentCell.Selected = True
	End Sub

	Private Sub DataGridView1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Leave
		DataGridView1.ClearSelection()
	End Sub

	Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
		If e.ColumnIndex >= 0 And e.RowIndex >= 0 Then
			SetText()
		End If
	End Sub

    Private Sub DataGridView1_MouseDown(ByVal sender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseDown
        Dim Button As System.Windows.Forms.MouseButtons = eventArgs.Button
        Dim X As Integer = eventArgs.X
        Dim Y As Integer = eventArgs.Y
        ' These locals shadow the class fields IP and JP, so a right-click does not move the
        ' editor position GetText writes to.
        Dim IP, JP, IP1, JP1 As Integer
        With DataGridView1
            ' A press left of the row headers' edge selects whole rows; a press in the header band
            ' selects whole columns, and at least the current cell is kept selected.
            If X < .RowHeadersWidth Then
                .SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
            ElseIf Y < .ColumnHeadersHeight Then
                .SelectionMode = DataGridViewSelectionMode.ColumnHeaderSelect
                If .GetCellCount(DataGridViewElementStates.Selected) = 0 Then
                    .CurrentCell.Selected = True
                End If
            End If
            If Button = System.Windows.Forms.MouseButtons.Left Then
                GetText()
                ' Only Ctrl alone, not Ctrl combined with other modifiers, clears the selection.
                If System.Windows.Forms.Control.ModifierKeys = System.Windows.Forms.Keys.Control Then
                    .ClearSelection()
                End If
            ElseIf Button = System.Windows.Forms.MouseButtons.Right Then
                GetText()
                SetCellPos(DataGridView1, X, Y)
                ' When SetCellPos leaves OkF False, no menu is shown.
                If Not OkF Then Exit Sub
                Me.Activate()
                DataGridView1.Select()
                GetSelectCells(DataGridView1, IP, JP, IP1, JP1)
                ' Every edit item starts disabled and is enabled only where the selection allows
                ' it, so no stale state carries over between menus.
                pumCut.Enabled = False
                pumCopy.Enabled = False
                pumAppend.Enabled = False
                pumPaste.Enabled = False
                pumDuplicate.Enabled = False
                pumDelete.Enabled = False
                pumLineCut.Enabled = False
                pumLinePaste.Enabled = False
                pumLineOrder.Enabled = False
                pumLineInsert.Enabled = False
                pumLineDelete.Enabled = False
                pumEditSepa2.Visible = False
                pumMakeKoma.Visible = False
                ' IP and IP1 are the first and last selected rows. A selection starting at or
                ' below IB allows full editing; paste needs clipboard text, duplicate needs more
                ' than one row, and line commands need whole rows.
                If IP >= IB Then
                    pumCut.Enabled = True
                    pumCopy.Enabled = True
                    pumDelete.Enabled = True
                    If Len(My.Computer.Clipboard.GetText()) > 0 Then
                        pumAppend.Enabled = True
                        pumPaste.Enabled = True
                    End If
                    If IP < IP1 Then
                        pumDuplicate.Enabled = True
                    End If
                    If CheckSelectRow(DataGridView1) Then
                        pumLineCut.Enabled = True
                        pumLineInsert.Enabled = True
                        pumLineDelete.Enabled = True
                        If Len(My.Computer.Clipboard.GetText()) > 0 Then
                            pumLinePaste.Enabled = True
                            pumLineOrder.Enabled = True
                        End If
                    End If
                Else
                    pumCopy.Enabled = True
                    If Len(My.Computer.Clipboard.GetText()) > 0 Then
                        pumAppend.Enabled = True
                    End If
                    If FormNo = 1 Then
                        ' For table 1, the extra items appear only when the whole selection lies
                        ' in the fixed rows.
                        If IP1 < IB Then
                            pumEditSepa2.Visible = True
                            pumMakeKoma.Visible = True
                        End If
                    End If
                End If
                ContextMenuStrip1.Show(DataGridView1, New Point(X, Y))
            End If
        End With
    End Sub

	Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
		Dim KeyCode As Short = e.KeyCode

		If KeyCode = System.Windows.Forms.Keys.Return Then
			If CurrentCellDisplayed(DataGridView1) Then
				SetText()
			End If
			' Stops the grid's own Enter handling from moving the current cell down after the
			' editor opens.
			e.SuppressKeyPress = True
		End If
	End Sub

	Private Sub DataGridView1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataGridView1.KeyPress
		Dim KeyAscii As Short = Asc(e.KeyChar)
		' Printable characters open the editor with that character as its starting text.
		If KeyAscii > 31 Then
			If CurrentCellDisplayed(DataGridView1) Then
				SetText(KeyAscii)
			End If
		End If
	End Sub

    Private Sub DataGridView1_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGridView1.Scroll
        ' The floating editor does not scroll with the grid, so any open edit is committed first.
        GetText()
        DataGridView1.Select()
    End Sub

    Private Sub DataGridView1_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles DataGridView1.ColumnWidthChanged
        Dim A As Integer = e.Column.Width
        Dim I1, I2 As Integer
        Dim i As Integer = e.Column.Index + 1
        If Not LoadF Then Exit Sub
        With DataGridView1
            If .Columns(i - 1).Selected Then
                GetSelectColumns(DataGridView1, I1, I2)
                ' Resizing one column of a selected range gives every selected column the same
                ' width. The handler is removed during the loop so these changes do not re-enter
                ' it.
                If i >= I1 And i <= I2 Then
                    RemoveHandler .ColumnWidthChanged, AddressOf DataGridView1_ColumnWidthChanged
                    For i = I1 To I2
                        .Columns(i - 1).Width = A
                    Next
                    AddHandler .ColumnWidthChanged, AddressOf DataGridView1_ColumnWidthChanged
                End If
            End If
        End With
    End Sub

	Private Sub Text1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		Select Case KeyCode
			Case System.Windows.Forms.Keys.Enter
				TextKeyReturn()
				eventArgs.SuppressKeyPress = True
			Case System.Windows.Forms.Keys.Escape
				' Clearing TextF before hiding the box makes the next GetText do nothing, so the
				' typed text is dropped and the cell keeps its value.
				TextF = False
				If BoxStyle = 1 Then
					TextBoxA.Visible = False
				Else
					ComboBoxA.Visible = False
				End If
				eventArgs.SuppressKeyPress = True
		End Select
	End Sub
	
	Private Sub Combo1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs)
		Dim KeyCode As Short = eventArgs.KeyCode

		Select Case KeyCode
			Case System.Windows.Forms.Keys.Enter
				TextKeyReturn()
				eventArgs.SuppressKeyPress = True
		    Case System.Windows.Forms.Keys.Up, System.Windows.Forms.Keys.Down
		        KeyF = True
		    Case System.Windows.Forms.Keys.Escape
		        TextF = False
		        If BoxStyle = 1 Then
		            TextBoxA.Visible = False
		        Else
		            ComboBoxA.Visible = False
		        End If
		        eventArgs.SuppressKeyPress = True
		End Select
	End Sub
	
	Private Sub Combo1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		' A change made by a mouse pick commits and moves on; one made with the arrow keys only
		' clears KeyF, so browsing the list commits nothing.
		If Not KeyF Then
			TextKeyReturn()
		Else
			KeyF = False
		End If
	End Sub
	
	Private Sub TextKeyReturn()
		GetText()
		' Direction 1 moves right and wraps to column 1 of the next row; for example, with JN = 8,
		' IP = 5 and JP = 8 the next cell is row 6, column 1. Direction 2 moves down. Direction 3
		' and the last row stop without opening a new editor.
		Select Case KeyDirection
			Case 1
				If JP < JN Then
					JP = JP + 1
				Else
					If IP < MMax Then
						IP = IP + 1
						JP = 1
					Else
						Exit Sub
					End If
				End If
			Case 2
				If IP < MMax Then
					IP = IP + 1
				Else
					Exit Sub
				End If
			Case 3
				Exit Sub
		End Select
		DataGridView1.CurrentCell = DataGridView1.Rows(IP - 1).Cells(JP - 1)
		SetText()
	End Sub

	Private Sub SetText(Optional ByVal KeyA As Integer = 0)
		Dim s As String
		Dim r As Rectangle
		' Held True while the combo's text is set so the resulting selection change is not taken
		' as a commit; released at the end.
		KeyF = True
		IP = DataGridView1.CurrentCell.RowIndex + 1
		JP = DataGridView1.CurrentCell.ColumnIndex + 1
		If IP < IB Then Exit Sub
		TextBoxA = Text1
		BoxStyle = 1
		If FormNo = 1 Then
			ComboBoxA = Combo1(JP)
			BoxStyle = 2
		End If
		' The rectangle is relative to the grid, so the grid's Left and Top are added to place the
		' box over the cell on the form.
		r = DataGridView1.GetCellDisplayRectangle(JP - 1, IP - 1, False)
		If BoxStyle = 1 Then
            TextBoxA.SetBounds(DataGridView1.Left + r.Left, DataGridView1.Top + r.Top, r.Width, r.Height)
            If KeyA = 0 Then
				' Opening with no key shows the cell's value fully selected; opening from a key
				' replaces it with that character and puts the caret after it.
				s = DataGridView1.CurrentCell.Value
				TextBoxA.Text = s
				TextBoxA.SelectionStart = 0
				TextBoxA.SelectionLength = Len(s)
				TextBoxA.Visible = True
				TextBoxA.Select()
			Else
				TextBoxA.Visible = True
				TextBoxA.Select()
				TextBoxA.Text = Chr(KeyA)
				TextBoxA.SelectionStart = 1
				TextBoxA.SelectionLength = 0
			End If
			TextBoxA.BringToFront()
		Else
			ComboBoxA.SetBounds(DataGridView1.Left + r.Left, DataGridView1.Top + r.Top, r.Width, r.Height)
			If KeyA = 0 Then
				s = DataGridView1.CurrentCell.Value
				' A blank cell leaves the combo's text as it was; the list is dropped open for
				' picking.
				If s > "" Then ComboBoxA.Text = s
				ComboBoxA.DroppedDown = True
				ComboBoxA.Visible = True
				ComboBoxA.Select()
			Else
				ComboBoxA.Visible = True
				ComboBoxA.Select()
				ComboBoxA.Text = Chr(KeyA)
				ComboBoxA.SelectionStart = 1
				ComboBoxA.SelectionLength = 0
			End If
			ComboBoxA.BringToFront()
		End If
		TextF = True
		KeyF = False
	End Sub

	Public Sub GetText()
		Dim E0, e As String
		Dim cell As DataGridViewCell
		' Does nothing when no editor is open, so callers may call it freely.
		If Not TextF Then Exit Sub
		If BoxStyle = 1 Then
			e = TextBoxA.Text
		Else
			e = ComboBoxA.Text
		End If
		cell = DataGridView1.Rows(IP - 1).Cells(JP - 1)
		E0 = cell.Value
		' The cell is written and SetDo is called with the old and new text only when the text
		' changed; either way the editor is hidden and focus returns to the grid.
		If E0 <> e Then
            If IntF Then
                If IVal(e) <= 0 Then
                    e = ""
                End If
            End If
			cell.Value = e
            SetDo(1, FormNo, IP, JP, IP, JP, E0, e, False)
        End If
		TextF = False
		If BoxStyle = 1 Then
			TextBoxA.Visible = False
		Else
            ComboBoxA.Visible = False
        End If
		DataGridView1.Select()
	End Sub
	
	Private Sub PopUpMenuEdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pumDelete.Click, pumPaste.Click, pumDuplicate.Click, pumCut.Click, pumCopy.Click, pumAppend.Click, pumEditSepa1.Click, pumMakeKoma.Click, pumLineOrder.Click, pumLineInsert.Click, pumLineDelete.Click, pumLinePaste.Click, pumLineCut.Click
		' Each menu item's Tag holds the integer that EditDo uses to choose its operation, so all
		' of them share this one handler.
		Dim Index As Integer = CInt(CType(eventSender, ToolStripMenuItem).Tag)
		EditDo((Index))
	End Sub
End Class
