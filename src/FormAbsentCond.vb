' Edits a deadline choice (0–7 days or two weeks) and up to ten reason strings, shown in a
' one-column grid. Load copies the shared LimitDay and Reason(1..10) into the controls. Cells are
' edited through the Text1 overlay box, which SetText places over the current cell and GetText
' writes back. OK requires the filled reasons to form an unbroken run from row 1, then stores
' LimitDay, NReason and Reason and calls SaveIniA. Cancel leaves the shared values untouched, and
' closing saves the layout and row-header width either way.
Option Strict Off
Option Explicit On
Friend Class FormAbsentCond
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' IP and JP are the 1-based row and column of the cell being edited, and GetText writes back
	''' to that position.
	''' </summary>
	Private IP, JP As Integer
	Private TextObj As TextBox
	''' <summary>
	''' TextF is true while the overlay box holds text not yet written back; KeyF is set only for
	''' the duration of SetText.
	''' </summary>
	Private TextF, KeyF As Boolean
	
	
	Private Sub FormAbsentCond_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim I As Integer
		LoadForm(Me, Nothing)
		With cmbLimit
			.Items.Clear()
			For I = 0 To 7
				.Items.Add(CStr(I) & "日")
			Next 
			.Items.Add("2週")
			' The list index is the stored value: indexes 0 to 7 are day counts and 8 is the
			' two-week entry, so LimitDay must be in 0 to 8.
			.SelectedIndex = LimitDay
		End With
		
		SetDGVStyle(DataGridView1)
		With DataGridView1
			.RowCount = 10
			.ColumnCount = 1
			' The default width fits eight characters plus 2 pixels, and any width the user sets
			' is saved back on close.
			.RowHeadersWidth = GetKeyInt(Name, "ColWidth0", 8 * CharWidth + 2)
			.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
			.TopLeftHeaderCell.Value = "NO"
			.Columns(0).HeaderCell.Value = "事由"
			For I = 1 To 10
				.Rows(I - 1).HeaderCell.Value = CStr(I)
				.Rows(I - 1).Cells(0).Value = Reason(I)
			Next 
			.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
			.CurrentCell = .Rows(0).Cells(0)
		End With
		DataGridView1.ClearSelection()
		
		IP = 1
		cmbLimit.Select()
	End Sub
	
	Private Sub FormAbsentCond_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		Dim KeyCode As System.Windows.Forms.Keys = eventArgs.KeyCode
		Select Case KeyCode
			Case System.Windows.Forms.Keys.F1
				Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, "不在届.htm#cond")
		End Select
	End Sub
	
	Private Sub FormAbsentCond_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		Call SaveForm(Me, Nothing)
		SetKeyInt(Name, "ColWidth0", DataGridView1.RowHeadersWidth)
	End Sub
	
	
	
	Private Sub DataGridView1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Enter
		DataGridView1.CurrentCell.Selected = True
	End Sub
	
	Private Sub DataGridView1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.LostFocus
		DataGridView1.ClearSelection()
	End Sub
	
	Private Sub DataGridView1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGridView1.Click
		IP = DataGridView1.CurrentCell.RowIndex + 1
	End Sub
	Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
		' Header cells report an index of -1, so double-clicking a header starts no edit.
		If e.ColumnIndex >= 0 And e.RowIndex >= 0 Then
			SetText(0)
		End If
	End Sub
	Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
		If e.KeyCode = Keys.Enter Then
			If CurrentCellDisplayed(DataGridView1) Then
				SetText()
			End If
			' Enter is swallowed even when no edit starts, which stops the grid from moving to the
			' next row.
			e.SuppressKeyPress = True
		End If
	End Sub
	
	Private Sub Text1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
		Dim KeyCode As System.Windows.Forms.Keys = eventArgs.KeyCode
		Select Case KeyCode
			Case System.Windows.Forms.Keys.Enter
				Call GetText()
				eventArgs.SuppressKeyPress = True
				
			Case System.Windows.Forms.Keys.Escape
				TextF = False
				DataGridView1.Select()
				TextObj.Visible = False
				eventArgs.SuppressKeyPress = True
		End Select
	End Sub
	
	Private Sub Text1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text1.Leave
		' Leaving the box commits the text just as Enter does; Escape clears TextF first, so the
		' Leave that follows writes nothing.
		Call GetText()
	End Sub
	
	Private Sub SetText(Optional ByVal KeyA As Integer = 0)
		Dim Sbuf As String
		Dim Rect As Rectangle
		
		KeyF = True
		IP = DataGridView1.CurrentCell.RowIndex + 1
		JP = DataGridView1.CurrentCell.ColumnIndex + 1
		TextObj = Text1
		
		' The cell rectangle is relative to the grid, so the grid's Left and Top are added to
		' place the box in the coordinates of the grid's container.
		Rect = DataGridView1.GetCellDisplayRectangle(JP - 1, IP - 1, False)
		With Rect
			TextObj.SetBounds(DataGridView1.Left + Rect.Left, DataGridView1.Top + Rect.Top, Rect.Width, Rect.Height)
		End With
		
		' With 0, the box opens with the cell's text fully selected; otherwise it starts with that
		' one typed character and the caret after it.
		If KeyA = 0 Then
			Sbuf = CStr(DataGridView1.CurrentCell.Value)
			TextObj.Text = Sbuf

			TextObj.SelectionStart = 0
			TextObj.SelectionLength = Len(Sbuf)
			TextObj.Visible = True
			TextObj.Select()
		Else
			TextObj.Visible = True
			TextObj.Select()
			TextObj.Text = CStr(Chr(KeyA))
			TextObj.SelectionStart = 1
			TextObj.SelectionLength = 0
		End If
		TextObj.BringToFront()
		TextF = True
		KeyF = False
	End Sub
	
	Sub GetText()
		If TextF = False Then Exit Sub
		DataGridView1.Rows(IP - 1).Cells(JP - 1).Value = TextObj.Text
		TextF = False
		TextObj.Visible = False
		DataGridView1.Select()
	End Sub
	
	Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
		Dim I, EP, NR As Integer
		Dim SR(10) As String
		
		NR = 0
		EP = 10
		With DataGridView1
			' Rows are scanned from the bottom, so NR counts the filled rows and EP ends as the
			' number of filled rows before the first empty one. For example, with rows 1, 2 and 4
			' filled, NR is 3 and EP is 2, so NR > EP and focus moves to row index 2, the gap.
			For I = 10 To 1 Step -1
				SR(I) = CStr(.Rows(I - 1).Cells(0).Value)
				If Len(SR(I)) > 0 Then
					NR = NR + 1
				Else
					EP = I - 1
				End If
			Next 
		End With
		If NR = 0 Then
			MsgOkE("事由は１個以上必要です。")
			DataGridView1.CurrentCell = DataGridView1.Rows(0).Cells(0)
			DataGridView1.Select()
			Exit Sub
		ElseIf NR > EP Then 
			MsgOkE("事由に空欄があります。")
			DataGridView1.CurrentCell = DataGridView1.Rows(EP).Cells(0)
			DataGridView1.Select()
			Exit Sub
		End If
		
		' The shared values change only after both checks pass; SR(0) is never filled and
		' Reason(0) is not copied.
		LimitDay = cmbLimit.SelectedIndex
		NReason = NR
		For I = 1 To 10
			Reason(I) = SR(I)
		Next 
		
		SaveIniA()
		Close()
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
		Close()
	End Sub
End Class
