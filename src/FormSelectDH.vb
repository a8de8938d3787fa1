' Modal list picker: loading restores the saved form layout and focuses the list, and OK or a
' double-click stores the selection as a 1-based number in VBMy.PA. VBMy.OkF tells the caller
' whether OK was used.
Option Strict Off
Option Explicit On
Friend Class FormSelectDH
	Inherits System.Windows.Forms.Form
	
	Private Sub FormSelectDH_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		VBAll.LoadForm(Me, Nothing)
		List1.Font = VBMy.ScreenFont
		List1.Select()
		
	End Sub
	
	''' <summary>
	''' Every close path passes through here, so OkF ends False unless btnOK_Click sets it again
	''' after closing.
	''' </summary>
	Private Sub FormSelectDH_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		VBMy.OkF = False
	End Sub
	
	Private Sub FormSelectDH_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		VBAll.SaveForm(Me, Nothing)
	End Sub
	
	Private Sub List1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles List1.DoubleClick
		btnOK_Click(btnOK, New System.EventArgs())
	End Sub
	
	Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
		' With no selection, SelectedIndex is -1, so PA becomes 0.
		VBMy.PA = List1.SelectedIndex + 1
		Me.Close()
		' This must follow Close, because the FormClosing handler raised by Close clears OkF.
		VBMy.OkF = True
	End Sub
	
	Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
		Me.Close()
	End Sub
End Class
