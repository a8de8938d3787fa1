' Dialog for cutting, copying or pasting koma in one day and hour range, with VBMy.MenuNo choosing
' the action (1, 2, 3). Form_Load clamps the stored range and fills the combos,
' cmbHourS_SelectedIndexChanged keeps the end combo in step with the start, and btnOk_Click reads
' the choices back before MoveJigen acts. For paste, the end hour is fixed by the size of the
' copied block.
Option Strict Off
Option Explicit On
Partial Public Class FormMoveJigen
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Chosen day and hour range, all 1-based; HourE is inclusive.
	''' </summary>
	Dim DayS As Integer
	Dim HourS As Integer
	Dim HourE As Integer

	Private Sub Form_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim Msg As String = ""
        Dim i, N As Integer

        LoadForm(Me)

		Select Case VBMy.MenuNo
			Case 1 : Msg = "下記時間帯のコマをすべて切り取ります。"
			Case 2 : Msg = "下記時間帯のコマをすべてコピーします。"
			Case 3 : Msg = "下記時間帯にコマを貼り付けます。"
		End Select
		Label1.Text = Msg

		' Keep the day within 1..NDay before it becomes a combo index.
		If DayS < 1 Then
			DayS = 1
		ElseIf DayS > NDay Then 
			DayS = NDay
		End If
        CheckHourRange(HourS, HourE)
        SetComboDay(cmbDay, 1)
        cmbDay.SelectedIndex = DayS - 1

		If VBMy.MenuNo < 3 Then
            SetComboHour(cmbHourS, 1)
			' Setting the start raises SelectedIndexChanged, whose handler fills cmbHourE
			' beginning at this start hour, so the end index is HourE - HourS.
			cmbHourS.SelectedIndex = HourS - 1
			cmbHourE.SelectedIndex = HourE - HourS
			cmbHourE.Enabled = True
		Else
			' Only starts where the whole copied block fits are offered: with NHour 6 and
			' CopyHourN 2, N is 5, and start 5 shows end 6.
			N = NHour - VBMy.CopyHourN + 1
			cmbHourS.Items.Clear()
			cmbHourE.Items.Clear()
			For i = 1 To  N 
				cmbHourS.Items.Add(VBMy.HourName(i))
				cmbHourE.Items.Add(VBMy.HourName(i + VBMy.CopyHourN - 1))
			Next i
			cmbHourS.SelectedIndex = HourS - 1
			cmbHourE.SelectedIndex = HourS - 1
			' The end is not chosen for paste; it follows the start.
			cmbHourE.Enabled = False
		End If
		cmbDay.Select()
	End Sub

	Private Sub Form_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            System.Windows.Forms.Help.ShowHelp(FormMain, VBAll.HelpFile, HelpNavigator.Topic, Me.Text + ".htm")
        End If
	End Sub

	Private Sub Form_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveForm(Me)
	End Sub

	Private Sub cmbHourS_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbHourS.SelectedIndexChanged
		' This local shadows the field, so the stored HourS is left unchanged here.
		Dim HourS As Integer
		HourS = cmbHourS.SelectedIndex + 1
		If VBMy.MenuNo < 3 Then 
            SetComboHour(cmbHourE, HourS)
            cmbHourE.SelectedIndex = 0
		Else
			cmbHourE.SelectedIndex = HourS - 1
		End If
	End Sub

	Private Sub btnOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
		DayS = cmbDay.SelectedIndex + 1
		HourS = cmbHourS.SelectedIndex + 1
        If VBMy.MenuNo < 3 Then
            ' The end list begins at the start hour, so start 3 with end index 2 gives HourE 5.
            HourE = cmbHourE.SelectedIndex + HourS
        Else
            HourE = HourS + VBMy.CopyHourN - 1
        End If
        MoveJigen()
		Me.Close()
	End Sub

	Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
		Me.Close()
	End Sub

    Private Sub MoveJigen()
        Dim N As Integer

        Select Case VBMy.MenuNo
            Case 1  '時限切り取り
            Case 2  '時限コピー
                JigenKomaCopy(DayS, HourS, HourE)
                ' Report the count only when at least one koma was copied.
                If CopyKomaN > 0 Then
                    MsgOkI(CopyKomaN.ToString + "コマをコピーしました。")
                End If
            Case 3  '時限貼り付け
                JigenKomaPaste(DayS, HourS)
        End Select
    End Sub
End Class
