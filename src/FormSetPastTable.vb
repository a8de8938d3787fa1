Option Strict Off
Option Explicit On
Partial Public Class FormSetPastTable
    Inherits System.Windows.Forms.Form

    Private Sub FormSetPastTable_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Call LoadForm(Me)

        ' The controls start from the current PastF and PastFile, the same fields btnOK compares
        ' against to detect a change.
        chkPast.Checked = PastF
        txtPastFile.Text = PastFile

        chkPast.Select()

    End Sub

    Private Sub FormSetPastTable_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            ' F1 opens the help topic named after the window title.
            Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, Me.Text & ".htm")
        End If
    End Sub

    Private Sub FormSetPastTable_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        ' SaveForm runs whether OK, Cancel or the close box ended the dialog.
        SaveForm(Me)

    End Sub

    Private Sub btnSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSet.Click
        ' The file dialog belongs to FormMain and opens at the file typed. Past timetables are
        ' added to the file, so choosing an existing one is not questioned.
        With FormMain.SaveFileDialog1

            .FileName = txtPastFile.Text
            .OverwritePrompt = False

            ' Only OK replaces the text; cancelling the file dialog keeps what was typed.
            If .ShowDialog = System.Windows.Forms.DialogResult.OK Then

                txtPastFile.Text = .FileName

            End If

        End With
    End Sub

    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click

        ' TTNA.dat is written only when something changed.
        If chkPast.Checked <> PastF Or txtPastFile.Text <> PastFile Then

            PastF = chkPast.Checked
            PastFile = txtPastFile.Text

            ' SaveIniA takes no arguments, so both fields are updated before it is called.
            Call SaveIniA()

        End If

        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click

        ' Cancel discards the edits, and PastF and PastFile keep their values.
        Me.Close()

    End Sub

End Class
