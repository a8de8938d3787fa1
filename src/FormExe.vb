' Shows the progress of an allocation run as an MDI child of FormMain. Loading disables the rest
' of the UI, builds a one-row, five-column grid sized from the font, sets the running flag and
' records the start time in VBMy. While the run goes on, DisplayKomaModify writes the current item
' into that row, and the buttons post negative codes to VBMy.CancelP. Closing reverses the load
' steps and records the end time.
Imports VB = Microsoft.VisualBasic

Friend Class FormExe

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' The parent is set in the constructor, so the form always opens inside FormMain.
        MdiParent = My.Forms.FormMain
        My.Forms.FormMain.Show()
    End Sub

    Private Sub FormExe_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        DALVORIA.AllEnabledOff(Name)

        VBAll.LoadForm(Me, Nothing)

        'フォントの大きさからフレームの位置、大きさを決める
        Dim L As Integer = Font.Height + 5
        ' Assigning to Integer rounds half to even, so a font height of 15 gives W = 8 (7.5 rounds
        ' to 8).
        Dim W As Integer = Font.Height / 2

        Text = VBMy.TitleA

        'DataGridView1を設定
        VBAll.SetDGVStyle(DataGridView1)
        With DataGridView1
            .RowCount = 1
            ' This sizes the grid to show exactly the header and its single row.
            .Height = .ColumnHeadersHeight + .Rows(0).Height
            .ClearSelection()
        End With

        With DataGridView1
            Dim DG_Name() As String = New String() {"コマ番号", "教師", "科目", "クラス", "選択"}
            Dim WT() As Integer = New Integer() {9, VBMy.LenDT, VBMy.LenDS, VBMy.LenDC, VBMy.LenDS}
            .ColumnCount = 5
            ' The sum matches the columns, since each column adds 2 units and five columns add 10.
            ' For example, with W = 8 the first column is (9+2)*8 = 88.
            .Width = (9 + VBMy.LenDT + VBMy.LenDS + VBMy.LenDC + VBMy.LenDS + 10) * W

            For I As Integer = 1 To 5
                .Columns(I - 1).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(I - 1).Width = (WT(I - 1) + 2) * W
                .Columns(I - 1).HeaderCell.Value = DG_Name(I - 1)
            Next I
        End With

        ' Skipping a parameter is only offered when more than one is in use.
        If VBMy.UseParaN > 1 Then
            btnPassPara.Visible = True
        Else
            btnPassPara.Visible = False
        End If

        If Len(btnPassKoma.Text) > 0 Then
            btnPassKoma.Visible = True
        Else
            btnPassKoma.Visible = False
        End If

        Call DALVORIA.SetSBL()

        ' The flag and start time are set last, after the form is fully prepared.
        VBMy.ExecutingF = True      '実行中フラグ

        VBMy.SDateTime = DateTime.Now

    End Sub

    Private Sub FormExe_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        'ヘルプ
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            Call System.Windows.Forms.Help.ShowHelp(FormMain, VBAll.HelpFile, HelpNavigator.Topic, "割付の実行.htm")
        End If
    End Sub

    Private Sub FormExe_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        ' This undoes the Load steps, whichever way the form is closed.
        VBMy.EDateTime = DateTime.Now

        DALVORIA.AllEnabledOn()

        Call VBAll.SaveForm(Me, Nothing)

        VBMy.ExecutingF = False

    End Sub

    Private Sub btnPara_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPara.Click
        Call DALVORIA.InputPara()
    End Sub

    Private Sub btnPassPara_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPassPara.Click
        VBMy.CancelP = -1
    End Sub

    Private Sub btnPassKoma_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPassKoma.Click
        VBMy.CancelP = -2
    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        ' Only cancelling also closes the form, which runs the FormClosed cleanup.
        VBMy.CancelP = -3
        Me.Close()
    End Sub

    Public Sub DisplayKomaModify(ByRef I As Integer)

        Dim SN As String = ""

        ' The selection cell stays blank unless DBQ(I) is positive.
        If VBMy.DBQ(I) > 0 Then SN = VBMy.BName(VBMy.DBS(I))

        With DataGridView1.Rows(0)

            .Cells(0).Value = VBAll.UInt(I, 6)
            .Cells(1).Value = VBAll.UStr(VBMy.TName(VBMy.DAT(I)), VBMy.LenDT)
            .Cells(2).Value = VBAll.UStr(VBMy.SName(VBMy.DAS(I)), VBMy.LenDS)
            .Cells(3).Value = VBAll.UStr(DALVORIA.GetCName(I), VBMy.LenDC)
            .Cells(4).Value = SN

        End With

    End Sub

End Class
