' Fills a multi-select list with the kind of item chosen by LabelNo and restores the earlier
' choice from SelectedNo and SelectedN. Kind 0 is changed days, 1 is TName in TNo order, 2 is
' CName in CNo order and 3 is FName in FNo order. OK writes the selected 1-based list positions
' back into SelectedNo(LabelNo, …) and their count into SelectedN(LabelNo). Cancel or closing the
' window leaves the stored choice as it was. F1 opens the help topic that matches the current
' kind.
Option Strict Off
Option Explicit On
Friend Class FormSelectLabelM
	Inherits System.Windows.Forms.Form

    '印刷するラベルを選択する (ラベルプリントの場合）
    Private Sub FormSelectLabelM_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadForm(Me)
        List1.Font = ScreenFont

        Dim i, k, n As Integer

        List1.Items.Clear()

        Select Case LabelNo
            Case 0
                For i = 1 To ChangedDayN
                    ' Each changed day is shown as its date followed by its weekday name in
                    ' parentheses.
                    List1.Items.Add(DT(ChangedDay(i)) & "(" & DayName(DW(ChangedDay(i))) & ")")
                Next i
            Case 1
                For i = 1 To VBMy.NT
                    List1.Items.Add(TName(TNo(i)))
                Next i
            Case 2
                For i = 1 To NC
                    List1.Items.Add(CName(CNo(i)))
                Next i
            Case 3
                For i = 1 To NF
                    List1.Items.Add(FName(FNo(i)))
                Next i
        End Select

        n = List1.Items.Count
        k = SelectedN(LabelNo)

        ' Stored positions are 1-based, so position a selects row a-1. A position beyond the
        ' current item count is skipped: if 4 was stored and the list now has 3 rows, it is
        ' ignored.
        For i = 1 To k
            Dim a As Integer
            a = SelectedNo(LabelNo, i)
            If a <= n Then List1.SetSelected(a - 1, True)
        Next i

        List1.Select()

    End Sub

    Private Sub FormSelectLabelM_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        ' =================================================================
        '   F1キー(ヘルプ)
        ' =================================================================
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then

            Dim H As String

            ' The help anchor is the date topic only for kind 0, and the timetable topic for every
            ' other kind.
            If VBMy.LabelNo = 0 Then
                H = "印刷する日付"
            Else
                H = "印刷する時間割"
            End If


            System.Windows.Forms.Help.ShowHelp(My.Forms.FormMain, HelpFile, HelpNavigator.Topic, "印刷.htm#" + H)
            Exit Sub
        End If

    End Sub

    Private Sub FormSelectLabelM_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        SaveForm(Me)
    End Sub

    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        Dim i, j, k As Integer

        '       LabelNo = 現在選ばれているボタン番号
        '       SelectedNo = 配列でぇーたを保有する(特定ラベルに対するリストでのボタン番号リスト）

        '       LabelNo = 0 日付
        '                 1 先生（TNo指定)
        '                 2 クラス（CNo指定)
        '                 3 Kamoku 科目（FNo指定)

        '選択内容は  「SelectedNo()=i」ただし、SelectedN(LabelNo)個ある

        If List1.SelectedItems.Count = 0 Then
            ' An empty selection is rejected and the form stays open, so the stored choice never
            ' becomes empty from here.
            MsgOkI(MenuLabel(LabelNo) + "を選択してください。")
            Exit Sub
        End If

        k = List1.Items.Count

        j = 0
        ' Rows are scanned in list order, so the stored positions are ascending. If rows 0 and 2
        ' are selected, SelectedNo gets 1 and 3 and SelectedN becomes 2.
        For i = 1 To k
            If List1.GetSelected(i - 1) Then
                j = j + 1
                SelectedNo(LabelNo, j) = i
            End If
        Next i

        ' Entries past j left over from an earlier, larger selection are kept in SelectedNo, but
        ' SelectedN limits readers to the first j.
        SelectedN(LabelNo) = j
        Me.Close()

    End Sub

    ''' <summary>
    ''' Closes without writing anything, so SelectedNo and SelectedN keep the values they had when
    ''' the form opened.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        '       LabelNo = 現在選ばれているボタン番号
        '       SelectedNo = 配列でぇーたを保有する(特定ラベルに対するリストでのボタン番号リスト）

        Me.Close()
    End Sub
End Class
