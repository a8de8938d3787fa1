Option Strict Off
Option Explicit On
Partial Public Class FormStartJisuu
    Inherits System.Windows.Forms.Form

    Private Sub FormStartJisuu_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Call LoadForm(Me)

        ' The start day can be any plan day from the first (index 1) up to today (IPlanNow).
        With dtpStart
            .MaxDate = Date.Parse(NowDay)
            .MinDate = .MaxDate.AddDays(1 - IPlanNow)
            .Value = .MaxDate
        End With

        dtpStart.Select()

    End Sub

    Private Sub FormStartJisuu_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, Me.Text & ".htm")
        End If
    End Sub

    Private Sub FormStartJisuu_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        SaveForm(Me)

    End Sub

    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        Dim IS1 As Integer

        ' An open 実授業時数 window writes its pending edits back when it closes, so it is
        ' closed before the counts are rebuilt; shown again, it has the new counts and dates.
        Call ResetFormData(4)

        ' As LoadJisuu starts a new count: the counted days end the day before today. The
        ' edit days from today on are added from CTable wherever the actual hours are used.
        JisuuStartDay = dtpStart.Value.ToString("yyyy/MM/dd")
        JisuuLastDay = DateAdd(DateInterval.Day, -1, DateTime.Parse(NowDay)).ToString("yyyy/MM/dd")
        Array.Clear(JisuuS, 0, JisuuS.Length)
        Array.Clear(JisuuB, 0, JisuuB.Length)

        ' Days already past are counted from the basic timetable. For example, a start three
        ' days before today counts plan days IPlanNow - 3 to IPlanNow - 1; today counts none.
        IS1 = IPlanNow - DateDiff(DateInterval.Day, dtpStart.Value.Date, Date.Parse(NowDay))
        Call AddJisuuBasic(IS1, IPlanNow - 1)

        ChangedJisuuF = True

        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

End Class
