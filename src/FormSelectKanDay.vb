' Lets the user pick one day from a list that shows only the days where CheckUnKan1 holds for at
' least one (j, hour) pair, together with how many times it holds. The load handler scans every
' day, each j up to NT and each hour of that day, and records the day number of each listed row in
' XA. OK stores the chosen day in PA and sets OkF to True. Closing any other way leaves OkF False.
Option Strict Off
Option Explicit On
Friend Class FormSelectKanDay
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' XA(n) holds the day number shown in list row n-1. Slot 0 stays unused, so the table covers
    ''' up to 30 listed days.
    ''' </summary>
    Dim XA(30) As Integer

    Private Sub FormSelectKanDay_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadForm(Me)
        Me.Text = TitleA
        List1.Font = ScreenFont

        Dim i, j, h, k, n As Integer

        'リスト用の選択日付を作る
        List1.Items.Clear()
        n = 0

        For i = 1 To VBMy.NDay
            ' k counts the hits for day i over all j and all of that day's hours.
            k = 0
            For j = 1 To VBMy.NT
                For h = 1 To VBMy.DayHour(i)
                    If CheckUnKan1(j, i, h) = True Then
                        k = k + 1
                    End If
                Next h
            Next j
            If k > 0 Then
                ' Mid(Str(k), 2) drops the leading space that Str puts before a positive number,
                ' so two hits on a day read as "…【2件】".
                List1.Items.Add(MakeDate(i) & "【" & Mid(Str(k), 2) & "件】")
                n = n + 1
                XA(n) = i
            End If

        Next i
        List1.SelectedIndex = 0
        List1.Select()
    End Sub

    Private Sub FormSelectKanDay_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        OkF = False
    End Sub

    Private Sub FormSelectKanDay_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        SaveForm(Me)
    End Sub

    Private Sub List1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles List1.DoubleClick
        btnOK_Click(btnOK, New System.EventArgs())
    End Sub

    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        ' List rows are 0-based while XA starts at 1, so row 0 maps to XA(1).
        PA = XA(List1.SelectedIndex + 1)

        ' Close raises FormClosing, which sets OkF to False, so OkF must be set to True after this
        ' call.
        Me.Close()
        OkF = True
    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
