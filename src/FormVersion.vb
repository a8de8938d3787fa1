''' <summary>
''' Shows a version dialog: on load it restores the form's saved layout through LoadForm, then
''' builds the label from the assembly version, a line chosen by RightUserF and a fixed notice. On
''' close it stores the layout through SaveForm. Ctrl+I, Ctrl+U and Ctrl+D run InitEnv, VerUp(False)
''' or InputRemoveNo before closing.
''' </summary>
Public Class FormVersion

    Private Sub FormVersion_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadForm(Me, Nothing)
        Text = "日課番"
        Dim VerinfoS As String = "日課番 Ver " & My.Application.Info.Version.ToString & " です。" & vbCrLf & vbCrLf
        If RightUserF = True Then
            VerinfoS &= MessRightUser(False)
        Else
            VerinfoS &= "この製品は体験版です。"
        End If
        VerinfoS &= vbCrLf & vbCrLf & "本製品は著作権法により保護されています。" & _
        "本製品の一部または全部を無断で複写、複製、改変することは禁止されています。"
        Label1.Text = VerinfoS
    End Sub

    Private Sub FormVersion_KeyDown(eventSender As Object, eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If eventArgs.Control = True Then
            Select Case eventArgs.KeyCode
                Case Keys.I
                    InitEnv()
                    Close()
                Case Keys.U
                    VerUp(False)
                    Close()
                Case Keys.D
                    InputRemoveNo()
                    ' OkF is read right after InputRemoveNo returns, so the restart message
                    ' appears only when that call leaves it True.
                    If OkF = True Then
                        MsgOkI("日課番を一旦終了し、再度実行してください。")
                    End If
                    Close()
            End Select
        End If
    End Sub

    Private Sub FormVersion_FormClosed(eventSender As Object, eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveForm(Me, Nothing)
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Close()
    End Sub

End Class
