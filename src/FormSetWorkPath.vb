' A dialog for choosing the work folder. Load shows the current ComPath and a warning that adds an
' extra line when SchoolAllUserF is false. The user can type a path or pick one through FormMain's
' folder browser. OK asks for confirmation only when the path differs. A confirmed path goes to
' FutureComPath rather than ComPath, so it takes effect on the next run.
Option Strict Off
Option Explicit On
Partial Public Class FormSetWorkPath
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' ComPath1 holds the path at open, and ComPath2 holds the path at OK; comparing them decides
	''' whether to ask.
	''' </summary>
	Private ComPath1 As String
	Private ComPath2 As String
	
	Private Sub FormSetWorkPath_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim s As String
		
		Call LoadForm(Me)
		
		ComPath1 = ComPath
		
		txtWorkPath.Text = ComPath1
		
		s = "《注意》" & vbCrLf & "作業フォルダーを変更してもフォルダー内の作業ファイルの移動や複写はしません。"
		If Not SchoolAllUserF Then s = s & vbCrLf & "作業フォルダーを変更した場合のご質問はお受けできません。"
		Label2.Text = s
		
		txtWorkPath.Select()
		
	End Sub
	
	Private Sub FormSetWorkPath_SizeChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.SizeChanged
		
		' Stretches the text box so its right edge stays 10 pixels left of btnSet as the form
		' resizes.
		txtWorkPath.Width = btnSet.Left - txtWorkPath.Left - 10
		
	End Sub
	
	Private Sub FormSetWorkPath_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
			Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, Me.Text & ".htm")
		End If
	End Sub
	
	Private Sub FormSetWorkPath_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
		
		SaveForm(Me)
		
	End Sub
	
	Private Sub btnSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSet.Click
		With FormMain.FolderBrowserDialog1
			
			' Starts the browser at the typed path. Cancelling the browser leaves the text
			' unchanged.
			.SelectedPath = txtWorkPath.Text
			
			If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
				
				txtWorkPath.Text = .SelectedPath
				
			End If
			
		End With
	End Sub
	
	Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
		Dim Msg As Integer
		Dim s As String
		
		ComPath2 = txtWorkPath.Text
		
		If ComPath1 <> ComPath2 Then
			
			s = "新しい作業フォルダーは、次回の実行時から有効になります。" & vbCrLf & "作業フォルダーを変更してよろしいですか？"
			
			Msg = MsgBox(s, MsgBoxStyle.YesNo, "日課番")
			
			If Msg = MsgBoxResult.Yes Then
				
				FutureComPath = ComPath2
				
				' The path is also saved to the server only in the all-user school setup;
				' otherwise only FutureComPath is set.
				If SchoolAllUserF Then Call SaveServerWorkPath()
				
			End If
			
		End If
		
		Me.Close()
		
	End Sub
	
	Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
		
		Me.Close()
		
	End Sub
	
End Class
