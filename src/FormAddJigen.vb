Option Strict Off
Option Explicit On
Partial Public Class FormAddJigen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Maps list position to day number: XA(n) is the day shown at list index n-1. Only days with
    ''' fewer than MHour periods are listed.
    ''' </summary>
    Dim XA(30) As Integer

    Private Sub FormAddJigen_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim i, n As Integer
        LoadForm(Me)

        List1.Items.Clear()
        n = 0
        For i = 1 To NDay
            If DayHour(i) < MHour Then
                List1.Items.Add(DT(i) & "(" & DayName(DW(i)) & ")")
                n = n + 1
                XA(n) = i
            End If
        Next i
        If n > 0 Then List1.SelectedIndex = 0
        List1.Select()
    End Sub

    Private Sub FormAddJigen_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, Me.Text & ".htm")
        End If
    End Sub

    Private Sub FormAddJigen_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        OkF = False
    End Sub

    Private Sub FormAddJigen_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        SaveForm(Me)
    End Sub

    Private Sub List1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles List1.DoubleClick
        btnOK_Click(btnOK, New System.EventArgs())
    End Sub

    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        ' With every day already at MHour periods the list is empty and OK does nothing.
        If List1.SelectedIndex < 0 Then Exit Sub
        PA = XA(List1.SelectedIndex + 1)

        ' Close raises FormClosing, which clears OkF, so OkF must be set after Close.
        Me.Close()
        OkF = True
    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
