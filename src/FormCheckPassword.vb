' Lets the user choose between read-only and full write access and leaves the result in the shared
' flag WriteOkF. Full access needs a typed password that matches either Password or ProductNo. A
' wrong entry keeps the dialog open, Cancel ends the whole program, and the option buttons control
' whether the text box and show-password checkbox can be used.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class FormCheckPassword
    '-------------------------------------------
    Private Sub FormCheckPassword_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        optReadOnly.Checked = True
        ' Read-only is the default, so WriteOkF stays False unless OK succeeds with full access.
        WriteOkF = False

        btnOK.Select()

    End Sub
    Private Sub FormCheckPassword_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode

            Case System.Windows.Forms.Keys.F1
                Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, "パスワードの設定.htm")
        End Select

    End Sub
    Private Sub optFull_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFull.CheckedChanged
        TextBox1.Enabled = optFull.Checked

        If optFull.Checked Then

            TextBox1.Enabled = True
            TextBox1.Select()
            chkView.Enabled = True
        Else

            TextBox1.Enabled = False
            chkView.Enabled = False
        End If

    End Sub

    Private Sub chkView_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkView.CheckedChanged

        If chkView.Checked Then
            ' NullChar turns masking off, so the password shows as plain text.
            TextBox1.PasswordChar = ControlChars.NullChar
        Else
            TextBox1.PasswordChar = "*"c
        End If

    End Sub

    Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click

        Dim WPW As String = TextBox1.Text

        ' With read-only chosen, the text box is ignored and the dialog just closes.
        WriteOkF = optFull.Checked
        If WriteOkF Then
            If WPW = Password Or WPW = ProductNo Then
            Else
                WriteOkF = False
                MsgOkE("パスワードが間違っています。")
                TextBox1.Select()
                Exit Sub
            End If
        End If

        Me.Close()

    End Sub
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        ' End stops the whole application, not just this dialog.
        Me.Close()
        End
    End Sub

End Class
