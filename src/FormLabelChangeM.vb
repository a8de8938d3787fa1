' Lets the user rename labels in up to six categories and then either applies the renames to the
' shared data or undoes them. Each category button passes its Tag to FormLabelChange as the label
' number. ChangeNameN is reset on load and checked after each dialog returns, so the renames are
' expected in the shared ChangeNamePos, ChangeName1 and ChangeName2 tables. OK rewrites the
' matching DataA and DataR cells, saves, and ends the program. Cancel puts the old names back.
Option Strict Off
Option Explicit On

Public Class FormLabelChangeM
	Inherits System.Windows.Forms.Form
	
	Private Sub FormChangeLabel_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Starts an empty list of pending renames. OK and Cancel walk only entries 1 to
        ' ChangeNameN.
        ChangeNameN = 0

        ' A category button is enabled only when that category has at least one entry.
        btnT.Enabled = NT > 0
        btnC.Enabled = NC > 0
        btnF.Enabled = NF > 0
        btnS.Enabled = NS > 0
        btnB.Enabled = NB > 0
        btnR.Enabled = NR > 0

        ' OK stays disabled until a dialog has recorded at least one rename.
        btnOK.Enabled = False

		btnT.Select()
	End Sub 
	
	Private Sub FormChangeLabel_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            Call System.Windows.Forms.Help.ShowHelp(FormMain, HelpFile, System.Windows.Forms.HelpNavigator.Topic, Me.Text & ".htm")
        End If
    End Sub
	
	Private Sub btnLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnR.Click, btnB.Click, _
        btnT.Click, btnC.Click, btnF.Click, btnS.Click
        Dim Index As Integer
        Dim he As System.Windows.Forms.Button
        he = CType(sender, System.Windows.Forms.Button)

        ' The Tag converts to the label number, which selects the matching Select Case branch in
        ' OK and Cancel.
        Index = CInt(he.Tag)

        FormLabelChange.LabelNo = Index
        FormLabelChange.ShowDialog()


        If ChangeNameN > 0 Then btnOK.Enabled = True ' 15.7.5

    End Sub 
	
	Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
		Dim i, n, j As Integer
        Dim ChangeStr1, ChangeStr2 As String
        Dim pos As Integer
        Dim Ans As String
        Dim bTime As Integer

        n = ChangeNameN

        For i = 1 To n
            ' Column 0 holds the label number and column 1 the item's index within that category.
            LabelNo = ChangeNamePos(i, 0)
            pos = ChangeNamePos(i, 1)
            ChangeStr1 = ChangeName1(i)
            ChangeStr2 = ChangeName2(i)
            
            Select Case LabelNo

                Case 1
                    For j = 1 To NA
                        ' Matching is by index. For example, entry (1, 3) sets column 1 of every
                        ' DataA row whose DAT value is 3.
                        If DAT(j) = pos Then DataA(j, 1) = ChangeStr2
                    Next
                Case 2
                    For j = 1 To NA
                        If DAC(j) = pos Then DataA(j, 3) = ChangeStr2
                    Next
                    ' Category 2 is also stored in DataR, in columns 2 through DRC(j, 0) of each
                    ' row.
                    For j = 1 To NR
                        For bTime = 2 To DRC(j, 0)
                            If DRC(j, bTime) = pos Then DataR(j, bTime) = ChangeStr2
                        Next
                    Next
                Case 3
                    For j = 1 To NA
                        If DAF(j) = pos Then DataA(j, 6) = ChangeStr2
                    Next
                Case 4
                    For j = 1 To NA
                        If DAS(j) = pos Then DataA(j, 2) = ChangeStr2
                    Next
                Case 5
                    For j = 1 To NA
                        If DBS(j) = pos Then DataA(j, 5) = ChangeStr2
                    Next
                Case 6
                    For j = 1 To NA
                        ' Category 6 is matched by its old name text in DataA column 3, not by
                        ' index.
                        If DataA(j, 3) = ChangeStr1 Then DataA(j, 3) = ChangeStr2
                    Next
            End Select
        Next

        '----- 変更をファイルに上書き --- 15.0.0
        If ChangedPlanF Then SavePlan()
        If ChangedJisuuF Then SaveJisuu()
        If ChangedKansuuF Then SaveKansuu()
        ' Base data is always saved. The other files are saved only when their change flag is set.
        SaveBaseData()

        If ChangedNikkaF Then
            Ans = "時間割変更データを保存しますか？"
            pos = MsgBox(Ans, MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question, "日課番")
            If pos = MsgBoxResult.Yes Then
                SaveNikka(True, 1, 1, "")
            End If
        End If

        MsgOkI("『日課番』を終了します。" & vbCrLf & _
               "この後『時間番』において時間割ファイルのラベル名も変更してください。")

        ' The user entry is removed before End terminates the whole application.
        FormMain.DeleteCurrentUser()

		End
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
		Dim i, n As Integer
        Dim OldName As String
        Dim pos As Integer

        n = ChangeNameN

        ' Running in reverse means that, if one item was renamed twice, its earliest old name is
        ' restored last and wins.
        For i = n To 1 Step -1
            LabelNo = ChangeNamePos(i, 0)
            pos = ChangeNamePos(i, 1)
            OldName = ChangeName1(i)

            Select Case LabelNo
                Case 1
                    TName(pos) = OldName
                Case 2
                    CName(pos) = OldName
                Case 3
                    FName(pos) = OldName
                Case 4
                    SName(pos) = OldName
                Case 5
                    BName(pos) = OldName
                Case 6
                    RName(pos) = OldName
            End Select
        Next

        Me.Close()

	End Sub
End Class
