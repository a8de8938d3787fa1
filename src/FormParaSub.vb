' Lets the user edit one of five scheduling parameter tables in a grid, picked by FormNo before
' the form loads: teacher hours, subject hours, same-subject and same-group settings, forbidden
' consecutive subject pairs, or room classification. Load sizes the grid and SetData copies the
' shared arrays into it. Cells are edited in a floating Text1 or Combo1 that SetText opens and
' GetText commits back to the grid. Only btnOK runs GetData, which writes the grid back to the
' arrays, and only when ChangeF shows a change. Cut, copy, paste and delete act on selected cell
' blocks through EditDo.
Option Strict Off
Option Explicit On
Imports System
Imports Microsoft.VisualBasic.FileIO

Friend Class FormParaSub
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Values for FormNo; each one selects the table, its row count, its columns and its help
    ''' topic.
    ''' </summary>
    Public Const pParaT As Integer = 1
    Public Const pParaS As Integer = 2
    Public Const pParaL As Integer = 3
    Public Const pParaSB As Integer = 4
    Public Const pParaF As Integer = 5

    ''' <summary>
    ''' Must be set before the form is shown, because Load, SetData, GetData and the help key branch
    ''' on it and it also forms the settings key.
    ''' </summary>
    Public FormNo As Integer
    ''' <summary>
    ''' GetText and EditDo set this when a cell changes; GetData writes nothing back while it is
    ''' False.
    ''' </summary>
    Public ChangeF As Boolean

    ''' <summary>
    ''' 1 means cells are edited in Text1 and 2 means Combo1; SetText chooses 2 only for pParaF.
    ''' </summary>
    Dim BoxStyle As Integer
    ''' <summary>
    ''' JN is the number of data columns and MMax the number of grid rows; TextKeyReturn uses both
    ''' as limits when it moves.
    ''' </summary>
    Dim JN As Integer, MMax As Integer

    ''' <summary>
    ''' Keeps ColumnWidthChanged from syncing widths while Load is still setting them.
    ''' </summary>
    Dim LoadF As Boolean

    ''' <summary>
    ''' True while an editor box is open over a cell. GetText returns at once when it is False, and
    ''' the grid runs the clipboard shortcuts only when it is False.
    ''' </summary>
    Dim TextF As Boolean
    ''' <summary>
    ''' 1-based row and column of the edited cell, recorded by SetText and used by GetText and
    ''' TextKeyReturn.
    ''' </summary>
    Dim IP As Integer, JP As Integer
    ''' <summary>
    ''' Stops Combo1's SelectedIndexChanged from committing while SetText fills the combo and while
    ''' the user browses with the arrow keys.
    ''' </summary>
    Dim KeyF As Boolean

    '読み込み
    Private Sub FormParaSub_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Str puts a leading space before a positive number and Mid from position 2 removes it, so
        ' FormNo 3 gives "FormParaSub3". Each table keeps its own saved widths and position.
        Dim KeyName As String = "FormParaSub" & Mid(Str(FormNo), 2)
        ' Index 0 is the row-header width in characters and 1 to JN are the data columns; they
        ' only set default widths.
        Dim ColumnLen(3) As Integer
        Dim TitleS1 As String = ""
        Dim TitleS2 As String = ""
        Dim TitleS As String

        'ＤＧＶの初期設定

        DataGridView1.Font = ScreenFont
        Text1.Font = ScreenFont

        '項目数
        Select Case FormNo
            Case pParaT
                Text = "教師別時数"
                MMax = NT

                JN = 3
                ColumnLen(0) = LenT : ColumnLen(1) = 2 : ColumnLen(2) = 2 : ColumnLen(3) = 2

                TitleS1 = "教師"
                TitleS2 = "１日時数,連続時数,昼連加算"

            Case pParaSB
                Text = "科目別時数"
                MMax = NS + NB

                JN = 2
                ColumnLen(0) = LenS : ColumnLen(1) = 2 : ColumnLen(2) = 2

                TitleS1 = "科目"
                TitleS2 = "１日時数,空き時数"

            Case pParaS
                Text = "同一科目・同一教科"
                MMax = NS

                JN = 2
                ColumnLen(0) = LenS : ColumnLen(1) = 6 : ColumnLen(2) = 6

                TitleS1 = "科目"
                TitleS2 = "同一科目,同一教科"

            Case pParaL
                Text = "連続禁止科目"
                ' This table has a fixed 50 rows, numbered in the row header, instead of one row
                ' per named item.
                MMax = 50

                JN = 2
                ColumnLen(0) = 6 : ColumnLen(1) = 6 : ColumnLen(2) = 6

                TitleS1 = "NO"
                TitleS2 = "科目,次科目"

            Case pParaF
                Text = "分類条件"
                MMax = NF

                JN = 1
                ColumnLen(0) = LenF : ColumnLen(1) = 10

                TitleS1 = "特別教室"
                TitleS2 = "分類条件"

        End Select
        'ＤＧＶの設定
        SetDGVStyle(DataGridView1)
        With DataGridView1
            .SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
            .RowTemplate.DefaultCellStyle.ForeColor = Color.Black 'RowTemplateで指定しないと文字色が効かない
            .RowCount = MMax '行数
            .ColumnCount = JN 'カラム数
            .TopLeftHeaderCell.Value = TitleS1
            ' When no width is saved, the default is used; for pParaL, ColumnLen(0)=6 gives
            ' (6+5)*CharWidth+2.
            .RowHeadersWidth = GetKeyInt(KeyName, "ColWidth0", (ColumnLen(0) + 5) * CharWidth + 2)
            Dim i As Integer
            For i = 1 To JN
                ' Each pass calls ReadStr on the same TitleS2, whose comma-separated names follow
                ' the column order.
                TitleS = ReadStr(TitleS2)
                .Columns(i - 1).HeaderCell.Value = TitleS
                .Columns(i - 1).SortMode = DataGridViewColumnSortMode.NotSortable
                ' A saved width is used first; otherwise GetCellWidth sizes the column from the
                ' title and ColumnLen(i)+4.
                .Columns(i - 1).Width = GetKeyInt(KeyName, "ColWidth" & Mid(Str(i), 2), GetCellWidth(TitleS, ColumnLen(i) + 4))
            Next i
            .ClearSelection()
            .CurrentCell = .Rows(0).Cells(0)
        End With
        'フォームの設定
        Width = GetFormWidth(DataGridView1)
        LoadForm(Me, KeyName)

        ' Runs after the rows and widths exist. ChangeF is cleared afterwards, so loading never
        ' counts as a change.
        SetData()

        DataGridView1.Select()
        DataGridView1.CurrentCell.Selected = True

        KeyF = False
        ChangeF = False

        ' Set last so the width changes made above do not trigger column syncing.
        LoadF = True
    End Sub
    'キー制御
    Private Sub FormParaSub_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As System.Windows.Forms.Keys = eventArgs.KeyCode

        Dim P As String = ""
        If KeyCode = Keys.F1 Then
            Select Case FormNo
                Case pParaT : P = "ParaT"
                Case pParaS : P = "ParaS"
                Case pParaL : P = "ParaL"
                Case pParaSB : P = "ParaSB"
                Case pParaF : P = "ParaF"
            End Select
            Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, "割付条件の設定.htm#" & P)
        End If
    End Sub
    '終了処理
    Private Sub FormParaSub_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim KeyName As String = "FormParaSub" & Mid(Str(FormNo), 2)
        Dim i As Integer
        ' Commits an open editor into the grid only. The arrays change only through GetData from
        ' btnOK, so any other way of closing drops the edits.
        GetText()

        SaveForm(Me, KeyName)

        SetKeyInt(KeyName, "ColWidth0", DataGridView1.RowHeadersWidth)
        For i = 1 To JN
            SetKeyInt(KeyName, "ColWidth" & Mid(Str(i), 2), DataGridView1.Columns(i - 1).Width)
        Next i

        ' Close raises this handler synchronously, so btnOK's OkF = True runs after it and
        ' remains. Every other way of closing leaves OkF False.
        OkF = False
    End Sub
    Private Sub FormParaSub_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        LoadF = False
    End Sub


    '閉じるボタン
    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        GetText()

        GetData()

        Me.Close()

        OkF = True
    End Sub
    'キャンセルボタン
    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    'フォーカス取得
    Private Sub DataGridView1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Enter
        DataGridView1.CurrentCell.Selected = True
    End Sub
    'フォーカス喪失
    Private Sub DataGridView1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Leave
        ' The selection is cleared here and restored on Enter, so the highlighted cell shows only
        ' while the grid has focus.
        DataGridView1.ClearSelection()
    End Sub
    'ダブルクリック
    Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        ' A negative index means a header was double-clicked, and no editor opens for that.
        If e.ColumnIndex >= 0 And e.RowIndex >= 0 Then SetText()
    End Sub
    'マウスクリック
    Private Sub DataGridView1_MouseDown(ByVal sender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseDown
        Dim X As Integer = eventArgs.X
        Dim Y As Integer = eventArgs.Y

        ' The row-header area switches to row selection and the column-header area to column
        ' selection, because the grid holds only one of these modes at a time.
        If X < DataGridView1.RowHeadersWidth Then
            DataGridView1.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
        ElseIf Y < DataGridView1.ColumnHeadersHeight Then
            DataGridView1.SelectionMode = DataGridViewSelectionMode.ColumnHeaderSelect
            ' The mode switch can leave no cell selected, so the current cell is selected again to
            ' keep a block for the edit commands.
            If DataGridView1.GetCellCount(DataGridViewElementStates.Selected) = 0 Then
                DataGridView1.CurrentCell.Selected = True
            End If
        End If

        Select Case eventArgs.Button
            Case Windows.Forms.MouseButtons.Left
                ' A left click first commits any open editor, so its text goes to the cell it was
                ' opened on.
                GetText()

                ' The equality test means only Ctrl on its own, not Ctrl with Shift, clears the
                ' existing selection.
                If Control.ModifierKeys = Keys.Control Then
                    DataGridView1.ClearSelection()
                End If

            Case Windows.Forms.MouseButtons.Right
                Dim S1 As String
                Dim C1 As Integer, C2 As Integer
                Dim R1 As Integer, R2 As Integer
                GetText()
                SetCellPos(DataGridView1, X, Y)
                ' The menu opens only if OkF is still True after SetCellPos.
                If OkF = False Then Exit Sub
                Me.Activate()
                DataGridView1.Select()
                GetSelectCells(DataGridView1, C1, R1, C2, R2)
                ' Paste is enabled only when the clipboard holds text.
                If Len(My.Computer.Clipboard.GetText()) > 0 Then
                    pumPaste.Enabled = True
                Else
                    pumPaste.Enabled = False
                End If
                ContextMenuStrip1.Show(DataGridView1, New Point(X, Y))
        End Select


    End Sub
    'キー入力
    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        ' Select Case True checks the cases in order: Enter is handled even while an editor is
        ' open, but the shortcuts only when none is open.
        Select Case True
            Case e.KeyCode = Keys.Enter
                ' Enter opens the editor on the current cell instead of moving down, but only if
                ' that cell is on screen.
                If CurrentCellDisplayed(DataGridView1) Then SetText()
                e.SuppressKeyPress = True

            Case TextF = False
                If e.Control Then
                    Select Case e.KeyCode
                        Case Keys.X
                            ' EditDo codes are 1 cut, 2 copy, 4 paste and 6 delete, the same
                            ' values PopUpMenuEdit_Click reads from the menu items' Tag.
                            EditDo(1)
                            e.SuppressKeyPress = True
                        Case Keys.C
                            EditDo(2)
                            e.SuppressKeyPress = True
                        Case Keys.V
                            ' When the clipboard is empty, Ctrl+V is left to the grid's default
                            ' handling.
                            If Len(My.Computer.Clipboard.GetText()) > 0 Then
                                EditDo(4)
                                e.SuppressKeyPress = True
                            End If
                    End Select
                ElseIf e.KeyCode = Keys.Delete Then
                    EditDo(6)
                    e.SuppressKeyPress = True
                End If
        End Select
    End Sub
    Private Sub DataGridView1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataGridView1.KeyPress
        Dim KeyAsc As Integer = Asc(e.KeyChar)
        ' Codes up to &H1F are control characters. Any printable key opens the editor with that
        ' character already in it, so typing starts an edit at once.
        If KeyAsc > &H1F AndAlso CurrentCellDisplayed(DataGridView1) Then SetText(KeyAsc)
    End Sub
    'スクロール
    Private Sub DataGridView1_Scroll(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles DataGridView1.Scroll
        ' The editor is placed over the cell's display rectangle and does not follow the scroll,
        ' so it is committed and closed first.
        GetText()

        DataGridView1.Select()
    End Sub
    '列幅の変更
    Private Sub DataGridView1_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles DataGridView1.ColumnWidthChanged
        Dim W As Integer = e.Column.Width
        Dim J As Integer = e.Column.Index + 1
        If LoadF = False Then Exit Sub
        If DataGridView1.Columns(J - 1).Selected Then
            Dim J1 As Integer, J2 As Integer
            GetSelectColumns(DataGridView1, J1, J2)
            ' Resizing one column in a selected range gives every column from J1 to J2 the same
            ' width. For example, dragging column 2 to 80 pixels while columns 1 to 3 are selected
            ' sets all three to 80.
            If J >= J1 And J <= J2 Then
                ' The handler is detached while the loop sets widths, because each assignment
                ' would raise this event again.
                RemoveHandler DataGridView1.ColumnWidthChanged, AddressOf DataGridView1_ColumnWidthChanged
                For J = J1 To J2
                    DataGridView1.Columns(J - 1).Width = W
                Next J
                AddHandler DataGridView1.ColumnWidthChanged, AddressOf DataGridView1_ColumnWidthChanged
            End If
        End If
    End Sub

    '文字列ボックスのキー入力
    Private Sub Text1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        Dim KeyCode As System.Windows.Forms.Keys = eventArgs.KeyCode
        Select Case KeyCode
            Case Keys.Enter
                TextKeyReturn(1)
                eventArgs.SuppressKeyPress = True
            Case Keys.Escape
                ' Escape closes the editor without calling GetText, so the typed text is dropped
                ' and the cell keeps its value.
                TextF = False
                If BoxStyle = 1 Then
                    Text1.Visible = False
                Else
                    Combo1.Visible = False
                End If
                ' Restored because SetText cleared it so that Escape would reach the editor.
                Me.CancelButton = btnCancel
                eventArgs.SuppressKeyPress = True
        End Select

    End Sub
    '文字列ボックスのライト取得
    Private Sub Text1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text1.Leave
        GetText()
    End Sub
    'コンボボックスのキー入力
    Private Sub Combo1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo1.KeyDown
        Dim KeyCode As System.Windows.Forms.Keys = eventArgs.KeyCode
        Select Case KeyCode
            Case Keys.Enter
                ' In the combo, Enter only commits; the current cell stays where it is.
                TextKeyReturn(3)
                eventArgs.SuppressKeyPress = True
            Case Keys.Up, Keys.Down
                ' Arrow keys change SelectedIndex while the list is being browsed. KeyF makes the
                ' next SelectedIndexChanged skip the commit, and that handler then resets it.
                KeyF = True
            Case Keys.Escape
                TextF = False
                If BoxStyle = 1 Then
                    Text1.Visible = False
                Else
                    Combo1.Visible = False
                End If
                Me.CancelButton = btnCancel
                eventArgs.SuppressKeyPress = True
        End Select

    End Sub
    'コンボボックスの選択
    Private Sub Combo1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo1.SelectedIndexChanged
        ' Picking an item with the mouse commits at once; changes caused by the arrow keys or by
        ' SetText are ignored.
        If KeyF = False Then
            TextKeyReturn(3)
        Else
            KeyF = False
        End If
    End Sub
    'コンボボックスのライト取得
    Private Sub Combo1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo1.Leave
        GetText()
    End Sub

    'エンターキーの次の方向
    Private Sub TextKeyReturn(ByVal KeyDirection As Integer)
        ' Always commits first, even for case 3, which then returns without moving.
        GetText()
        Select Case KeyDirection
            ' Moves one column right and wraps to column 1 of the next row; with JN=3, Enter at
            ' row 2 column 3 goes to row 3 column 1. At the last cell of row MMax it stops and no
            ' editor reopens.
            Case 1
                If JP < JN Then
                    JP += 1
                ElseIf IP < MMax Then
                    IP += 1
                    JP = 1
                Else
                    Exit Sub
                End If
            Case 2
                ' Moves down one row in the same column and stops at row MMax.
                If IP < MMax Then
                    IP += 1
                Else
                    Exit Sub
                End If
            Case 3
                Exit Sub
        End Select

        ' Moves the grid cursor and reopens the editor there, so Enter carries typing on from cell
        ' to cell.
        DataGridView1.CurrentCell = DataGridView1.Rows(IP - 1).Cells(JP - 1)

        SetText()
    End Sub


    'テキストボックスのセット
    Private Sub SetText(Optional ByVal KeyA As Integer = 0)
        Dim S As String
        Dim R As Rectangle
        ' Stays True until the end so the SelectedIndexChanged raised by setting Combo1.Text does
        ' not commit through TextKeyReturn.
        KeyF = True
        IP = DataGridView1.CurrentCell.RowIndex + 1
        JP = DataGridView1.CurrentCell.ColumnIndex + 1
        If FormNo <> pParaF Then
            BoxStyle = 1
        Else
            BoxStyle = 2
        End If
        ' The rectangle is relative to the grid, so the grid's Left and Top are added to place the
        ' box over the cell.
        R = DataGridView1.GetCellDisplayRectangle(JP - 1, IP - 1, False)
        If BoxStyle = 1 Then
            '表示位置と大きさの設定
            Text1.SetBounds(DataGridView1.Left + R.Left, DataGridView1.Top + R.Top, R.Width, R.Height)
            ' With no key, the box opens with the whole cell value selected, so typing replaces
            ' it.
            If KeyA = 0 Then
                S = DataGridView1.CurrentCell.Value
                Text1.Text = S
                Text1.SelectionStart = 0
                Text1.SelectionLength = Len(S)
                Text1.Visible = True
                Text1.Select()
            Else
                ' With a typed key, the box is shown and focused before its text is set, and the
                ' caret goes after that one character.
                Text1.Visible = True
                Text1.Select()
                Text1.Text = Chr(KeyA)
                Text1.SelectionStart = 1
                Text1.SelectionLength = 0
            End If
            Text1.BringToFront()
        Else
            '表示位置と大きさの設定
            Combo1.SetBounds(DataGridView1.Left + R.Left, DataGridView1.Top + R.Top, R.Width, R.Height)
            S = DataGridView1.CurrentCell.Value
            ' A blank cell leaves the combo's existing text as it is.
            If S > "" Then
                Combo1.Text = S
            End If
            Combo1.DroppedDown = True
            Combo1.Visible = True
            Combo1.Select()
            Combo1.BringToFront()
        End If

        ' Cleared so Escape goes to the editor's KeyDown handler instead of closing the form
        ' through btnCancel.
        Me.CancelButton = Nothing

        TextF = True
        KeyF = False
    End Sub

    'テキストボックスのデータ取得
    Private Sub GetText()
        ' Many handlers call this; it does nothing when no editor is open.
        If TextF = False Then Exit Sub

        Dim S As String, S1 As String
        If BoxStyle = 1 Then
            S = Text1.Text
        Else
            S = Combo1.Text
        End If

        ' Reads the cell recorded in IP and JP when editing began, not the current cell, which may
        ' already have moved.
        S1 = DataGridView1.Rows(IP - 1).Cells(JP - 1).Value

        ' ChangeF is set only on a real difference, so opening and closing an editor without a
        ' change does not mark the table as changed.
        If S1 <> S Then
            DataGridView1.Rows(IP - 1).Cells(JP - 1).Value = S
            ChangeF = True
        End If

        TextF = False
        If BoxStyle = 1 Then
            Text1.Visible = False
        Else
            Combo1.Visible = False
        End If
        Me.CancelButton = btnCancel

    End Sub


    'ポップアップメニュークリックイベント
    Private Sub PopUpMenuEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pumCut.Click, pumCopy.Click, pumPaste.Click, pumDelete.Click
        ' Each menu item's Tag holds its EditDo code, so one handler serves all four items.
        Dim Index As Integer = CType(sender, ToolStripMenuItem).Tag
        EditDo(Index)
    End Sub

    '編集実行
    Private Sub EditDo(ByVal Index As Integer)
        Dim DataS As String
        Dim C1 As Integer, C2 As Integer, R1 As Integer, R2 As Integer
        Dim CN As Integer, RN As Integer, BN As Integer, BM As Integer
        Dim CP As Integer, RP As Integer

        ' GetSelectCells gives the block bounds C1..C2 and R1..R2; CN and RN are its extent.
        GetSelectCells(DataGridView1, C1, R1, C2, R2)
        CN = C2 - C1 + 1
        RN = R2 - R1 + 1
        Select Case Index
            Case 1
                ClipT = GetBlockData(DataGridView1, C1, R1, C2, R2)
                ' The block is copied to ClipT and the clipboard before it is cleared, so cut
                ' keeps the old values.
                SetClipData()
                FillData(DataGridView1, C1, R1, C2, R2, "")
                ChangeF = True
            Case 2
                ClipT = GetBlockData(DataGridView1, C1, R1, C2, R2)
                SetClipData()
            Case 4
                Dim D1 As String
                GetClipData()
                ' When one cell is selected, the paste area grows from it by the clipboard block
                ' size, limited by MMax and JN, and that range is selected before pasting.
                If C1 = C2 And R1 = R2 Then
                    C2 = C1 + ClipRN - 1
                    R2 = R1 + ClipCN - 1
                    If C2 > MMax Then C2 = MMax
                    If R2 > JN Then R2 = JN
                    SetSelectCells(DataGridView1, C1, R1, C2, R2)
                    DataS = GetBlockData(DataGridView1, C1, R1, C2, R2)
                    SetBlockData(DataGridView1, C1, R1, C2, R2, ClipT)
                    D1 = GetBlockData(DataGridView1, C1, R1, C2, R2)
                Else
                    ' For a larger selection ClipT is repeated, with BN extra copies appended; CN
                    ' = 6 with ClipRN = 2 gives BN = 2, so three copies in all.
                    D1 = ClipT
                    BN = (CN - 1) \ ClipRN
                    For BM = 1 To BN
                        D1 = D1 & ClipT
                    Next BM
                    DataS = GetBlockData(DataGridView1, C1, R1, C2, R2)
                    SetBlockData(DataGridView1, C1, R1, C2, R2, D1)
                End If
                ChangeF = True
            Case 6
                DataS = GetBlockData(DataGridView1, C1, R1, C2, R2)
                FillData(DataGridView1, C1, R1, C2, R2, "")
                ChangeF = True

        End Select

    End Sub

    'データセット
    Private Sub SetData()
        Dim R1 As Integer
        Select Case FormNo
            Case pParaT
                Dim I As Integer, J As Integer, K As Integer, N As Integer
                For I = 1 To NT
                    K = TNo(I) 'データ順対応
                    DataGridView1.Rows(I - 1).HeaderCell.Value = TName(K)
                    For J = 0 To 2
                        ' A negative value means no value and shows as a blank cell.
                        If TPara(K, J) >= 0 Then
                            DataGridView1.Rows(I - 1).Cells(J).Value = TPara(K, J)
                        Else
                            DataGridView1.Rows(I - 1).Cells(J).Value = ""
                        End If
                    Next J
                Next I

            Case pParaSB
                R1 = 0
                ' Two lists share one grid: NS rows from SName and SPara, then NB rows from BName
                ' and BPara, with R1 running across both. With NS = 10, the first BName row is
                ' grid row index 10.
                For I As Integer = 1 To NS
                    DataGridView1.Rows(R1).HeaderCell.Value = SName(I)
                    For J As Integer = 0 To 1
                        If SPara(I, J) >= 0 Then
                            DataGridView1.Rows(R1).Cells(J).Value = SPara(I, J)
                        Else
                            DataGridView1.Rows(R1).Cells(J).Value = ""
                        End If
                    Next J
                    R1 += 1
                Next I
                For I As Integer = 1 To NB
                    DataGridView1.Rows(R1).HeaderCell.Value = BName(I)
                    For J As Integer = 0 To 1
                        If BPara(I, J) >= 0 Then
                            DataGridView1.Rows(R1).Cells(J).Value = BPara(I, J)
                        Else
                            DataGridView1.Rows(R1).Cells(J).Value = ""
                        End If
                    Next J
                    R1 += 1
                Next I

            Case pParaS
                For I As Integer = 1 To NS
                    DataGridView1.Rows(I - 1).HeaderCell.Value = SName(I)
                    With DataGridView1.Rows(I - 1).Cells
                        .Item(0).Value = DataS(I, 2)
                        .Item(1).Value = DataS(I, 3)
                    End With
                Next I

            Case pParaL
                For I As Integer = 1 To 50
                    With DataGridView1.Rows(I - 1)
                        .HeaderCell.Value = I.ToString
                        .Cells(0).Value = LName(I, 0)
                        .Cells(1).Value = LName(I, 1)
                    End With
                Next I

            Case pParaF
                Dim I As Integer, J As Integer, K As Integer
                For I = 1 To NF
                    K = FNo(I) 'データ順対応
                    DataGridView1.Rows(I - 1).HeaderCell.Value = FName(K)
                    ' J is 0 here, the only column; the cell shows the Bunrui entry at index
                    ' BunruiP(K).
                    DataGridView1.Rows(I - 1).Cells(J).Value = Bunrui(BunruiP(K))
                Next I

        End Select
    End Sub

    'データ取得
    Private Sub GetData()
        Dim I As Integer, J As Integer, K As Integer
        Dim I1 As Integer
        Dim S As String

        ' If nothing has changed since Load, the arrays are left untouched.
        If ChangeF = False Then Exit Sub

        Select Case FormNo

            Case pParaT
                For I = 1 To NT
                    K = TNo(I) 'データ順対応
                    ' A 0 in columns 0 and 1 is stored as -1 and shows blank next time. Column 2
                    ' becomes -1 only when blank, so a typed 0 there stays 0.
                    TPara(K, 0) = IVal(DataGridView1.Rows(I - 1).Cells(0).Value)
                    If TPara(K, 0) = 0 Then TPara(K, 0) = -1
                    TPara(K, 1) = IVal(DataGridView1.Rows(I - 1).Cells(1).Value)
                    If TPara(K, 1) = 0 Then TPara(K, 1) = -1
                    S = DataGridView1.Rows(I - 1).Cells(2).Value
                    If S > "" Then
                        TPara(K, 2) = IVal(S)
                    Else
                        TPara(K, 2) = -1
                    End If
                Next I

            Case pParaSB
                I1 = 0
                For I = 1 To NS
                    ' Same rules as the teacher table. I1 runs across both loops in the row order
                    ' SetData used.
                    SPara(I, 0) = IVal(DataGridView1.Rows(I1).Cells(0).Value)
                    If SPara(I, 0) = 0 Then SPara(I, 0) = -1
                    S = DataGridView1.Rows(I1).Cells(1).Value
                    If S > "" Then
                        SPara(I, 1) = IVal(S)
                    Else
                        SPara(I, 1) = -1
                    End If
                    I1 += 1
                Next I

                For I = 1 To NB
                    BPara(I, 0) = IVal(DataGridView1.Rows(I1).Cells(0).Value)
                    If BPara(I, 0) = 0 Then BPara(I, 0) = -1
                    S = DataGridView1.Rows(I1).Cells(1).Value
                    If S > "" Then
                        BPara(I, 1) = IVal(S)
                    Else
                        BPara(I, 1) = -1
                    End If
                    I1 += 1
                Next I

            Case pParaS
                For I = 1 To NS
                    DataS(I, 2) = DataGridView1.Rows(I - 1).Cells(0).Value
                    DataS(I, 3) = DataGridView1.Rows(I - 1).Cells(1).Value
                Next I

            Case pParaL
                ' NL becomes the last row with text in either column, found by scanning up from
                ' row 50. If rows 3 and 7 are filled, NL = 7, and rows 1 to 7 are copied,
                ' including the blank rows between them.
                NL = 0
                For I = 50 To 1 Step -1
                    If CStr(DataGridView1.Rows(I - 1).Cells(0).Value) > "" Then
                        NL = I
                        Exit For
                    ElseIf CStr(DataGridView1.Rows(I - 1).Cells(1).Value) > "" Then
                        NL = I
                        Exit For
                    End If
                Next I

                For I = 1 To NL
                    LName(I, 0) = DataGridView1.Rows(I - 1).Cells(0).Value
                    LName(I, 1) = DataGridView1.Rows(I - 1).Cells(1).Value
                Next I

            Case pParaF
                ' Cleared first, so a room whose cell is blank or matches no Bunrui entry ends
                ' with 0.
                Array.Clear(BunruiP, 0, BunruiP.Length)
                For I = 1 To NF
                    K = FNo(I)
                    S = DataGridView1.Rows(I - 1).Cells(0).Value
                    If S > "" Then
                        ' Only Bunrui(1) to Bunrui(4) are compared, and the first match is used.
                        For J = 1 To 4
                            If S = Bunrui(J) Then
                                BunruiP(K) = J
                                Exit For
                            End If
                        Next J
                    End If
                Next I


        End Select

    End Sub

End Class
