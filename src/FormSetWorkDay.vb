' A settings dialog for two day counts, the edit days and the display days. On load it copies the
' shared values EditDaysA and DispDaysA into local fields. Each text box's Leave handler checks
' its entry and keeps display days no greater than edit days. OK writes the fields back and calls
' SaveIniA only if something changed, then tells the user the new values apply from the next
' start.
Option Strict Off
Option Explicit On
Partial Public Class FormSetWorkDay
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Working copies, so Cancel leaves EditDaysA and DispDaysA untouched.
	''' </summary>
	Private EditDays1 As Integer
	Private DispDays1 As Integer
	
	Private Sub FormSetWorkDay_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		Call LoadForm(Me)
		
		EditDays1 = EditDaysA
		DispDays1 = DispDaysA
		
		txtEditDays.Text = CStr(EditDays1)
		txtDispDays.Text = CStr(DispDays1)
		
		txtEditDays.Select()
		
	End Sub
	
	Private Sub FormSetWorkDay_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
			Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, Me.Text & ".htm")
		End If
	End Sub
	
	Private Sub FormSetWorkDay_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
		
		SaveForm(Me)
		
	End Sub
	
	Private Sub txtEditDays_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtEditDays.Leave
		
		' The edit days entry is checked against the bounds 5 to 30. Display days are then lowered
		' to match if they now exceed it.
		Call CheckTextLeave(txtEditDays.Text, 5, 30, EditDays1)
		
		If DispDays1 > EditDays1 Then
			DispDays1 = EditDays1
			txtDispDays.Text = CStr(DispDays1)
		End If
		
	End Sub
	
	Private Sub txtDispDays_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDispDays.Leave
		
		' The upper bound is the current edit days, so display days can never go past them.
		Call CheckTextLeave(txtDispDays.Text, 5, EditDays1, DispDays1)
		
		If DispDays1 > EditDays1 Then
			DispDays1 = EditDays1
			txtDispDays.Text = CStr(DispDays1)
		End If
		
	End Sub
	
	Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
		Dim s As String
		
		' If OK is clicked while a text box still has focus, its Leave may not have run yet, so
		' the check runs here before the values are compared.
		If txtEditDays.Focused Then Call txtEditDays_Leave(txtEditDays, System.EventArgs.Empty)
		If txtDispDays.Focused Then Call txtDispDays_Leave(txtDispDays, System.EventArgs.Empty)
		
		If EditDays1 <> EditDaysA Or DispDays1 <> DispDaysA Then
			
			EditDaysA = EditDays1
			DispDaysA = DispDays1
			
			Call SaveIniA()
			
			s = "作業日数が変更されました。" & vbCrLf & "変更された作業日数は、次回起動時から有効になります。"
			
			' EditDays is the value in use now. For example, if it is 20 and the new value is 15,
			' the message says 5 days fewer; Str adds a leading space before the 5.
			If EditDaysA < EditDays Then
				
				s = s & vbCrLf & "なお、編集日数が現在より" & Str(EditDays - EditDaysA) & " 日少なくなっています。" & vbCrLf & "次回起動時は、この編集日数を超えた授業変更は無効になります。"
				
			End If
			
			Call MsgOkE(s)
			
		End If
		
		Me.Close()
		
	End Sub
	
	Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
		
		Me.Close()
		
	End Sub
	
End Class
