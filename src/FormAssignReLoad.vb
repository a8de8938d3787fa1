' Dialog for choosing between reinitializing all days or only a chosen day range, returning the
' range in DayS and DayE and confirmation in OkF. On load it fills both day combos from the shared
' day tables, and forces the all-days choice when ChangedStartDayF is set. The combo handlers keep
' the start no later than the end. OK writes the range back only in partial mode.
Option Strict Off
Option Explicit On
Public Class FormAssignReLoad
	Inherits System.Windows.Forms.Form
    Public DayS As Integer
    Public DayE As Integer

    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        LoadForm(Me)

        If ChangedStartDayF = False Then
            optPart.Enabled = True
            ''すべて再初期化
        Else
            ' When the start day has changed, only the full reset is offered.
            optAll.Checked = True
            optPart.Enabled = False
        End If
        '初期化場所を、編集領域に応じた内容にする
        SetControl()

        cmbDayS.Items.Clear()
        cmbDayE.Items.Clear()
        For i = 1 To NDay
            cmbDayS.Items.Add(DT(i) & "(" & DayName(DW(i)) & ")")
            cmbDayE.Items.Add(DT(i) & "(" & DayName(DW(i)) & ")")
        Next
        ' DayS and DayE are 1-based day numbers within 1..NDay, because item i-1 holds day i; with
        ' no day left (NDay 0) nothing is selected.
        cmbDayS.SelectedIndex = Math.Min(DayS, NDay) - 1
        cmbDayE.SelectedIndex = Math.Min(DayE, NDay) - 1

        btnOK.Select()
    End Sub

    Private Sub Form_KeyDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            System.Windows.Forms.Help.ShowHelp(FormMain, HelpFile, System.Windows.Forms.HelpNavigator.Topic, Me.Text & ".htm")
        End If
    End Sub

    Private Sub Form_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Every close, including the one OK triggers, clears OkF, so Cancel or the window's close
        ' button leave it False.
        OkF = False
    End Sub

    Private Sub Form_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveForm(Me)
    End Sub

    Private Sub opt_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optAll.CheckedChanged, optPart.CheckedChanged
        Call SetControl()
    End Sub
    Private Sub cmbDayS_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbDayS.SelectedIndexChanged
        ' Example: start moved to index 5 while the end is 3, so the end becomes 5; that change
        ' fires the end handler, which finds them equal and does nothing.
        If cmbDayS.SelectedIndex > cmbDayE.SelectedIndex Then
            cmbDayE.SelectedIndex = cmbDayS.SelectedIndex
        End If
    End Sub
    Private Sub cmbDayE_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbDayE.SelectedIndexChanged
        If cmbDayS.SelectedIndex > cmbDayE.SelectedIndex Then
            cmbDayS.SelectedIndex = cmbDayE.SelectedIndex
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' In all-days mode DayS and DayE keep whatever the caller set.
        If optPart.Checked Then
            DayS = cmbDayS.SelectedIndex + 1
            DayE = cmbDayE.SelectedIndex + 1
        End If

        Me.Close()
        ' Must come after Close, because FormClosing resets OkF to False.
        OkF = True
    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub SetControl()
        ' The range controls are usable only in partial mode.
        Dim f As Boolean = optPart.Checked
        Label3.Enabled = f
        cmbDayS.Enabled = f
        cmbDayE.Enabled = f
    End Sub
End Class
