Option Strict Off
Option Explicit On
Partial Public Class FormMess
    Inherits System.Windows.Forms.Form

    Private Sub FormMess_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Call LoadForm(Me)

        Me.Text = AppName
        ' OutMess sets MessW; GetError has just set the remedy in HelpW.
        lblMess.Text = MessW
        lblHelp.Text = HelpW

        ' OK gets the focus, so pressing Enter closes the message at once.
        btnOK.Select()

    End Sub

    Private Sub FormMess_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        ' SaveForm runs on every close, whether by OK or by the window's close box.
        SaveForm(Me)

    End Sub

    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click

        Me.Close()

    End Sub

End Class
