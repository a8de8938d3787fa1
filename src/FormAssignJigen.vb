''' <summary>
''' Dialog for picking a day and a span of hours. Modes 1 and 2 take a start and an end hour; mode 3
''' takes only a start hour, and the end follows from it. It starts from the shared values GDayS,
''' GHourS, GHourE and GHourN. On OK it writes the chosen day and hours back to those values and
''' leaves OkF True. On Cancel or any other close it leaves OkF False.
''' </summary>
Public Class FormAssignJigen

    Private Sub FormAssignJigen_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim i, JCnt As Integer
        Dim Title As String
        LoadForm(Me, Nothing)

        Title = ""
        Select Case MenuNo
            Case 1
                Title = "下記時間帯のコマをすべて切り取ります。"
            Case 2
                Title = "下記時間帯のコマをすべてコピーします。"
            Case 3
                Title = "下記時間帯にコマを貼り付けます。"
        End Select
        Label1.Text = Title

        cmbDay.Items.Clear()
        For i = 1 To NDay
            cmbDay.Items.Add(DT(i) & "(" & DayName(DW(i)) & ")")
        Next i
        ' GDayS is 1-based while SelectedIndex is 0-based, so day 1 selects the first item.
        cmbDay.SelectedIndex = GDayS - 1

        '切り取りとコピーの処理
        If MenuNo < 3 Then
            cmbHourS.Items.Clear()
            cmbHourE.Items.Clear()
            For i = 1 To NHour
                cmbHourS.Items.Add(HourName(i))
                cmbHourE.Items.Add(HourName(i))
            Next i
            CheckHourRange(GHourS, GHourE)
            cmbHourS.SelectedIndex = GHourS - 1
            cmbHourE.SelectedIndex = GHourE - 1
            cmbHourE.Enabled = True
        Else
            '貼り付けの処理
            JCnt = NHour - GHourN + 1
            cmbHourS.Items.Clear()
            cmbHourE.Items.Clear()
            For i = 1 To JCnt
                cmbHourS.Items.Add(HourName(i))
                ' Item i of the end list is the last hour of a block that begins at start item i.
                ' In the example, start options are hours 1 to 5 and end options are hours 2 to 6.
                cmbHourE.Items.Add(HourName(i + GHourN - 1))
            Next i
            cmbHourS.SelectedIndex = 0
            cmbHourE.SelectedIndex = 0
            ' In paste mode the user cannot move the end list; the start handler moves it instead.
            cmbHourE.Enabled = False
        End If
        cmbDay.Select()
    End Sub

    Private Sub FormAssignJigen_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            System.Windows.Forms.Help.ShowHelp(FormMain, VBAll.HelpFile, HelpNavigator.Topic, Me.Text & ".htm")
        End If
    End Sub

    Private Sub FormAssignJigen_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        OkF = False
    End Sub

    Private Sub FormAssignJigen_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveForm(Me, Nothing)
    End Sub

    Private Sub cmbHourS_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbHourS.SelectedIndexChanged
        Dim HS, HE As Integer
        HS = cmbHourS.SelectedIndex
        HE = cmbHourE.SelectedIndex

        If MenuNo < 3 Then
            If HS > HE Then
                cmbHourE.SelectedIndex = HS
            End If
        Else
            ' Paste mode keeps both lists on the same index, so the end item always shows the last
            ' hour of the pasted block.
            cmbHourE.SelectedIndex = HS
        End If
    End Sub

    Private Sub cmbHourE_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbHourE.SelectedIndexChanged
        Dim HS, HE As Integer
        HS = cmbHourS.SelectedIndex
        HE = cmbHourE.SelectedIndex

        ' This stops the end hour from coming before the start. It also runs when the start
        ' handler moves the end list, but then the indices match and nothing changes.
        If HS > HE Then
            cmbHourS.SelectedIndex = HE
        End If
    End Sub

    Private Sub btnOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        GDayS = cmbDay.SelectedIndex + 1
        GDayE = GDayS
        GHourS = cmbHourS.SelectedIndex + 1
        GHourE = cmbHourE.SelectedIndex + 1
        Close()
        ' OkF is set after Close because FormClosing clears it to False. Setting it earlier would
        ' always report the dialog as cancelled.
        OkF = True
    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub
End Class
