' Lists the entries of UpKoma in a four-column grid inside the FormMain MDI window. Each row shows
' the DataA teacher, subject, class and comment fields of one entry, with the entry number as its
' row header. Load sizes the columns from saved widths, fills the rows through SetData and
' SetData1, and then sets LoadF; closing saves the widths back only while LoadF is set. A
' right-click builds FormMain's shared popup menu for the selected rows, and MenuModify acts on a
' menu item index after reading the selection again. GetKomaNo turns the current row back into an
' entry number in KomaNo.
Partial Friend Class FormUpKoma
    Inherits System.Windows.Forms.Form
    Public LoadF As Boolean

    Private JN As Integer
    Private NE As Integer
    ''' <summary>
    ''' Character lengths per column: LL(0) is for the row header and LL(1) to LL(4) are for the
    ''' four grid columns, all set in Load.
    ''' </summary>
    Private LL(4) As Integer

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.MdiParent = FormMain
        FormMain.Show()
    End Sub

    Private Sub FormUpKoma_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        DataGridView1.Font = ScreenFont

        ' JN is the column count; the loop below pairs grid column I-1 with LL(I).
        JN = 4
        LL(0) = 5                 '教師記号
        LL(1) = LenT              '教師名
        LL(2) = LenS              '科目
        LL(3) = LenC              'クラス名
        LL(4) = LenS              'コメント

        SetDGVStyle(DataGridView1)
        With DataGridView1
            .ColumnCount = JN
            .TopLeftHeaderCell.Value = "NO"
            ' A saved width takes precedence; the default, with LL(0) = 5, is ten character widths
            ' plus 2 pixels.
            .RowHeadersWidth = GetKeyInt(Me.Name, "ColWidth0", (LL(0) + 5) * CharWidth + 2)
            Dim JJ As String = "教師,科目,クラス,選択"
            Dim S As String
            Dim I As Integer
            For I = 1 To JN
                S = ReadStr(JJ)
                .Columns(I - 1).HeaderCell.Value = S
                .Columns(I - 1).SortMode = DataGridViewColumnSortMode.NotSortable
                ' Str(1) gives " 1" with a leading space, so Mid from position 2 makes the key
                ' "ColWidth1"; closing writes under the same keys.
                .Columns(I - 1).Width = GetKeyInt(Me.Name, "ColWidth" & Mid(Str(I), 2), GetCellWidth(S, LL(I) + 4))
            Next
        End With

        Me.Width = GetFormWidth(DataGridView1)
        LoadForm(Me)

        SetData()
        ' With any entries, Sgn(NUpKoma) is 1, so the first row becomes current; for example,
        ' NUpKoma = 7 gives row 0.
        DataGridView1.CurrentCell = DataGridView1.Rows(Sgn(NUpKoma) - 1).Cells(0)

        ' Set last, so a close that comes before loading has finished saves nothing.
        LoadF = True

    End Sub

    Private Sub FormUpKoma_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' 6 identifies this form both in the shared ordering and in ActiveFormModifyNo while it is
        ' active; Deactivate resets the latter to 0.
        SetFormOrder(6)
        ActiveFormModifyNo = 6
    End Sub

    Private Sub FormUpKoma_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        ActiveFormModifyNo = 0
    End Sub

    Private Sub FormUpKoma_KeyDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Integer = eventArgs.KeyCode
        If KeyCode = System.Windows.Forms.Keys.F1 Then
            Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, Text & "の表示.htm")
        End If
    End Sub

    ' Mono disposes an MDI child's grid before FormClosed, so the widths are kept on FormClosing.
    Friend Sub FormUpKoma_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Mono closes at exit also an MDI child never shown, and on a restart one whose grid it has
        ' disposed; neither holds anything to keep.
        If Not LoadF OrElse IsDisposed Then Exit Sub

        SaveForm(Me)

        SetKeyInt(Me.Name, "ColWidth0", DataGridView1.RowHeadersWidth)
        Dim I As Integer
        For I = 1 To JN
            SetKeyInt(Me.Name, "ColWidth" & Mid(Str(I), 2), DataGridView1.Columns(I - 1).Width)
        Next
        ' Clearing the flag makes any later closing event skip the save.
        LoadF = False
    End Sub

    Private Sub DataGridView1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Enter
        If DataGridView1.CurrentCell Is Nothing = False Then
            DataGridView1.CurrentCell.Selected = True
        End If
    End Sub

    Private Sub DataGridView1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Leave
        DataGridView1.ClearSelection()
    End Sub

    Private Sub DataGridView1_MouseDown(ByVal sender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseDown

        ' Clicks do nothing when there are no entries or while SettingF is set.
        If NUpKoma = 0 Or SettingF Then
            Exit Sub
        End If

        Select Case eventArgs.Button
            Case MouseButtons.Left         '左ボタンのクリック
                If Control.ModifierKeys = Keys.Control Then       'コントロールキーを押していたら選択解除
                    DataGridView1.ClearSelection()
                    Exit Sub
                End If

            Case MouseButtons.Right        'ポップアップ
                SetCellPos(DataGridView1, eventArgs.X, eventArgs.Y)
                ' A false OkF after SetCellPos means no menu is shown.
                If OkF = False Then Exit Sub

                ' Focusing the grid fires its Enter handler, so the current cell is selected
                ' before the rows are read.
                Me.Activate()
                DataGridView1.Select()
                GetSelectRows(DataGridView1, PA, PB)

                With FormMain
                    .PopUpMenuMClear()
                    .pumUpKomaPush.Visible = True
                    .pumSepaM2.Visible = True
                    .pumKomaRepair.Visible = True
                    .pumKomaCopy.Visible = True
                    .pumKomaScrap.Visible = True
                    .pumSepaM4.Visible = True
                    .pumTableT.Visible = True
                    .pumTableC.Visible = True
                    .pumSepaM5.Visible = True
                    .pumKomaData.Visible = True

                    ' These three items are enabled only when PA equals PB, and disabled
                    ' otherwise.
                    If PA = PB Then
                        .pumTableT.Enabled = True
                        .pumTableC.Enabled = True
                        .pumKomaData.Enabled = True
                    Else
                        .pumTableT.Enabled = False
                        .pumTableC.Enabled = False
                        .pumKomaData.Enabled = False
                    End If

                    ' The menu is tied to the entry at UpKoma(PA).
                    .SetMenuTC(UpKoma(PA), 0)
                    .ContextMenuStripM.Show(DataGridView1, New System.Drawing.Point(eventArgs.X, eventArgs.Y))
                End With
        End Select
    End Sub

    Public Sub MenuModify(ByRef Index As Integer)

        ' The selection is read afresh here, and any index other than 18 to 21 does nothing.
        GetSelectRows(DataGridView1, PA, PB)

        Select Case Index
            Case 18
                PushKoma()
            Case 19
                RepairKoma()
            Case 20
                CopyKoma()
            Case 21
                ScrapKoma()
        End Select
    End Sub

    Public Sub SetData()

        NE = NUpKoma
        ' Grid rows are 0-based while UpKoma is 1-based, so row I-1 holds entry UpKoma(I).
        DataGridView1.RowCount = NE

        Dim I As Integer
        For I = 1 To NE
            SetData1(I)
        Next
    End Sub

    Public Sub SetData1(ByRef I As Integer)
        Dim K As Integer = UpKoma(I)
        With DataGridView1
            .Rows(I - 1).HeaderCell.Value = K.ToString           'コマNo
            .Rows(I - 1).Cells(0).Value = DataA(K, 1)            '教師
            .Rows(I - 1).Cells(1).Value = DataA(K, 2)            '科目名
            .Rows(I - 1).Cells(2).Value = DataA(K, 3)            'クラス名
            ' The fourth column, headed 選択, shows field 5 of DataA.
            .Rows(I - 1).Cells(3).Value = DataA(K, 5)            'コマコメント
        End With
    End Sub

    Public Sub GetKomaNo()
        If DataGridView1.CurrentCell Is Nothing Then
            ' With no current cell, KomaNo becomes 0.
            KomaNo = 0
        Else
            ' For example, row index 2 maps to UpKoma(3).
            Dim I As Integer = DataGridView1.CurrentCell.RowIndex + 1
            KomaNo = UpKoma(I)
        End If
    End Sub
End Class
