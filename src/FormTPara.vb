' Grid form for editing three numeric settings per teacher: daily hours, consecutive hours and a
' lunch-continuation addition. SetData fills one row per teacher from TPara, and GetData writes
' the rows back only when OK is pressed. Cell editing goes through the overlay text box Text1:
' SetText opens it over the current cell, and GetText writes its text back into the cell saved in
' IP/JP. Clipboard commands run through EditDo, and column widths are kept per form name between
' sessions.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Friend Class FormTPara
	Inherits System.Windows.Forms.Form
	
	'教師別時数設定
	
	Const KeyDirection As Integer = 1 'データ入力後の移動方向
	
	Dim JN As Integer 'データ列数
	Dim MMax As Integer
	''' <summary>
	''' Set only at the end of Load, so width changes made while building the columns are not spread
	''' across selected columns.
	''' </summary>
	Dim LoadF As Boolean
	''' <summary>
	''' While true, the cell at IP/JP has uncommitted text in Text1, and grid shortcuts such as
	''' Ctrl+C and Delete are ignored.
	''' </summary>
	Dim TextF As Boolean 'テキスト入力中
	''' <summary>
	''' IP and JP are 1-based and are fixed when editing starts, so GetText writes to that cell even
	''' if the current cell has moved since.
	''' </summary>
	Dim IP As Integer 'セル行カウンタ
	Dim JP As Integer 'セル列カウンタ

    Private Sub FormTPara_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim FName As String = Me.Name
        Dim I, LenG(14) As Integer
        Dim S As String = ""

        DataGridView1.Font = ScreenFont
        Text1.Font = ScreenFont

        ' One grid row per teacher; GetData and SetData loop over the same count NT.
        MMax = NT 'データ行数
        JN = 3 'データ列数

        ' The row header is sized from LenT, and each data column from a base of two characters.
        LenG(0) = LenT
        LenG(1) = 2
        LenG(2) = 2
        S = "１日時数,連続時数,昼連加算"

        Call SetDGVStyle(DataGridView1)
        With DataGridView1
            '行の初期設定
            .RowTemplate.DefaultCellStyle.ForeColor = Color.Black '文字色
            .RowCount = MMax '行数（表示行数）
            '●列の初期設定
            .ColumnCount = JN '列数（表示列数）
            '各列見出しセルに文字を代入
            .TopLeftHeaderCell.Value = "教師"
            ' Saved widths take priority. The default row header width is (LenT + 5) character
            ' widths plus 2 pixels.
            .RowHeadersWidth = GetKeyInt(FName, "ColWidth0", (LenG(0) + 5) * CharWidth + 2)
            Dim WorkStr As String
            For I = 1 To JN
                ' ReadStr is called once per column, and the item it returns becomes that column's
                ' header text.
                WorkStr = ReadStr(S)
                .Columns(I - 1).HeaderCell.Value = WorkStr
                .Columns(I - 1).SortMode = DataGridViewColumnSortMode.NotSortable
                ' Str puts a leading space before positive numbers, and Mid from position 2
                ' removes it. For example, I = 1 gives " 1", then "1", so the key is "ColWidth1".
                ' The default width fits the header or LenG(I) + 4 characters.
                .Columns(I - 1).Width = GetKeyInt(FName, "ColWidth" & Mid(Str(I), 2), GetCellWidth(WorkStr, LenG(I) + 4))
            Next
            .ClearSelection() 'カレントセルの反転表示を解除
            .CurrentCell = .Rows(0).Cells(0)
        End With

        Me.Width = GetFormWidth(DataGridView1)
        ' The width is computed from the grid before LoadForm runs, so a saved form size can still
        ' override it.
        Call LoadForm(CType(Me, System.Windows.Forms.Form), FName)

        Call SetData()

        DataGridView1.Select()

        LoadF = True
    End Sub

    Private Sub FormTPara_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim KeyCode As Integer = eventArgs.KeyCode

        If KeyCode = System.Windows.Forms.Keys.F1 Then
            Call System.Windows.Forms.Help.ShowHelp(Me, HelpFile, System.Windows.Forms.HelpNavigator.Topic, "割付条件の設定.htm#TPara")
        End If
    End Sub

    Private Sub FormTPara_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim FName As String = Me.Name

        ' The keys written here match the ones read in Load, so the widths come back the next time
        ' the form opens.
        Call SaveForm(Me, FName)
        Call SetKeyInt(FName, "ColWidth0", DataGridView1.RowHeadersWidth)
        Dim I As Integer
        For I = 1 To JN
            Call SetKeyInt(FName, "ColWidth" & Mid(Str(I), 2), DataGridView1.Columns(I - 1).Width)
        Next
    End Sub

    Private Sub FormTPara_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        LoadF = False
    End Sub

    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        ' Any open edit is committed before GetData, or the last typed value would be lost. OkF is
        ' set only on this path, after Close.
        Call GetText()
        TextF = False
        Call GetData()
        Me.Close()
        OkF = True
    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub DataGridView1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Enter
        DataGridView1.CurrentCell.Selected = True
    End Sub

    Private Sub DataGridView1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Leave
        DataGridView1.ClearSelection() 'カレントセルの反転表示を解除
    End Sub

    Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        ' Negative indexes are header cells, and double-clicking them must not open the editor.
        If e.ColumnIndex >= 0 And e.RowIndex >= 0 Then
            Call SetText()
        End If
    End Sub

    Private Sub DataGridView1_MouseDown(ByVal sender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseDown
        Dim X As Integer = eventArgs.X
        Dim Y As Integer = eventArgs.Y

        ' A press left of the row headers' right edge switches to row selection, and a press in
        ' the column header band switches to column selection. In that case the current cell is
        ' kept selected so a selection always exists.
        If X < DataGridView1.RowHeadersWidth Then
            DataGridView1.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
        ElseIf Y < DataGridView1.ColumnHeadersHeight Then
            DataGridView1.SelectionMode = DataGridViewSelectionMode.ColumnHeaderSelect
            If DataGridView1.GetCellCount(DataGridViewElementStates.Selected) = 0 Then
                DataGridView1.CurrentCell.Selected = True
            End If
        End If

        Select Case eventArgs.Button
            Case System.Windows.Forms.MouseButtons.Left
                ' Clicking elsewhere commits any open edit first; with Ctrl held, the existing
                ' selection is cleared.
                Call GetText()
                If System.Windows.Forms.Control.ModifierKeys = System.Windows.Forms.Keys.Control Then
                    DataGridView1.ClearSelection() 'カレントセルの反転表示を解除
                End If
            Case System.Windows.Forms.MouseButtons.Right
                Call GetText()
                ' A right click first moves the current cell to the click point. The menu is shown
                ' only when OkF is true afterwards, with Paste enabled only when the clipboard
                ' holds text.
                Call SetCellPos(DataGridView1, X, Y)
                If Not OkF Then Exit Sub
                Call Me.Activate()
                DataGridView1.Select()
                Dim ACol As Integer, ARow As Integer, ECol As Integer, ERow As Integer
                Call GetSelectCells(DataGridView1, ACol, ARow, ECol, ERow)
                If Len(My.Computer.Clipboard.GetText()) > 0 Then
                    pumPaste.Enabled = True
                Else
                    pumPaste.Enabled = False
                End If
                ContextMenuStrip1.Show(DataGridView1, New Point(X, Y))
        End Select
    End Sub

    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        Dim KeyCode As System.Windows.Forms.Keys = e.KeyCode

        ' Enter opens the editor on the current cell, provided the cell is visible, and is
        ' suppressed so the grid does not move down a row.
        If KeyCode = Keys.Enter Then
            If CurrentCellDisplayed(DataGridView1) Then
                Call SetText()
            End If
            e.SuppressKeyPress = True
        ElseIf Not TextF Then
            If e.Control Then
                Select Case KeyCode
                    Case Keys.X
                        Call EditDo(1)
                        e.SuppressKeyPress = True
                    Case Keys.C
                        Call EditDo(2)
                        e.SuppressKeyPress = True
                    Case Keys.V
                        If Len(My.Computer.Clipboard.GetText()) > 0 Then
                            Call EditDo(4)
                            e.SuppressKeyPress = True
                        End If
                End Select
            Else
                If e.KeyCode = Keys.Delete Then
                    Call EditDo(6)
                    e.SuppressKeyPress = True
                End If
            End If
        End If
    End Sub

    Private Sub DataGridView1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataGridView1.KeyPress
        Dim KeyCode As Integer = Asc(e.KeyChar)

        ' Any printable character starts editing, and that character replaces the cell text.
        ' Control characters below code 32 are left to the grid.
        If KeyCode > 31 Then
            If CurrentCellDisplayed(DataGridView1) Then
                Call SetText(KeyCode)
            End If
        End If
    End Sub

    Private Sub DataGridView1_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGridView1.Scroll
        ' An open edit is committed on scroll, because Text1 is placed at fixed coordinates and
        ' would no longer line up with its cell.
        Call GetText()
        DataGridView1.Select()
    End Sub

    Private Sub DataGridView1_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles DataGridView1.ColumnWidthChanged
        Dim W As Integer = e.Column.Width
        Dim C As Integer = e.Column.Index + 1

        ' Resizing one selected column gives all selected columns in its range the same width. The
        ' handler is detached during the loop so the assignments do not trigger it again.
        If LoadF Then
            If DataGridView1.Columns(C - 1).Selected Then
                Dim C1, C2, I As Integer
                Call GetSelectColumns(DataGridView1, C1, C2)
                If C >= C1 And C <= C2 Then
                    RemoveHandler DataGridView1.ColumnWidthChanged, AddressOf DataGridView1_ColumnWidthChanged
                    For I = C1 To C2
                        DataGridView1.Columns(I - 1).Width = W
                    Next
                    AddHandler DataGridView1.ColumnWidthChanged, AddressOf DataGridView1_ColumnWidthChanged
                End If
            End If
        End If
    End Sub

    Private Sub Text1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        Dim KeyCode As Integer = eventArgs.KeyCode
        If KeyCode = System.Windows.Forms.Keys.Enter Then
            Call TextKeyReturn()
            eventArgs.SuppressKeyPress = True
        ElseIf KeyCode = System.Windows.Forms.Keys.Escape Then
            ' Escape clears TextF before hiding the box, so GetText later returns early and the
            ' cell keeps its old value.
            TextF = False
            Text1.Visible = False
            eventArgs.SuppressKeyPress = True
        End If
    End Sub

    Private Sub TextKeyReturn()
        Call GetText()

        Select Case KeyDirection

            Case 1 '横方向
                ' Horizontal move: from the last column, go to column 1 of the next row. On the
                ' last row the cursor stays and no new edit starts.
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
            Case 2 '縦方向
                If IP < MMax Then
                    IP = IP + 1
                Else
                    Exit Sub
                End If
            Case 3 '動かない
                Exit Sub
        End Select

        ' The target cell becomes current before SetText, because SetText reads its position from
        ' CurrentCell.
        DataGridView1.CurrentCell = DataGridView1.Rows(IP - 1).Cells(JP - 1)

        Call SetText()
    End Sub

    Private Sub SetText(Optional ByVal KeyA As Integer = 0)
        Dim W As String
        Dim Rect As Rectangle

        IP = DataGridView1.CurrentCell.RowIndex + 1
        JP = DataGridView1.CurrentCell.ColumnIndex + 1

        ' The box is placed over the cell's visible rectangle, offset by the grid's own position
        ' within the form.
        Rect = DataGridView1.GetCellDisplayRectangle(JP - 1, IP - 1, False)
        Text1.SetBounds(DataGridView1.Left + Rect.Left, DataGridView1.Top + Rect.Top, Rect.Width, Rect.Height)

        If KeyA = 0 Then
            ' Enter or double-click: the existing value is shown fully selected, so typing
            ' replaces it.
            W = DataGridView1.CurrentCell.Value
            Text1.Text = W
            Text1.SelectionStart = 0
            Text1.SelectionLength = Len(W)
            Text1.Visible = True
            Text1.Select()
        Else
            Text1.Visible = True
            Text1.Select()
            ' The typed character becomes the text, with the caret after it, so typing continues
            ' instead of overwriting it.
            Text1.Text = Chr(KeyA)
            Text1.SelectionStart = 1
            Text1.SelectionLength = 0
        End If

        Text1.BringToFront()

        TextF = True
    End Sub

    Private Sub GetText()
        Dim OStr, WStr As String

        If Not TextF Then Exit Sub

        WStr = Text1.Text
        OStr = DataGridView1.Rows(IP - 1).Cells(JP - 1).Value
        ' The cell is written only when the text actually changed.
        If OStr <> WStr Then
            DataGridView1.Rows(IP - 1).Cells(JP - 1).Value = WStr
        End If

        TextF = False
        Text1.Visible = False
        DataGridView1.Select()
    End Sub

    Private Sub PopUpMenuEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pumDelete.Click, pumPaste.Click, pumCopy.Click, pumCut.Click
        ' Each menu item's Tag holds the EditDo case number (1 cut, 2 copy, 4 paste, 6 delete).
        Call EditDo(CInt(CType(sender, System.Windows.Forms.ToolStripMenuItem).Tag))
    End Sub

    Private Sub EditDo(ByVal Index As Integer)
        Dim SCol, SRow, ECol, ERow As Integer
        ' SCol, SRow, ECol and ERow are passed by reference and give the selection bounds used by
        ' every case below.
        Call GetSelectCells(DataGridView1, SCol, SRow, ECol, ERow)
        Dim SelectedRowCount As Integer = ECol - SCol + 1
        Dim J As Integer
        Dim SelectedColumnCount As Integer = ERow - SRow + 1
        Dim OldData, WS As String

        Select Case Index
            Case 1 '切り取り
                ClipT = GetBlockData(DataGridView1, SCol, SRow, ECol, ERow)
                Call SetClipData()
                Call FillData(DataGridView1, SCol, SRow, ECol, ERow, "")

            Case 2 'コピー
                ClipT = GetBlockData(DataGridView1, SCol, SRow, ECol, ERow)
                Call SetClipData()

            Case 4 '貼り付け
                Call GetClipData()
                ' With a single cell selected, the paste area grows from that cell by the
                ' clipboard size (ClipRN, ClipCN) and is clipped to MMax and JN before being
                ' selected.
                If SCol = ECol And SRow = ERow Then
                    ECol = SCol + ClipRN - 1
                    ERow = SRow + ClipCN - 1
                    If ECol > MMax Then ECol = MMax
                    If ERow > JN Then ERow = JN
                    Call SetSelectCells(DataGridView1, SCol, SRow, ECol, ERow)
                    OldData = GetBlockData(DataGridView1, SCol, SRow, ECol, ERow)
                    Call SetBlockData(DataGridView1, SCol, SRow, ECol, ERow, ClipT)
                    WS = GetBlockData(DataGridView1, SCol, SRow, ECol, ERow)
                Else
                    WS = ClipT
                    ' With a larger selection, ClipT is repeated so the block can fill it. For
                    ' example, a count of 5 with ClipRN = 2 adds (5 - 1) \ 2 = 2 more copies,
                    ' giving 3 copies in total.
                    For J = 1 To (SelectedRowCount - 1) \ ClipRN
                        WS = WS & ClipT
                    Next
                    OldData = GetBlockData(DataGridView1, SCol, SRow, ECol, ERow)
                    Call SetBlockData(DataGridView1, SCol, SRow, ECol, ERow, WS)
                End If

            Case 6 '削除
                OldData = GetBlockData(DataGridView1, SCol, SRow, ECol, ERow)
                Call FillData(DataGridView1, SCol, SRow, ECol, ERow, "")
        End Select
    End Sub

    Private Sub SetData()
        Dim I, J As Integer

        For I = 1 To NT
            Dim ITS As Integer = TNo(I)
            DataGridView1.Rows(I - 1).HeaderCell.Value = TName(ITS)
            For J = 0 To 2
                ' Negative stored values mean "not set" and are shown as empty cells.
                If TPara(ITS, J) >= 0 Then
                    DataGridView1.Rows(I - 1).Cells(J).Value = TPara(ITS, J)
                Else
                    DataGridView1.Rows(I - 1).Cells(J).Value = ""
                End If
            Next
        Next
    End Sub

    Private Sub GetData()
        Dim I, ITS As Integer
        Dim WorkStr As String

        For I = 1 To NT
            ITS = TNo(I)
            ' In the first two columns, a blank or zero entry is stored as -1, the "not set"
            ' value.
            TPara(ITS, 0) = IVal(DataGridView1.Rows(I - 1).Cells(0).Value) : If TPara(ITS, 0) = 0 Then TPara(ITS, 0) = -1
            TPara(ITS, 1) = IVal(DataGridView1.Rows(I - 1).Cells(1).Value) : If TPara(ITS, 1) = 0 Then TPara(ITS, 1) = -1
            WorkStr = CType(DataGridView1.Rows(I - 1).Cells(2).Value, String)
            ' The third column is different: only a blank cell becomes -1, so an entered 0 is
            ' stored as 0.
            If WorkStr > "" Then
                TPara(ITS, 2) = IVal(WorkStr)
            Else
                TPara(ITS, 2) = -1
            End If
        Next
    End Sub
End Class
