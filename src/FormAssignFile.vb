''' <summary>
''' A dialog for choosing between a normal save and a backup to a named file, with an optional day
''' range. The caller sets SaveF, DayS and DayE before showing it, and reads OkF and the updated
''' DayS/DayE afterwards. On load, both day lists are filled with NDay entries and preselected from
''' the 1-based DayS/DayE. SetControl enables the controls to match the chosen mode, and the two
''' SelectedIndexChanged handlers keep the start day no later than the end day.
''' </summary>
Public Class FormAssignFile
    Public SaveF As Boolean '(get,set)ファイルの保存範囲を指定on/off
    Public DayS As Integer  '(get,set)保存する範囲の最初の日(1～)
    Public DayE As Integer  '(get,set)保存する範囲の最後の日(1～)

    Private Sub FormAssignFile_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer

        LoadForm(Me, Nothing)

        SetControl()
        ' SaveF decides whether the range controls are shown at all. SetControl separately decides
        ' whether they are enabled.
        Label2.Visible = SaveF
        Label3.Visible = SaveF
        cmbDayS.Visible = SaveF
        cmbDayE.Visible = SaveF
        cmbDayS.Items.Clear()
        cmbDayE.Items.Clear()
        For i = 1 To NDay
            cmbDayS.Items.Add(DT(i) + "(" + DayName(DW(i)) + ")")
            cmbDayE.Items.Add(DT(i) + "(" + DayName(DW(i)) + ")")
        Next
        ' Setting the start index fires cmbDayS_SelectedIndexChanged while cmbDayE still has no
        ' selection (-1), so the end is pulled to match. The next line then sets the real end. For
        ' example, DayS=4 and DayE=2 select index 3, then index 1, and the end handler pulls the
        ' start back to index 1.
        cmbDayS.SelectedIndex = DayS - 1
        cmbDayE.SelectedIndex = DayE - 1
        btnOK.Select()
    End Sub

    Private Sub FormAssignChange_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If eventArgs.KeyCode = Keys.F1 Then
            Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, Me.Text & ".htm")
        End If
    End Sub

    Private Sub FormAssignChange_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        OkF = False
    End Sub

    Private Sub FormAssignChange_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveForm(Me, Nothing)
    End Sub

    '通常 - バックアップ
    Private Sub opt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optBackup.CheckedChanged, optNormal.CheckedChanged
        SetControl()
    End Sub

    'ファイル選択
    Private Sub btnSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSet.Click
        Dim SaveFile As String
        SaveFile = txtFileName.Text
        With FormMain.OpenFileDialog1
            Try
                ' Any exception here is swallowed, so the dialog keeps whatever initial directory
                ' it already had.
                .InitialDirectory = System.IO.Path.GetDirectoryName(SaveFile)
            Catch ex As Exception
            End Try
            .FileName = IO.Path.GetFileName(SaveFile)

            ' When saving, the chosen file may not exist yet. Otherwise it must already exist.
            .CheckFileExists = Not SaveF

            .CheckPathExists = True
            .ShowReadOnly = False
            .Filter = "時間割ファイル(*.dalvoria)|*.dalvoria"
            .FilterIndex = 1
            .DefaultExt = ""            '拡張子を付けない
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                txtFileName.Text = .FileName
            End If
        End With
    End Sub

    '保存範囲
    Private Sub cmbDayS_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDayS.SelectedIndexChanged
        Dim DA As Integer
        Dim DE As Integer

        DA = cmbDayS.SelectedIndex
        DE = cmbDayE.SelectedIndex
        ' If the start moves past the end, the end follows it. For example, start 5 and end 3
        ' makes end 5.
        If DA > DE Then
            cmbDayE.SelectedIndex = DA
        End If
    End Sub

    '保存範囲
    Private Sub cmbDayE_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDayE.SelectedIndexChanged
        Dim DA As Integer
        Dim DE As Integer

        DA = cmbDayS.SelectedIndex
        DE = cmbDayE.SelectedIndex
        ' If the end moves before the start, the start follows it down.
        If DA > DE Then
            cmbDayS.SelectedIndex = DE
        End If
    End Sub

    'OK
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' In normal mode no file name is required, and DayS/DayE keep the values the caller passed
        ' in.
        If optBackup.Checked = True Then
            If txtFileName.Text.Length = 0 Then
                MsgOkE("ファイル名を入力してください。")
                txtFileName.Select()
                Exit Sub
            End If
            ' These convert the zero-based combo index back to a 1-based day number.
            DayS = cmbDayS.SelectedIndex + 1    '時間割に保存する日付範囲
            DayE = cmbDayE.SelectedIndex + 1
        End If
        ' Close runs FormClosing, which clears OkF, so OkF must be set after Close. Cancel and
        ' closing the window leave OkF False.
        Me.Close()
        OkF = True
    End Sub

    '取消
    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub SetControl()
        Dim F1 As Boolean
        Dim F2 As Boolean
        ' F1 enables the file controls only in backup mode. F2 enables the range only in backup
        ' mode when SaveF is on.
        If optNormal.Checked = True Then
            F1 = False
            F2 = False
        Else
            F1 = True
            F2 = SaveF
        End If
        Label1.Enabled = F1                                 'ファイル名
        txtFileName.Enabled = F1
        btnSet.Enabled = F1                                 'ファイル選択ボタン

        Label2.Enabled = F2                                 '保存範囲
        Label3.Enabled = F2
        cmbDayS.Enabled = F2
        cmbDayE.Enabled = F2
    End Sub
End Class
