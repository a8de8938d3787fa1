''' <summary>
''' Lets the user pick a start and end day and a start and end period, using the shared day and
''' period tables and the global G* selections. Load fills the four combo boxes and preselects the
''' stored values. The change handlers keep each start at or before its end. OK writes the choices
''' back as 1-based numbers and sets OkF. Because FormClosing clears OkF on every close, only OK
''' ends with OkF True.
''' </summary>
Public Class FormAssignGroup
	Dim LoadF As Boolean

    Private Sub FormGroup_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim i As Integer

        LoadForm(Me)

        '曜日初期化
        cmbDayS.Items.Clear()
        cmbDayE.Items.Clear()
        For i = 1 To NDay
            cmbDayS.Items.Add(DT(i) & "(" & DayName(DW(i)) & ")")
            cmbDayE.Items.Add(DT(i) & "(" & DayName(DW(i)) & ")")
        Next i
        ' The globals are 1-based and combo indexes are 0-based, so day 1 maps to index 0.
        cmbDayS.SelectedIndex = GDayS - 1
        cmbDayE.SelectedIndex = GDayE - 1
        '時限初期化
        cmbHourS.Items.Clear()
        cmbHourE.Items.Clear()
        For i = 1 To NHour
            cmbHourS.Items.Add(HourName(i))
            cmbHourE.Items.Add(HourName(i))
        Next i
        '時限範囲チェク
        CheckHourRange(GHourS, GHourE)
        cmbHourS.SelectedIndex = GHourS - 1
        cmbHourE.SelectedIndex = GHourE - 1
        cmbHourE.Enabled = True

        cmbDayS.Select()
        LoadF = True
    End Sub

    Private Sub FormGroup_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        OkF = False
    End Sub

    Private Sub FormGroup_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveForm(Me)
        LoadF = False
    End Sub

    Private Sub cmbDayS_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDayS.SelectedIndexChanged
        Dim w1 As Integer = cmbDayS.SelectedIndex
        Dim w2 As Integer = cmbDayE.SelectedIndex
        ' Moving the start past the end drags the end along: start index 4 with end index 2 sets
        ' the end to 4. That assignment fires cmbDayE's handler, which then finds no conflict, so
        ' the two handlers do not loop.
        If w1 > w2 Then
            cmbDayE.SelectedIndex = w1
        End If
    End Sub

    Private Sub cmbDayE_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDayE.SelectedIndexChanged
        Dim w1 As Integer = cmbDayS.SelectedIndex
        Dim w2 As Integer = cmbDayE.SelectedIndex
        ' Mirrors the start handler: moving the end before the start pulls the start back to the
        ' end.
        If w1 > w2 Then
            cmbDayS.SelectedIndex = w2
        End If
    End Sub

    Private Sub cmbHourS_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbHourS.SelectedIndexChanged
        Dim w1 As Integer = cmbHourS.SelectedIndex
        Dim w2 As Integer = cmbHourE.SelectedIndex
        If w1 > w2 Then
            cmbHourE.SelectedIndex = w1
        End If
    End Sub

    Private Sub cmbHourE_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbHourE.SelectedIndexChanged
        Dim w1 As Integer = cmbHourS.SelectedIndex
        Dim w2 As Integer = cmbHourE.SelectedIndex
        If w1 > w2 Then
            cmbHourS.SelectedIndex = w2
        End If
    End Sub

	Private Sub btnOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        GDayS = cmbDayS.SelectedIndex + 1
        GDayE = cmbDayE.SelectedIndex + 1

        GHourS = cmbHourS.SelectedIndex + 1
        GHourE = cmbHourE.SelectedIndex + 1

		' Close raises FormClosing, which clears OkF, so OkF has to be set after this call for the
		' caller to see True.
		Me.Close()

        OkF = True
	End Sub

	''' <summary>
	''' OkF stays False here because FormClosing clears it.
	''' </summary>
	Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
		Me.Close()
	End Sub

End Class
