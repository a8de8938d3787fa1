' Shows the entries of the current KomaNo in a grid, one row per index into DataA, with eight data
' columns whose widths are saved per form name. Load sizes the columns from saved keys or LenA,
' then fills the grid through SetData. A click or cell change in the first column passes that
' row's TP value to FormModifyT. SettingDataF keeps DisplayTable from firing while SetData1
' refills rows, and LoadF stops FormClosing from saving widths for a form that never finished
' loading.
Option Strict Off
Option Explicit On

Friend Class FormKomaData
    Public LoadF As Boolean

    Const JN As Integer = 8
    ''' <summary>
    ''' Copy of KomaNo taken in SetData; SetData1 and DisplayTable both use it as the base index of
    ''' row 1.
    ''' </summary>
    Dim KomaNoC As Integer
    Dim SettingDataF As Boolean

    Private Sub FormKomaData_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        ' LenM(0) is for the row-header column and LenM(1..8) for the data columns.
        Dim LenM(14) As Integer
        Dim hd, tmp As String

        DataGridView1.Font = ScreenFont

        LenM(0) = 5
        For i = 1 To JN
            LenM(i) = LenA(i)
        Next i

        SetDGVStyle(DataGridView1)
        With DataGridView1
            .ColumnCount = 8
            '行ヘッダーの幅
            .TopLeftHeaderCell.Value = "   NO"
            ' With no saved key, the default is (5 + 5) * CharWidth + 2.
            .RowHeadersWidth = GetKeyInt(Name, "ColWidth0", (LenM(0) + 5) * CharWidth + 2)
            'その他ヘッダーの表示名称とソート禁止
            hd = "教師,科目,クラス,時数,選択,特別教室,分類,指定"
            For i = 1 To JN
                tmp = ReadStr(hd)
                .Columns(i - 1).HeaderCell.Value = tmp
                .Columns(i - 1).SortMode = DataGridViewColumnSortMode.NotSortable
                ' Str puts a space before positive numbers and Mid drops it: i = 3 gives
                ' "ColWidth3". FormClosing writes the same keys.
                .Columns(i - 1).Width = GetKeyInt(Name, "ColWidth" & Mid(Str(i), 2), GetCellWidth(tmp, LenM(i) + 4))
            Next i
        End With

        ' Runs after all widths are set, because GetFormWidth reads them from the grid.
        Width = GetFormWidth(DataGridView1)

        LoadForm(Me, Nothing)
        SetData()

        ' Set only after SetData, so a close before this point saves nothing.
        LoadF = True
    End Sub

    Private Sub FormKomaData_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Deactivate resets ActiveFormModifyNo to 0.
        SetFormOrder(7)
        ActiveFormModifyNo = 7
    End Sub

    Private Sub FormKomaData_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        ActiveFormModifyNo = 0
    End Sub

    Private Sub FormKomaData_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim KeyCode As Int32 = eventArgs.KeyCode
        If KeyCode = System.Windows.Forms.Keys.F1 Then
            Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, Text & "の表示.htm")
        End If
    End Sub

    ' Mono disposes an MDI child's grid before FormClosed, so the widths are kept on FormClosing.
    Friend Sub FormKomaData_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim i As Integer
        ' Mono closes at exit also an MDI child never shown, and on a restart one whose grid it has
        ' disposed; neither holds anything to keep.
        If Not LoadF OrElse IsDisposed Then Exit Sub

        SaveForm(Me, Nothing)

        SetKeyInt(Me.Name, "ColWidth0", DataGridView1.RowHeadersWidth)
        For i = 1 To JN
            SetKeyInt(Me.Name, "ColWidth" & Mid(Str(i), 2), DataGridView1.Columns(i - 1).Width)
        Next i

        ' A second FormClosing then exits at the LoadF check.
        LoadF = False
    End Sub

    Private Sub DataGridView1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView1.Enter
        ' Enter and Leave together show the highlight only while the grid has focus.
        If DataGridView1.CurrentCell IsNot Nothing Then
            DataGridView1.CurrentCell.Selected = True
        End If
    End Sub

    Private Sub DataGridView1_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView1.Leave
        DataGridView1.ClearSelection()
    End Sub

    Private Sub DataGridView1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView1.Click
        DisplayTable()
    End Sub

    Private Sub DataGridView1_CurrentCellChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView1.CurrentCellChanged
        ' Click always calls DisplayTable; a cell change calls it only when SetData1 is not
        ' refilling the grid.
        If SettingDataF = False Then DisplayTable()
    End Sub

    Private Sub DisplayTable()
        Dim i, d, j, p As Integer

        With DataGridView1
            Try
                d = .CurrentCell.RowIndex + 1
                j = .CurrentCell.ColumnIndex + 1
            Catch
                Exit Sub
            End Try

            If j = 1 Then
                ' Row numbers map to consecutive indices starting at KomaNoC, the same values
                ' SetData1 writes to the row headers.
                i = KomaNoC + d - 1
                p = DAT(i)
                ' TP values start at 1, so an open FormModifyT gets combo index TP(p) - 1;
                ' otherwise PosT passes the value to the form as it opens.
                If FormModifyT.LoadF = True Then
                    FormModifyT.Combo1.SelectedIndex = TP(p) - 1
                Else
                    PosT = TP(p)
                    FormModifyT.Show()
                End If
            End If
        End With
    End Sub

    Public Sub SetData()
        KomaNoC = KomaNo
        SetData1()
    End Sub

    Public Sub SetData1()
        Dim i, j, k, d, ii, n As Integer

        SettingDataF = True

        If KomaNoC = 0 Then
            DataGridView1.RowCount = 0
        Else
            With DataGridView1
                '表示データのセット
                n = 0
                ' The row count is set before the loops fill it.
                .RowCount = DLQ(KomaNoC) + 1
                k = KomaNoC
                ' Each group holds DBQ(k) + 1 consecutive indices. For example, with KomaNoC = 10,
                ' DBQ(10) = 1 and DBQ(12) = 0, rows 1 to 3 get headers 10, 11 and 12.
                For i = 0 To DLN(KomaNoC)
                    For j = 0 To DBQ(k)
                        n = n + 1
                        ii = k + j
                        With .Rows(n - 1)
                            .HeaderCell.Value = ii.ToString()
                            For d = 1 To JN
                                .Cells(d - 1).Value = DataA(ii, d)
                            Next d
                        End With
                    Next j
                    ' The next group starts right after the last index written.
                    k = ii + 1
                Next i
            End With
        End If

        DataGridView1.ClearSelection()

        SettingDataF = False
    End Sub
End Class
