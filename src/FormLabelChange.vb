''' <summary>
''' A dialog that lists the names of one of six label kinds and lets the user rename one entry at a
''' time. LabelNo picks the kind, and every lookup and Select Case depends on it. Load takes the
''' current counts, sizes the grid and fills it through SetData. A right-click selects a cell and
''' opens the context menu, whose rename item maps the current row back to an index in the shared
''' name array, rejects duplicates through CheckName, writes the new name and appends the change to
''' the ChangeName log. Column widths are restored at Load and saved again at closing.
''' </summary>
Public Class FormLabelChange
    ''' <summary>
    ''' The caller must set this to a value from 1 to 6 before the form loads, because it indexes
    ''' DataName and DataN directly.
    ''' </summary>
    Public LabelNo As Integer
    ''' <summary>
    ''' Filled at each Load, as the one dialog is shown again after labels are added. Index 0 is
    ''' unused; LabelNo runs from 1 to 6.
    ''' </summary>
    Dim DataN() As Integer
    ''' <summary>
    ''' Index 0 is empty so that LabelNo can index this array with no offset.
    ''' </summary>
    Dim DataName() As String = {"", "教師", "クラス", "特別教室", "科目", "選択科目", "選択クラス"}

    Private Sub FormLabelChange_Load( _
                    ByVal eventSender As System.Object, _
                    ByVal eventArgs As System.EventArgs) _
            Handles MyBase.Load
        Dim FormName As String = Me.Name
        Dim MTitleN As String = DataName(LabelNo)
        ' The counts are captured here at each Load, so the grid is sized from the values current
        ' when the dialog opens.
        DataN = New Integer() {0, NT, NC, NF, NS, NB, NR}

        DataGridView1.Font = ScreenFont
        Text = MTitleN & "名の変更"

        SetDGVStyle(DataGridView1)
        With Me.DataGridView1
            .RowCount = DataN(LabelNo)

            .ColumnCount = 1
            .TopLeftHeaderCell.Value = "NO"
            ' Stored widths take precedence, and the default of 10 CharWidth + 2 applies only when
            ' no key has been saved yet.
            .RowHeadersWidth = GetKeyInt(FormName, "ColWidth0", 10 * CharWidth + 2)
            .Columns(0).HeaderCell.Value = MTitleN
            .Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns(0).Width = GetKeyInt(FormName, "ColWidth1", 15 * CharWidth)
        End With
        ' The form width is taken from the grid after both widths have been set, so it reflects
        ' the restored column sizes.
        Me.Width = GetFormWidth(DataGridView1)
        LoadForm(Me, FormName)
        ' SetData writes into rows by index, so it has to run after RowCount has been set.
        SetData()

        Me.DataGridView1.CurrentCell = Me.DataGridView1.Rows(0).Cells(0)

    End Sub

    Private Sub FormLabelChange_KeyDown( _
                    ByVal eventSender As System.Object, _
                    ByVal eventArgs As System.Windows.Forms.KeyEventArgs) _
            Handles MyBase.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Select Case KeyCode
            Case System.Windows.Forms.Keys.F1
                System.Windows.Forms.Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, "ラベル名の変更.htm")
        End Select
    End Sub
    Private Sub FormLabelChange_FormClosing( _
            ByVal eventSender As System.Object, _
            ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) _
                Handles Me.FormClosing
        Dim FormName As String = Me.Name
        SaveForm(Me, FormName)
        ' These keys match the ones read at Load, so the next opening restores the widths the user
        ' left.
        SetKeyInt(FormName, "ColWidth0", DataGridView1.RowHeadersWidth)
        SetKeyInt(FormName, "ColWidth1", DataGridView1.Columns(0).Width)
    End Sub

    ''' <summary>
    ''' When a selected column is resized, the same width is applied to every column in the selected
    ''' range. The handler is detached during the loop so that those width changes do not fire this
    ''' event again.
    ''' </summary>
    Private Sub DataGridView1_ColumnWidthChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) _
            Handles DataGridView1.ColumnWidthChanged
        Dim Width As Integer = e.Column.Width
        ' Col is made 1-based to match the C1..C2 range that GetSelectColumns returns.
        Dim Col As Integer = e.Column.Index + 1
        Dim C1, C2, I As Integer
        With Me.DataGridView1
            If .Columns(Col - 1).Selected Then
                GetSelectColumns(DataGridView1, C1, C2)
                If Col >= C1 And Col <= C2 Then
                    RemoveHandler DataGridView1.ColumnWidthChanged, AddressOf DataGridView1_ColumnWidthChanged
                    For I = C1 To C2
                        .Columns(I - 1).Width = Width
                    Next
                    AddHandler DataGridView1.ColumnWidthChanged, AddressOf DataGridView1_ColumnWidthChanged
                End If
            End If
        End With
    End Sub
    Private Sub DataGridView1_MouseDown(ByVal sender As Object, ByVal EventArgs As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseDown
        Dim EventX As Integer = EventArgs.X
        Dim EventY As Integer = EventArgs.Y
        Dim Button As System.Windows.Forms.MouseButtons = EventArgs.Button
        Select Case Button
            Case System.Windows.Forms.MouseButtons.Right
                SetCellPos(DataGridView1, EventX, EventY)
                ' The menu opens only if OkF is true after SetCellPos has processed the click
                ' position.
                If Not OkF Then Exit Sub
                Me.Activate()
                Me.DataGridView1.Select()
                ' PA and PB receive the selected row range before the context menu opens.
                GetSelectRows(Me.DataGridView1, PA, PB)
                Me.ContextMenuStrip1.Show(Me.DataGridView1, New System.Drawing.Point(EventX, EventY))
        End Select
    End Sub
    Public Sub pumChangeName_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pumChangeName.Click
        Dim OldName As String = ""
        Dim ErrL As String = ""
        Dim N As Integer


        ' At most 10 renames are recorded in the shared log; once ChangeNameN reaches 10, further
        ' renames are refused.
        If ChangeNameN >= 10 Then
            MsgOkE("一度に変更できる名前は" & Str(ChangeNameN) & " 個までです。")
            Exit Sub
        End If
        ' P is the 1-based row number. Kinds 1 to 3 map rows through TNo, CNo and FNo, so if
        ' TNo(3) = 7, row 3 edits TName(7). Kinds 4 to 6 use P as the index directly, which
        ' matches the order SetData fills in.
        Dim P As Integer = Me.DataGridView1.CurrentCell.RowIndex + 1
        Select Case LabelNo
            Case 1 '教師
                N = TNo(P)
                OldName = TName(N)
            Case 2 'クラス
                N = CNo(P)
                OldName = CName(N)
            Case 3
                N = FNo(P)
                OldName = FName(N)
            Case 4
                N = P
                OldName = SName(N)
            Case 5
                N = P
                OldName = BName(N)
            Case 6
                N = P
                OldName = RName(N)
        End Select
        Dim Name2 As String = InputBox("", "名前の変更 （" & OldName & ")", OldName)
        ' An empty reply or an unchanged name ends the method without any change.
        If Name2 = "" Or Name2 = OldName Then Exit Sub
        If CheckName(Name2, ErrL) = False Then
            MsgOkE(Name2 & " は既に" & ErrL & "登録されています。")
            Exit Sub
        End If
        Select Case LabelNo
            Case 1
                TName(N) = Name2
            Case 2
                CName(N) = Name2
            Case 3
                FName(N) = Name2
            Case 4
                SName(N) = Name2
            Case 5
                BName(N) = Name2
            Case 6
                RName(N) = Name2
        End Select
        ' Only the edited cell is updated, since the row order does not change.
        Me.DataGridView1.Rows(P - 1).Cells(0).Value = Name2
        ChangeNameN += 1
        ' Each log entry stores the label kind, the array index, the old name and the new name, at
        ' 1-based positions 1 to 10.
        ChangeNamePos(ChangeNameN, 0) = LabelNo
        ChangeNamePos(ChangeNameN, 1) = N
        ChangeName1(ChangeNameN) = OldName
        ChangeName2(ChangeNameN) = Name2
    End Sub
    ''' <summary>
    ''' Returns False on the first exact match in the relevant list. For kinds 2 and 6, the other
    ''' kind's list is also checked, and ErrorLablel is set just before that second search. A match
    ''' in the kind's own list therefore leaves ErrorLablel as the caller passed it, which is empty
    ''' here.
    ''' </summary>
    Private Function CheckName(ByVal Name2 As String, ByRef ErrorLablel As String) As Boolean
        Dim I As Integer
        Select Case LabelNo
            Case 1
                For I = 1 To NT
                    If TName(I) = Name2 Then
                        Return False
                    End If
                Next
            Case 2
                For I = 1 To NC
                    If CName(I) = Name2 Then Return False
                Next
                ErrorLablel = "選択クラス名に"
                For I = 1 To NR
                    If RName(I) = Name2 Then Return False
                Next
            Case 3
                For I = 1 To NF
                    If FName(I) = Name2 Then Return False
                Next
            Case 4
                For I = 1 To NS
                    If SName(I) = Name2 Then Return False
                Next
            Case 5
                For I = 1 To NB
                    If BName(I) = Name2 Then Return False
                Next
            Case 6
                For I = 1 To NR
                    If RName(I) = Name2 Then Return False
                Next
                ErrorLablel = "クラス名に"
                For I = 1 To NC
                    If CName(I) = Name2 Then Return False
                Next
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Row headers show 1 to Ln. Kinds 1 to 3 list names in the order given by their order arrays,
    ''' while kinds 4 to 6 list them in storage order.
    ''' </summary>
    Private Sub SetData()
        Dim I As Integer
        Dim Ln As Integer
        Ln = DataN(LabelNo)
        With Me.DataGridView1
            For I = 1 To Ln
                .Rows(I - 1).HeaderCell.Value = I.ToString
            Next
            Select Case LabelNo
                Case 1
                    For I = 1 To Ln : .Rows(I - 1).Cells(0).Value = TName(TNo(I)) : Next
                Case 2
                    For I = 1 To Ln : .Rows(I - 1).Cells(0).Value = CName(CNo(I)) : Next
                Case 3
                    For I = 1 To Ln : .Rows(I - 1).Cells(0).Value = FName(FNo(I)) : Next
                Case 4
                    For I = 1 To Ln : .Rows(I - 1).Cells(0).Value = SName(I) : Next
                Case 5
                    For I = 1 To Ln : .Rows(I - 1).Cells(0).Value = BName(I) : Next
                Case 6
                    For I = 1 To Ln : .Rows(I - 1).Cells(0).Value = RName(I) : Next
            End Select
        End With
    End Sub

End Class
