' Lets the user append new labels to one of seven label lists, chosen by FormNo, in a grid where
' the existing entries are shown but locked. Load sizes the grid for that list and SetData fills
' it from the global arrays. Cells are edited through an overlay text box or combo box that
' SetText places over the current cell and GetText writes back, with TextF marking that an overlay
' is open. Cut, copy, paste and delete all go through EditDo. On OK, GetData copies the new rows
' into the global arrays, CheckName validates them, and after confirmation the counts are adopted;
' closing saves layout and column widths under the form name plus FormNo.
Option Strict Off
Option Explicit On

Public Class FormLabelAppend
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Selects the list being edited (1 to 7) and must be set before the form loads, because Load,
    ''' SetData, GetData and the settings keys all branch on it.
    ''' </summary>
    Public FormNo As Integer
    ''' <summary>
    ''' Last grid row holding data: taken from the D-count in SetData and recomputed from the grid
    ''' in GetData; btnOK_Click compares it with IB to decide whether anything was appended.
    ''' </summary>
    Dim NE As Integer

    ''' <summary>
    ''' Grid row capacity, fixed per FormNo; also the bound for editor moves and paste ranges.
    ''' </summary>
    Dim MMax As Integer
    ''' <summary>
    ''' 1-based index of the first editable row; rows above it hold existing labels, are drawn in
    ''' FixedCellForeColor, and are refused by SetText and by every edit except copy.
    ''' </summary>
    Dim IB As Integer
    ''' <summary>
    ''' Column count: 1 for every list except FormNo 6, which has 14.
    ''' </summary>
    Dim JN As Integer
    ''' <summary>
    ''' True from the end of Load until FormClosed, so the width-sync handler stays idle while Load
    ''' sets column widths.
    ''' </summary>
    Dim LoadF As Boolean
    ''' <summary>
    ''' Set whenever a cell value changes; GetData does nothing while it is false.
    ''' </summary>
    Dim ChangeF As Boolean
    ''' <summary>
    ''' The overlay editor in use: BoxStyle 1 means TextBoxA, 2 means ComboBoxA.
    ''' </summary>
    Dim TextBoxA As TextBox
    Dim ComboBoxA As ComboBox
    Dim BoxStyle As Integer
    ''' <summary>
    ''' 1-based row and column of the cell being edited, captured by SetText; GetText writes back to
    ''' this cell even if the grid's current cell has moved since.
    ''' </summary>
    Dim IP As Integer
    Dim JP As Integer
    ''' <summary>
    ''' Stops Combo1_SelectedIndexChanged from committing: true while SetText fills the combo, and
    ''' after Up/Down so browsing the list does not commit.
    ''' </summary>
    Dim KeyF As Boolean

    Private Sub FormLabelAppend_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim FormName As String
        Dim WT(14) As Integer
        Dim CA1 As String
        Dim CP1 As String
        Dim I As Integer
        ' Mid(Str(n), 2) strips the leading space Str gives a positive number, so FormNo 6 appends
        ' "6"; the result keys the saved layout and column widths.
        FormName = Me.Name & Mid(Str(FormNo), 2)
        CA1 = ""
        DataGridView1.Rows.Clear()
        DataGridView1.Font = ScreenFont
        Text1.Font = ScreenFont
        IB = 1
        ' Each case sets the capacity MMax, the column count JN, the first editable row IB,
        ' character widths in WT, the title, and the comma-separated captions in CA1.
        Select Case FormNo
            Case 1
                MMax = 200
                JN = 1
                IB = NT + 1
                WT(0) = 4
                WT(1) = LenT
                Me.Text = "教師名の追加"
                CA1 = "NO,教師"
            Case 2
                MMax = 100
                JN = 1
                IB = NC + 1
                WT(0) = 4
                WT(1) = LenC
                Me.Text = "クラス名の追加"
                CA1 = "NO,クラス"
            Case 3
                MMax = 100
                JN = 1
                IB = NF + 1
                WT(0) = 4
                WT(1) = LenF
                Me.Text = "特別教室名の追加"
                CA1 = "NO,特別教室"
            Case 4
                MMax = 300
                JN = 1
                IB = NS + 1
                WT(0) = 4
                WT(1) = LenS
                Me.Text = "科目名の追加"
                CA1 = "NO,科目"
            Case 5
                MMax = 200
                JN = 1
                IB = NB + 1
                WT(0) = 4
                WT(1) = LenS
                Me.Text = "選択科目名の追加"
                CA1 = "NO,選択科目"
            ' Fourteen columns: the name plus class columns, each LenC wide.
            Case 6
                MMax = 200
                JN = 14
                IB = NR + 1
                WT(0) = 4
                For I = 1 To JN
                    WT(I) = LenC
                Next I
                Me.Text = "選択クラス名の追加"
                CA1 = "NO,選択クラス"
                For I = 2 To JN
                    CA1 = CA1 & ",ｸﾗｽ" & Mid(Str(I - 1), 2)
                Next I

            Case 7
                MMax = 50
                JN = 1
                IB = NH + 1
                WT(0) = 4
                WT(1) = 4
                Me.Text = "分類名の追加"
                CA1 = "NO,分類"
        End Select
        SetDGVStyle(DataGridView1)
        With DataGridView1
            ' RowTemplate affects only rows created after it is set, so the first IB-1 rows get
            ' the fixed colour and the rest the normal one; for example IB = 11 and MMax = 200
            ' gives 10 fixed rows and 190 normal ones.
            If IB > 1 Then
                .RowTemplate.DefaultCellStyle.ForeColor = FixedCellForeColor
                .RowCount = IB - 1
            End If
            .RowTemplate.DefaultCellStyle.ForeColor = NormalCellForeColor
            .RowCount = MMax
            .ColumnCount = JN
            ' CA1 is passed to ReadStr once for the corner cell and once per column in the loop
            ' below.
            .TopLeftHeaderCell.Value = ReadStr(CA1)
            ' A saved width under ColWidth0 wins; otherwise WT(0) plus 5 characters plus 2 pixels,
            ' e.g. WT(0) = 4 gives 9 * CharWidth + 2.
            .RowHeadersWidth = GetKeyInt(FormName, "ColWidth0", ((WT(0) + 5) * CharWidth) + 2)
            For I = 1 To JN
                CP1 = ReadStr(CA1)
                .Columns(I - 1).HeaderCell.Value = CP1
                .Columns(I - 1).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(I - 1).Width = GetKeyInt(FormName, "ColWidth" & Mid(Str(I), 2), GetCellWidth(CP1, WT(I) + 4))
            Next I

        End With
        Me.Width = GetFormWidth(DataGridView1)

        LoadForm(Me, FormName)
        ' Only list 6 edits through the combo, for its class columns.
        If FormNo = 6 Then
            SetCombo(Combo1, 0)
            Combo1.Text = ""
        End If
        KeyF = False
        SetData()
        ' Set last so the ColumnWidthChanged handler ignores the widths assigned above.
        LoadF = True
    End Sub

    '=============================
    '   F1key
    '=============================

    Private Sub FormLabelAppend_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            ' F1 opens the help topic on adding label names, with FormMain as parent.
            System.Windows.Forms.Help.ShowHelp(FormMain, HelpFile, System.Windows.Forms.HelpNavigator.Topic, "ラベル名の追加.htm")
        End If
    End Sub

    '=======================
    '　終了処理
    '=======================
    Private Sub FormLabelAppend_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim FormName As String
        Dim I As Integer
        FormName = Me.Name & Mid(Str(FormNo), 2)
        ' Commits any open overlay into the grid only; the global arrays change only through
        ' btnOK_Click, so closing any other way discards the additions.
        GetText()
        TextF = False
        SaveForm(Me, FormName)
        ' Saved under the same keys Load reads, so widths persist per FormNo.
        SetKeyInt(FormName, "ColWidth0", DataGridView1.RowHeadersWidth)
        For I = 1 To JN
            SetKeyInt(FormName, "ColWidth" & Mid(Str(I), 2), DataGridView1.Columns(I - 1).Width)
        Next I

    End Sub

    Private Sub FormLabelAppend_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        LoadF = False
    End Sub

    Private Sub DataGridView1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Enter
        With DataGridView1
            ' Marks the current cell selected on focus so the highlight shows; Leave clears it
            ' again.
            .CurrentCell.Selected = True
        End With
    End Sub

    Private Sub DataGridView1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Leave
        With DataGridView1
            .ClearSelection()
        End With
    End Sub

    Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        ' Header double-clicks report index -1 and are ignored.
        If e.ColumnIndex >= 0 And e.RowIndex >= 0 Then
            SetText()
        End If
    End Sub

    Private Sub DataGridView1_MouseDown(ByVal sender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseDown
        Dim X1 As Integer = eventArgs.X
        Dim Y1 As Integer = eventArgs.Y
        Dim IA As Integer
        Dim JA As Integer
        Dim IZ As Integer
        Dim JZ As Integer
        ' A click in the row-header strip switches to whole-row selection and one in the
        ' column-header strip to whole-column selection, keeping at least one cell selected.
        If X1 < DataGridView1.RowHeadersWidth Then
            DataGridView1.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
        ElseIf Y1 < DataGridView1.ColumnHeadersHeight Then
            DataGridView1.SelectionMode = DataGridViewSelectionMode.ColumnHeaderSelect
            If DataGridView1.GetCellCount(DataGridViewElementStates.Selected) = 0 Then
                DataGridView1.CurrentCell.Selected = True
            End If
        End If

        Dim Button As System.Windows.Forms.MouseButtons = eventArgs.Button
        If Button = System.Windows.Forms.MouseButtons.Left Then
            GetText()
            ' Exactly Ctrl with no other modifier clears the selection; Ctrl+Shift does not.
            If Control.ModifierKeys = System.Windows.Forms.Keys.Control Then
                DataGridView1.ClearSelection()
            End If
        ElseIf Button = System.Windows.Forms.MouseButtons.Right Then
            GetText()
            ' Moves the current cell to the clicked point and quits when OkF is false.
            SetCellPos(DataGridView1, X1, Y1)
            If Not OkF Then
                Exit Sub
            End If
            Activate()
            DataGridView1.Select()
            GetSelectCells(DataGridView1, IA, JA, IZ, JZ)
            pumCut.Enabled = False
            pumCopy.Enabled = False
            pumPaste.Enabled = False
            pumDelete.Enabled = False
            ' When the selection starts at or below IB, every edit is offered, with Paste only
            ' when the clipboard holds text; a selection reaching the locked rows allows only
            ' Copy, matching the check in EditDo.
            If IA >= IB Then
                pumCut.Enabled = True
                pumCopy.Enabled = True
                pumDelete.Enabled = True
                If Len(My.Computer.Clipboard.GetText()) > 0 Then
                    pumPaste.Enabled = True
                End If
            Else
                pumCopy.Enabled = True
            End If
            ContextMenuStrip1.Show(DataGridView1, New Point(X1, Y1))
        End If

    End Sub

    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        ' Enter opens the editor on a visible current cell; suppressing it stops the grid from
        ' moving down itself.
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            If CurrentCellDisplayed(DataGridView1) Then
                SetText()
            End If
            e.SuppressKeyPress = True

        ElseIf Not TextF Then
            If e.Control Then
                Select Case e.KeyCode
                    Case System.Windows.Forms.Keys.X
                        EditDo(1)
                        e.SuppressKeyPress = True
                    Case System.Windows.Forms.Keys.C
                        EditDo(2)
                        e.SuppressKeyPress = True
                    Case System.Windows.Forms.Keys.V
                        If Len(My.Computer.Clipboard.GetText()) > 0 Then
                            EditDo(4)
                            e.SuppressKeyPress = True
                        End If
                End Select
            Else
                If e.KeyCode = System.Windows.Forms.Keys.Delete Then
                    EditDo(6)
                    e.SuppressKeyPress = True
                End If
            End If
        End If

    End Sub

    Private Sub DataGridView1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataGridView1.KeyPress
        Dim KeyA As Integer = Asc(e.KeyChar)

        ' Any printable character (code above 31) opens the editor seeded with that character;
        ' control characters are left to the grid.
        Select Case KeyA
            Case Is > 31
                If CurrentCellDisplayed(DataGridView1) Then
                    SetText(KeyA)
                End If
        End Select

    End Sub

    Private Sub DataGridView1_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGridView1.Scroll

        ' The overlay sits at fixed coordinates taken from the cell rectangle, so it is committed
        ' and closed before it drifts off its cell.
        GetText()
        DataGridView1.Select()
    End Sub

    ''' <summary>
    ''' When the resized column is inside a selected column range, every column in the range gets
    ''' the same width; e.g. with columns 3 to 5 selected, dragging column 4 to 80 sets 3 and 5 to
    ''' 80.
    ''' </summary>
    Private Sub DataGridView1_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles DataGridView1.ColumnWidthChanged
        Dim SI As Integer
        Dim SJ As Integer
        Dim K As Integer
        Dim W As Integer
        W = e.Column.Width
        K = e.Column.Index
        K = K + 1
        If LoadF Then
            If DataGridView1.Columns(K - 1).Selected Then
                GetSelectColumns(DataGridView1, SI, SJ)
                If K >= SI And K <= SJ Then
                    ' Detached while the loop runs so each assignment does not re-enter this
                    ' handler.
                    RemoveHandler DataGridView1.ColumnWidthChanged, AddressOf DataGridView1_ColumnWidthChanged

                    For I As Integer = SI To SJ
                        DataGridView1.Columns(I - 1).Width = W
                    Next I

                    AddHandler DataGridView1.ColumnWidthChanged, AddressOf DataGridView1_ColumnWidthChanged
                End If
            End If
        End If
    End Sub

    Private Sub Text1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        Select Case eventArgs.KeyCode
            Case Windows.Forms.Keys.Enter
                TextKeyReturn()
                eventArgs.SuppressKeyPress = True
            ' Clearing TextF before hiding means a later GetText will not copy the abandoned text.
            Case Windows.Forms.Keys.Escape
                TextF = False
                If BoxStyle = 1 Then
                    TextBoxA.Visible = False
                Else
                    ComboBoxA.Visible = False
                End If
                eventArgs.SuppressKeyPress = True
        End Select
    End Sub

    Private Sub Combo1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo1.KeyDown
        Select Case eventArgs.KeyCode
            Case Windows.Forms.Keys.Enter
                TextKeyReturn()
                eventArgs.SuppressKeyPress = True
            ' Arrow keys change the selected index; KeyF keeps that change from committing.
            Case Windows.Forms.Keys.Up, Windows.Forms.Keys.Down
                KeyF = True
            Case Windows.Forms.Keys.Escape
                TextF = False
                If BoxStyle = 1 Then
                    TextBoxA.Visible = False
                Else
                    ComboBoxA.Visible = False
                End If
                eventArgs.SuppressKeyPress = True
        End Select
    End Sub

    Private Sub Combo1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo1.SelectedIndexChanged
        ' A choice made without the arrow keys commits and advances; after an arrow key the flag
        ' is only consumed.
        If Not KeyF Then
            TextKeyReturn()
        Else
            KeyF = False
        End If
    End Sub

    ''' <summary>
    ''' Commits, then moves by KeyDirection: 1 goes across and wraps to column 1 of the next row, 2
    ''' goes down, 3 stays put without reopening. At the last cell the editor is not reopened. Any
    ''' other value reopens the editor on the same cell. E.g. with JN = 14 at row 5, column 14,
    ''' direction 1 moves to row 6, column 1; with JN = 1 it moves down like direction 2.
    ''' </summary>
    Private Sub TextKeyReturn()
        GetText()
        Select Case KeyDirection
            Case 1
                If JP < JN Then
                    JP = JP + 1
                ElseIf IP < MMax Then
                    IP = IP + 1
                    JP = 1
                Else
                    Exit Sub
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
        Call SetText()
    End Sub

    ''' <summary>
    ''' Opens the overlay over the current cell; KeyA = 0 loads the cell's value fully selected,
    ''' otherwise the typed character replaces the content with the caret after it.
    ''' </summary>
    Private Sub SetText(Optional ByVal KeyA As Integer = 0)
        Dim CA As String
        Dim R1 As System.Drawing.Rectangle

        ' Held true while the combo's text and list change, so no commit fires mid-setup.
        KeyF = True
        IP = DataGridView1.CurrentCell.RowIndex + 1
        JP = DataGridView1.CurrentCell.ColumnIndex + 1
        ' Locked rows cannot be edited, and TextF stays false.
        If IP < IB Then
            Exit Sub
        End If
        TextBoxA = Text1
        BoxStyle = 1

        Select Case FormNo
            Case 6
                If JP > 1 Then
                    ComboBoxA = Combo1
                    BoxStyle = 2
                End If
        End Select

        ' The rectangle is relative to the grid, so the grid's Left and Top are added to place the
        ' overlay.
        R1 = DataGridView1.GetCellDisplayRectangle(JP - 1, IP - 1, False)
        If BoxStyle = 1 Then
            TextBoxA.SetBounds(DataGridView1.Left + R1.Left, DataGridView1.Top + R1.Top, R1.Width, R1.Height)
            If KeyA = 0 Then
                CA = DataGridView1.CurrentCell.Value
                TextBoxA.Text = CA
                TextBoxA.SelectionStart = 0
                TextBoxA.SelectionLength = Len(CA)
                ' Made visible before Select, since a hidden control cannot take focus.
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
            ComboBoxA.SetBounds(DataGridView1.Left + R1.Left, DataGridView1.Top + R1.Top, R1.Width, R1.Height)
            If KeyA = 0 Then
                CA = DataGridView1.CurrentCell.Value
                ' An empty or Nothing value compares as "" and leaves the combo text blank.
                If CA > "" Then
                    ComboBoxA.Text = CA
                Else
                    ComboBoxA.Text = ""
                End If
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

        ' Marks an open overlay so GetText will write it back.
        TextF = True
        KeyF = False
    End Sub

    ''' <summary>
    ''' Does nothing when no overlay is open, so callers run it before any action that needs the
    ''' grid current.
    ''' </summary>
    Public Sub GetText()
        Dim CA As String
        Dim CA1 As String
        If Not TextF Then
            Exit Sub
        End If
        If BoxStyle = 1 Then
            CA1 = TextBoxA.Text
        Else
            CA1 = ComboBoxA.Text
        End If
        CA = DataGridView1.Rows(IP - 1).Cells(JP - 1).Value
        ' Only a real change marks ChangeF, so opening and closing an editor without typing leaves
        ' GetData idle.
        If CA <> CA1 Then
            DataGridView1.Rows(IP - 1).Cells(JP - 1).Value = CA1
            ChangeF = True
        End If
        TextF = False
        If BoxStyle = 1 Then
            TextBoxA.Visible = False
        Else
            ComboBoxA.Visible = False
        End If
        DataGridView1.Select()
    End Sub

    Private Sub PopUpMenuEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pumCut.Click, pumCopy.Click, pumPaste.Click, pumDelete.Click
        ' Each menu item's Tag holds its EditDo code.
        Dim Index As Integer = CInt(CType(sender, ToolStripMenuItem).Tag)
        EditDo(Index)
    End Sub

    ''' <summary>
    ''' Selection bounds are 1-based: rows SI to SIZ, columns SJ to SJZ. Cut and copy store the
    ''' block in ClipT and pass it on through SetClipData; cut and delete then blank the cells.
    ''' </summary>
    Private Sub EditDo(ByVal Index As Integer)
        Dim SI As Integer
        Dim SJ As Integer
        Dim SIZ As Integer
        Dim SJZ As Integer
        Dim RN As Integer
        Dim CN As Integer
        Dim I As Integer

        Dim J As Integer
        Dim CP1 As String
        Dim CP2 As String
        GetSelectCells(DataGridView1, SI, SJ, SIZ, SJZ)
        ' Only copy may touch the rows that hold existing labels.
        If Index <> 2 And SI < IB Then Exit Sub
        ' Selected row count, used to repeat the clipboard block when pasting into a range.
        RN = SIZ - SI + 1
        CN = SJZ - SJ + 1
        Select Case Index
            Case 1
                ClipT = GetBlockData(DataGridView1, SI, SJ, SIZ, SJZ)
                SetClipData()
                FillData(DataGridView1, SI, SJ, SIZ, SJZ, "")
                ChangeF = True
            Case 2
                ClipT = GetBlockData(DataGridView1, SI, SJ, SIZ, SJZ)
                SetClipData()
            Case 4
                GetClipData()
                ' A single-cell target grows to the clipboard size clipped to the grid; e.g. a 3
                ' by 2 block pasted at row 199 of 200 rows gives SIZ = 201, cut back to 200.
                If SI = SIZ And SJ = SJZ Then
                    SIZ = SI + ClipRN - 1
                    SJZ = SJ + ClipCN - 1
                    If SIZ > MMax Then SIZ = MMax
                    If SJZ > JN Then SJZ = JN
                    SetSelectCells(DataGridView1, SI, SJ, SIZ, SJZ)
                    CP1 = GetBlockData(DataGridView1, SI, SJ, SIZ, SJZ)
                    SetBlockData(DataGridView1, SI, SJ, SIZ, SJZ, ClipT)
                    CP2 = GetBlockData(DataGridView1, SI, SJ, SIZ, SJZ)
                Else
                    CP2 = ClipT
                    ' The block is repeated until it covers the selected rows: 5 rows with a 2-row
                    ' block gives J = 4 \ 2 = 2, three copies and 6 rows.
                    J = (RN - 1) \ ClipRN
                    For I = 1 To J
                        CP2 = CP2 & ClipT
                    Next I
                    CP1 = GetBlockData(DataGridView1, SI, SJ, SIZ, SJZ)
                    SetBlockData(DataGridView1, SI, SJ, SIZ, SJZ, CP2)
                End If
                ChangeF = True
            Case 6
                CP1 = GetBlockData(DataGridView1, SI, SJ, SIZ, SJZ)
                FillData(DataGridView1, SI, SJ, SIZ, SJZ, "")
                ChangeF = True
        End Select

    End Sub

    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        Dim NFN0 As Integer
        Dim YN As Integer
        GetText()
        GetData()
        ' NE is the last filled row, so NE >= IB means at least one row was appended; otherwise
        ' the form just closes.
        If IB <= NE Then
            ' NCR is saved before CheckName and restored on errors or a No answer.
            NFN0 = NCR
            NError = 0
            LabelErrorW = ""
            CheckName(FormNo)
            ' GetData has already written the arrays and D-counts; on errors or No only NCR is
            ' restored, and the form stays open for corrections.
            If NError > 0 Then
                MsgOkE("データに" & Mid(Str(NError), 2) & "個の誤りがありました。" & vbCrLf & LabelErrorW)
                NCR = NFN0
                Exit Sub
            End If
            YN = MsgYesNo("ラベル名を追加してもよろしいですか？")
            If YN = System.Windows.Forms.DialogResult.No Then
                NCR = NFN0
                Exit Sub
            End If
            ' All seven counts are taken from the D-counts in one step, whatever list was edited.
            NT = DNT
            NC = DNC
            NF = DNF
            NS = DNS
            NB = DNB
            NR = DNR
            NH = DNH
            ResetDo()
            RefreshFormAll()
            ChangedBaseDataF = True
        End If
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Loads rows 1 to NE from the arrays, numbers the row headers, and blanks the remaining rows.
    ''' When the D-count exceeds the count, rows between IB and NE show as editable entries already
    ''' filled.
    ''' </summary>
    Private Sub SetData()
        Dim I As Integer
        Dim J As Integer

        With DataGridView1
            Select Case FormNo
                Case 1
                    NE = DNT
                    IB = NT + 1
                    SetNo()
                    For I = 1 To NE
                        ' Lists 1 to 3 are read through TNo, CNo and FNo; the others by position.
                        .Rows(I - 1).Cells(0).Value = TName(TNo(I))
                    Next I

                Case 2
                    NE = DNC
                    IB = NC + 1
                    SetNo()
                    For I = 1 To NE
                        .Rows(I - 1).Cells(0).Value = CName(CNo(I))
                    Next I

                Case 3
                    NE = DNF
                    IB = NF + 1
                    SetNo()
                    For I = 1 To NE
                        .Rows(I - 1).Cells(0).Value = FName(FNo(I))
                    Next I

                Case 4
                    NE = DNS
                    IB = NS + 1
                    SetNo()
                    For I = 1 To NE
                        .Rows(I - 1).Cells(0).Value = SName(I)
                    Next I

                Case 5
                    NE = DNB
                    IB = NB + 1
                    SetNo()
                    For I = 1 To NE
                        .Rows(I - 1).Cells(0).Value = BName(I)
                    Next I

                Case 6
                    NE = DNR
                    IB = NR + 1
                    SetNo()
                    For I = 1 To NE
                        .Rows(I - 1).Cells(0).Value = RName(I)
                        For J = 2 To JN
                            ' Class columns come from DataR columns 2 to 14.
                            .Rows(I - 1).Cells(J - 1).Value = DataR(I, J)
                        Next J
                    Next I
                Case 7
                    NE = DNH
                    IB = NH + 1
                    SetNo()
                    For I = 1 To NE
                        .Rows(I - 1).Cells(0).Value = HName(I)
                    Next I
            End Select

            For I = NE + 1 To MMax
                For J = 1 To JN
                    .Rows(I - 1).Cells(J - 1).Value = ""
                Next J
            Next I
        End With
        ' Scrolls to the first new row and makes it current, ready for typing; with every row
        ' taken, to the last row.
        SetTopRow(DataGridView1, Math.Min(IB, MMax))
        ' Math.Min keeps a full list, where IB = MMax + 1, from indexing past the last row.
        DataGridView1.CurrentCell = DataGridView1.Rows(Math.Min(IB, MMax) - 1).Cells(0)
        ChangeF = False
    End Sub

    Private Sub SetNo()
        With DataGridView1
            Dim I As Integer
            For I = 1 To MMax
                ' Row headers carry 1-based numbers for all MMax rows.
                .Rows(I - 1).HeaderCell.Value = CStr(I)
            Next I
        End With

    End Sub

    ''' <summary>
    ''' Copies rows IB to NE back into the arrays and sets the D-count to NE; locked rows are never
    ''' rewritten, and blank rows inside the range are copied as they are.
    ''' </summary>
    Private Sub GetData()
        Dim I, J As Integer

        If Not ChangeF Then
            Exit Sub
        End If

        NE = GetDataN()
        With DataGridView1
            Select Case FormNo
                Case 1
                    DNT = NE
                    For I = IB To NE
                        TName(I) = .Rows(I - 1).Cells(0).Value
                    Next I

                Case 2
                    DNC = NE
                    For I = IB To NE
                        CName(I) = .Rows(I - 1).Cells(0).Value
                    Next I

                Case 3
                    DNF = NE
                    For I = IB To NE
                        FName(I) = .Rows(I - 1).Cells(0).Value
                    Next I

                Case 4
                    DNS = NE
                    For I = IB To NE
                        SName(I) = .Rows(I - 1).Cells(0).Value
                        ' Each appended subject has its DataS columns 2 and 3 cleared.
                        DataS(I, 2) = ""
                        DataS(I, 3) = ""
                    Next I

                Case 5
                    DNB = NE
                    For I = IB To NE
                        BName(I) = .Rows(I - 1).Cells(0).Value
                    Next I

                Case 6
                    DNR = NE
                    For I = IB To NE
                        For J = 1 To JN
                            DataR(I, J) = .Rows(I - 1).Cells(J - 1).Value
                        Next J
                        ' All columns go into DataR, and column 1 also becomes the RName entry.
                        RName(I) = DataR(I, 1)
                    Next I

                Case 7
                    DNH = NE
                    For I = IB To NE
                        HName(I) = .Rows(I - 1).Cells(0).Value
                    Next I
            End Select
        End With

        ChangeF = False
    End Sub

    ''' <summary>
    ''' Scans upward for the last row with any non-empty cell, CStr turning Nothing into ""; data in
    ''' rows 1 to 12 and 15 gives 15, an empty grid gives 0.
    ''' </summary>
    Private Function GetDataN() As Integer
        Dim I, J As Integer
        For I = MMax To 1 Step -1
            For J = 1 To JN
                If CStr(DataGridView1.Rows(I - 1).Cells(J - 1).Value) > "" Then
                    Return I
                End If
            Next J
        Next I
        Return 0
    End Function

End Class
