Option Strict Off
Option Explicit On
Partial Public Class FormSetPassword
    Inherits System.Windows.Forms.Form

    Private Sub FormSetPassword_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Call LoadForm(Me)

        ' Both boxes start with the current password, so OK without typing keeps it.
        txtPassword1.Text = Password
        txtPassword2.Text = Password

        txtPassword1.Select()

    End Sub

    Private Sub FormSetPassword_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            ' F1 opens the help topic named after the window title, so a changed title needs a
            ' matching page.
            Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, Me.Text & ".htm")
        End If
    End Sub

    Private Sub FormSetPassword_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        ' SaveForm runs whether OK, Cancel or the close box ended the dialog.
        SaveForm(Me)

    End Sub

    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click

        ' On a mismatch nothing is saved and the dialog stays open, with focus on the confirmation
        ' box.
        If txtPassword1.Text <> txtPassword2.Text Then
            Call MsgOkE("確認のパスワードが一致しません。")
            txtPassword2.Select()
            Exit Sub
        End If

        ' An empty password is saved too; CheckPassword then asks for none at the next start.
        Password = txtPassword1.Text
        ' SavePassWord takes no arguments, so Password is assigned first.
        Call SavePassWord()

        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click

        ' Cancel leaves Password as it was, since the boxes' text is never copied back.
        Me.Close()

    End Sub

End Class
