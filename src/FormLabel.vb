' Shows one numbered list of names in a grid, chosen by LabelNo (1 teachers, 2 classes, 3 special
' rooms), and lets the user reorder it. Rows follow the order arrays TNo, CNo or FNo. A right
' click collects the selected rows and opens a context menu. Its move command starts a move mode
' that the next click or Enter finishes and that Escape, a right click or leaving the form
' cancels. A move rewrites the order and separator arrays together, rebuilds the matching position
' map and redraws the list.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Friend Class FormLabel
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Must be set before the form loads, since Load, the menus and the move all branch on it.
	''' </summary>
	Public LabelNo As Integer
	''' <summary>
	''' True from the end of Load until FormClosed, so closing saves the layout only for a form that
	''' was really loaded.
	''' </summary>
	Public LoadF As Boolean
	''' <summary>
	''' True while waiting for the user to pick a move target.
	''' </summary>
	Public MoveF As Boolean

	''' <summary>
	''' NE is the row count, taken at load from NT, NC or NF, and MoveLabelP shifts entries only up
	''' to it.
	''' </summary>
	Dim L, I1, I2, NE As Integer

	Private Sub FormLabel_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim P As String
		Dim I1 As Integer
		Dim T As String = ""

		' Str puts a leading space before a positive number, so Mid from 2 keeps only the digits,
		' giving keys such as "FormLabel1".
		P = "FormLabel" & Mid(Str(LabelNo), 2)

		DataGridView1.Font = ScreenFont
		Select Case LabelNo
			Case 1
				NE = NT
				T = "教師"
			Case 2
				NE = NC
				T = "クラス"
			Case 3
				NE = NF
				T = "特別教室"
		End Select
		Text = T & "名"

		Call SetDGVStyle(DataGridView1)
		With DataGridView1
			.RowCount = NE
			.ColumnCount = 1
			.TopLeftHeaderCell.Value = " NO"
			' Stored widths win, and the character-width defaults apply only when none is stored.
			.RowHeadersWidth = GetKeyInt(P, "ColWidth0", (8 * CharWidth + 2))
			.Columns(0).HeaderCell.Value = T
			.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
			.Columns(0).Width = GetKeyInt(P, "ColWidth1", (12 * CharWidth))
			For I1 = 1 To NE
				.Rows(I1 - 1).HeaderCell.Value = I1.ToString()
			Next 
		End With

		Width = GetFormWidth(DataGridView1)
		Call LoadForm(Me, P)

		' Names are filled only after the rows and their 1-based headers exist.
		DisplayLabel()

		LoadF = True
	End Sub

    Private Sub FormLabel_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Passes 8, 9 or 10 for the three lists.
        SetFormOrder(LabelNo + 7)
        ActiveFormLabelNo = LabelNo
    End Sub

	Private Sub FormLabel_Deactivate(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Deactivate
		' Leaving the form cancels a pending move so the extra target row does not stay.
		EndMove()
		ActiveFormLabelNo = 0
	End Sub

	Private Sub FormLabel_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
			' The help topic is built from the window title, for example the teacher list opens
			' "教師名の表示.htm".
			System.Windows.Forms.Help.ShowHelp(FormMain, HelpFile, System.Windows.Forms.HelpNavigator.Topic, Text & "の表示.htm")
		End If
	End Sub

	Friend Sub FormLabel_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		Dim P As String
		' Mono closes at exit also an MDI child never shown, which holds no place to keep.
		If Not LoadF Then Exit Sub

		P = "FormLabel" & Mid(Str(LabelNo), 2)
		Call SaveForm(Me, P)
		LoadF = False
	End Sub

    Private Sub DataGridView1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Enter
        ' Selection is highlighted only while the grid has focus, and Leave clears it.
        DataGridView1.CurrentCell.Selected = True
    End Sub

    Private Sub DataGridView1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Leave
        DataGridView1.ClearSelection()
    End Sub

    Private Sub DataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        If MoveF Then
            MoveLabel()
            EndMove()
        End If
    End Sub

    Private Sub DataGridView1_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGridView1.DoubleClick
        DisplayTable()
    End Sub

    Private Sub DataGridView1_MouseDown(ByVal sender As Object, ByVal EventArgs As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseDown
        Dim X As Integer = EventArgs.X
        Dim Y As Integer = EventArgs.Y

        If Not MoveF Then
            If EventArgs.Button = System.Windows.Forms.MouseButtons.Right Then
                Me.Activate()
                DataGridView1.Select()       '全てのセルを選択状態にしておく
                GetSelectedRows()
                ' Teacher and class lists get the group commands, only teachers get the absence
                ' and supervision items, and special rooms keep just the suppress pair.
                If LabelNo < 3 Then
                    pumGPopUp.Visible = True
                    pumGFix.Visible = True
                    pumGNonFix.Visible = True
                    pumGFlex.Visible = True
                    pumGNonFlex.Visible = True
                    pumGSuppress.Visible = True
                    pumGNonSuppress.Visible = True
                    If LabelNo = 1 Then
                        pumGFuzai.Visible = True
                        pumGNonFuzai.Visible = True
                        pumGNonKantoku.Visible = True
                        If NT = 0 Then pumDisplayTable.Enabled = False
                    Else
                        pumGFuzai.Visible = False
                        pumGNonFuzai.Visible = False
                        pumGNonKantoku.Visible = False
                        If NC = 0 Then pumDisplayTable.Enabled = False
                    End If
                Else
                    pumGPopUp.Visible = False
                    pumGFix.Visible = False
                    pumGNonFix.Visible = False
                    pumGFlex.Visible = False
                    pumGNonFlex.Visible = False
                    pumGSuppress.Visible = True
                    pumGNonSuppress.Visible = True
                    pumGFuzai.Visible = False
                    pumGNonFuzai.Visible = False
                    pumGNonKantoku.Visible = False
                    If NF = 0 Then pumDisplayTable.Enabled = False
                End If
                ' The table view opens for one entry, so it is offered only when exactly one row
                ' is selected.
                If LabelSelectedN = 1 Then
                    pumDisplayTable.Enabled = True
                Else
                    pumDisplayTable.Enabled = False
                End If

                ' Moving needs a contiguous block: rows 2, 3 and 4 give 3 = 4 - 2 + 1, but rows 2
                ' and 4 give 2 against 3.
                If LabelSelectedN = PB - PA + 1 Then
                    pumMoveLabel.Enabled = True
                Else
                    pumMoveLabel.Enabled = False
                End If

                ContextMenuStrip1.Show(DataGridView1, New System.Drawing.Point(X, Y))
            End If
        Else
            Select Case EventArgs.Button
                Case System.Windows.Forms.MouseButtons.Right
                    EndMove()
            End Select
        End If
    End Sub

    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        If Not MoveF Then
            If e.KeyCode = Keys.Enter Then
                DisplayTable()
                e.SuppressKeyPress = True
            End If
        Else
            Select Case e.KeyCode
                Case Keys.Enter
                    MoveLabel()
                    EndMove()
                    e.SuppressKeyPress = True
                Case Keys.Escape
                    EndMove()
                    e.SuppressKeyPress = True
            End Select
        End If
    End Sub

    Private Sub GetSelectedRows()
        Dim I1 As Integer

        With DataGridView1
            LabelSelectedN = 0
            ' Rows are scanned top to bottom, so LabelSelectedNo is ascending and 1-based, PA is
            ' the first selected row and PB the last.
            For I1 = 1 To NE
                If .Rows(I1 - 1).Cells(0).Selected Then
                    LabelSelectedN = LabelSelectedN + 1
                    LabelSelectedNo(LabelSelectedN) = I1
                End If
            Next
            PA = LabelSelectedNo(1)
            PB = LabelSelectedNo(LabelSelectedN)
        End With
    End Sub

	Public Sub PopUpMenuLabel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pumDisplayTable.Click
		DisplayTable()
	End Sub

	Private Sub DisplayLabel()
		Dim I1 As Integer

		With DataGridView1
			Select Case LabelNo
				Case 1
					For I1 = 1 To NE
						.Rows(I1 - 1).Cells(0).Value = TName(TNo(I1))
					Next 
				Case 2
					For I1 = 1 To NE
						.Rows(I1 - 1).Cells(0).Value = CName(CNo(I1))
					Next 
				Case 3
					For I1 = 1 To NE
						.Rows(I1 - 1).Cells(0).Value = FName(FNo(I1))
					Next 
			End Select
		End With
	End Sub

	Public Sub DisplayTable()
		Dim I1 As Integer

		' Grid rows are 0-based and list positions 1-based.
		I1 = DataGridView1.CurrentCell.RowIndex + 1
		Select Case LabelNo
			Case 1
				' An open edit form just jumps its combo box to the entry, otherwise the position
				' is stored in PosT, PosC or PosF before showing it.
				If FormModifyT.LoadF Then
					FormModifyT.Combo1.SelectedIndex = I1 - 1
				Else
                    PosT = I1
                    FormModifyT.Show()
				End If
			Case 2
				If FormModifyC.LoadF Then
                    FormModifyC.Combo1.SelectedIndex = I1 - 1
				Else
                    PosC = I1
                    FormModifyC.Show()
				End If
			Case 3
                If FormModifyF.LoadF Then
                    FormModifyF.Combo1.SelectedIndex = I1 - 1
                Else
                    PosF = I1
                    FormModifyF.Show()
                End If
        End Select
    End Sub

	Private Sub pumGroup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pumGFix.Click, pumGFlex.Click, pumGNonFix.Click, pumGNonFlex.Click, pumGPopUp.Click, pumGSuppress.Click, pumGNonSuppress.Click, pumGFuzai.Click, pumGNonFuzai.Click, pumGNonKantoku.Click
        ' All group items share this handler, and each item's Tag selects the action passed to
        ' MenuGDo.
        Dim Tag As Integer = CInt(CType(eventSender, System.Windows.Forms.ToolStripMenuItem).Tag)
		MenuGDo(Tag)
	End Sub

	Public Sub pumMoveLabel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pumMoveLabel.Click
		' The extra empty row lets the user pick position NE + 1, which moves the block to the
		' end, and EndMove removes it again.
		DataGridView1.RowCount = DataGridView1.RowCount + 1
		SetMess("移動先を指定してください。")
        MoveF = True
	End Sub

	Private Sub MoveLabel()
		Dim I As Integer
		Dim Pos(300) As Integer

		I = DataGridView1.CurrentCell.RowIndex + 1
		If PA > PB Then Swap(PA, PB)
		' A target inside the selected block would leave the order unchanged, so nothing is done.
		If (PA <= I) And (I <= PB) Then Exit Sub

        Call DoMoveLabel(PA, PB, I)

		Call ResetDo()
	End Sub

    Public Sub DoMoveLabel(ByVal PA As Integer, ByVal PB As Integer, ByVal I As Integer)
        Dim J As Integer

        Select Case LabelNo
            Case 1
                MoveLabelP(PA, PB, I, TNo, TSepa)
                ' TNo maps position to teacher and TP maps back, so TP is rebuilt after every
                ' reorder to stay its inverse.
                For J = 1 To NT
                    TP(TNo(J)) = J
                Next
                ' Only the teacher case calls ResetFormData(3).
                Call ResetFormData(3)
            Case 2
                MoveLabelP(PA, PB, I, CNo, CSepa)
                For J = 1 To NC
                    CP(CNo(J)) = J
                Next
            Case 3
                MoveLabelP(PA, PB, I, FNo, FSepa)
                For J = 1 To NF
                    FP(FNo(J)) = J
                Next
        End Select

        If LoadF Then DisplayLabel()
        Call RefreshFormM()

        ' Marks the base data as changed after the reorder.
        ChangedBaseDataF = True
    End Sub

	Private Sub MoveLabelP(ByVal PA As Integer, ByVal PB As Integer, ByVal I As Integer, ByRef LA() As Integer, ByRef LB() As Integer)
		Dim I1, I2, PAB(300), PBA(300), D As Integer

		D = PB - PA + 1
		For I1 = PA To PB
			PAB(I1) = LA(I1)
			PBA(I1) = LB(I1)
		Next

		I2 = PA
		' Entries after the block slide up by D, closing its gap.
		For I1 = PB + 1 To NE
			LA(I2) = LA(I1)
			LB(I2) = LB(I1)
			I2 = I2 + 1
		Next

		' After the gap is closed, a target below the block lies D places higher.
		If I > PB Then I = I - D
		I2 = NE
		' Walks downward so no entry is overwritten before it is copied, opening D slots at I.
		For I1 = NE - D To I Step -1
			LA(I2) = LA(I1)
			LB(I2) = LB(I1)
			I2 = I2 - 1
		Next

		I2 = I
		For I1 = PA To PB
			LA(I2) = PAB(I1)
			LB(I2) = PBA(I1)
			I2 = I2 + 1
		Next
	End Sub

	Public Sub EndMove()
		If MoveF Then
			' Drops the extra target row added by pumMoveLabel_Click.
			DataGridView1.RowCount = NE
			ClearMess()
			MoveF = False
		End If
    End Sub

  End Class
