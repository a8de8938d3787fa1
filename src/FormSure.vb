''' <summary>
''' Lets the user review and change marks on the moved items before committing them. Entry i of the
''' shared MovedW and MovedP arrays gives a kind (1, 2 or 3, selecting the T, C or F arrays) and an
''' index into that kind. Load copies each current mark into MarkingL, the popup menu edits only
''' MarkingL, and selecting an entry updates any loaded FormModify form of that kind. OK runs
''' Decide, which writes changed marks back, records them in MarkedW and sets OkF, while any other
''' close leaves OkF False.
''' </summary>
Friend Class FormSure
    ''' <summary>
    ''' Pending marks, indexed from 1 in step with list position plus one, with slot 0 unused, so up
    ''' to 400 moved items fit.
    ''' </summary>
    Private MarkingL(400) As Integer

    Private Sub FormSure_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim i, t As Integer

        Call LoadForm(Me)
        List1.Font = ScreenFont

        List1.Items.Clear()
        For i = 1 To NMoved
            t = MovedP(i)
            Select Case MovedW(i)
                Case 1
                    ' The popup handler replaces only the first character of this text, so the
                    ' mark prefix from MarkW is treated as one character wide.
                    MarkingL(i) = TMark(t)
                    List1.Items.Add(MarkW(TMark(t)) + TName(t))
                Case 2
                    MarkingL(i) = CMark(t)
                    List1.Items.Add(MarkW(CMark(t)) + CName(t))
                Case 3
                    MarkingL(i) = FMark(t)
                    List1.Items.Add(MarkW(FMark(t)) + FName(t))
            End Select
        Next i
        btnBack.Enabled = False
        btnNext.Enabled = True
        ' With nothing selected, Next sets SelectedIndex from -1 to 0, the first entry.
        List1.SelectedIndex = -1
        List1.Select()
    End Sub

    Private Sub FormSure_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            Call System.Windows.Forms.Help.ShowHelp(FormMain, HelpFile, System.Windows.Forms.HelpNavigator.Topic, Me.Text & ".htm")
        End If
    End Sub

    Private Sub FormSure_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Every close clears OkF, including the one inside Decide, which sets it back to True only
        ' after Close returns.
        OkF = False
    End Sub

    Private Sub FormSure_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Call SaveForm(Me)
    End Sub

    Private Sub List1_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
    End Sub

    Private Sub List1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles List1.SelectedIndexChanged
        Dim i, t As Integer
        ' The list index is 0-based while MovedP, MovedW and MarkingL are 1-based, hence the +1.
        i = List1.SelectedIndex + 1
        t = MovedP(i)
        Select Case MovedW(i)
            Case 1
                If FormModifyT.LoadF Then
                    Call SetMovedT(t)
                    ' TP holds 1-based positions and the combo is 0-based, so TP(t) = 4 selects
                    ' combo item 3.
                    FormModifyT.Combo1.SelectedIndex = TP(t) - 1
                End If
            Case 2
                If FormModifyC.LoadF Then
                    Call SetMovedC(t)
                    FormModifyC.Combo1.SelectedIndex = CP(t) - 1
                End If
            Case 3
                If FormModifyF.LoadF Then
                    Call SetMovedF(t)
                    FormModifyF.Combo1.SelectedIndex = FP(t) - 1
                End If
        End Select
        ' Back is disabled on the first entry and Next on the last, so the buttons keep the index
        ' inside the list.
        If i > 1 Then
            btnBack.Enabled = True
        Else
            btnBack.Enabled = False
        End If
        If i < NMoved Then
            btnNext.Enabled = True
        Else
            btnNext.Enabled = False
        End If
    End Sub

    Private Sub btnBack_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnBack.Click
        List1.SelectedIndex = List1.SelectedIndex - 1
    End Sub

    Private Sub btnNext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnNext.Click
        List1.SelectedIndex = List1.SelectedIndex + 1
    End Sub

    Private Sub btnOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOk.Click
        Call Decide()
    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub PopUpMenuMarking_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pumMarking6.Click, pumMarking5.Click, pumMarking4.Click, pumMarking3.Click, pumMarking2.Click, pumMarking1.Click
        Dim i, m, im As Integer

        ' Each menu item's Tag carries its mark number, and tag 6 is stored as mark 0.
        im = CInt(CType(eventSender, System.Windows.Forms.ToolStripMenuItem).Tag)

        i = List1.SelectedIndex
        m = i + 1
        If im = 6 Then im = 0
        ' Only the list text and MarkingL change here; the shared mark arrays stay as they were
        ' until Decide.
        List1.Items(i) = MarkW(im) & Mid(CStr(List1.Items(i)), 2)
        MarkingL(m) = im
    End Sub

    Private Sub Decide()
        Dim m, t, ni, i As Integer
        ni = 0
        ' MarkedW is built as a count followed by one record per changed item.
        MarkedW = ""
        For m = 1 To NMoved
            t = MovedP(m)
            i = m - 1
            Select Case MovedW(m)
                Case 1
                    If TMark(t) <> MarkingL(m) Then
                        ni = ni + 1
                        ' Each record is the kind, then position, old mark and new mark, so the
                        ' old mark must be read before the assignment below. For example, a kind 1
                        ' entry with TP(t) = 5 going from 0 to 2 appends SetInt(1) & SetInt3(5, 0,
                        ' 2).
                        MarkedW = MarkedW & SetInt(1) & SetInt3(TP(t), TMark(t), MarkingL(m))
                        TMark(t) = MarkingL(m)
                        If FormLabelA(1).LoadF Then
                            ' Row TP(t) - 1 of the kind's label grid takes the list text, which
                            ' already shows the new mark.
                            FormLabelA(1).DataGridView1.Rows(TP(t) - 1).Cells(0).Value = List1.Items(i)
                        End If
                    End If
                Case 2
                    If CMark(t) <> MarkingL(m) Then
                        ni = ni + 1
                        MarkedW = MarkedW & SetInt(2) & SetInt3(CP(t), CMark(t), MarkingL(m))
                        CMark(t) = MarkingL(m)
                        If FormLabelA(2).LoadF Then
                            FormLabelA(2).DataGridView1.Rows(CP(t) - 1).Cells(0).Value = List1.Items(i)
                        End If
                    End If
                Case 3
                    If FMark(t) <> MarkingL(m) Then
                        ni = ni + 1
                        MarkedW = MarkedW & SetInt(3) & SetInt3(FP(t), FMark(t), MarkingL(m))
                        FMark(t) = MarkingL(m)
                        If FormLabelA(3).LoadF Then
                            FormLabelA(3).DataGridView1.Rows(FP(t) - 1).Cells(0).Value = List1.Items(i)
                        End If
                    End If
            End Select
        Next m
        ' The change count is known only after the loop, so it is prepended here; with no changes
        ' MarkedW is just SetInt(0).
        MarkedW = SetInt(ni) & MarkedW
        Me.Close()
        ' Set after Close because FormClosing resets OkF to False.
        OkF = True
    End Sub
End Class
