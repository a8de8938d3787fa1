''' <summary>
''' Asks whether to reload everything or only a range of days, and passes that choice to
''' FormMain.ReLoadAll or FormMain.ReLoadPart before closing. The fields DayS and DayE carry the
''' range from Load to the OK click. The start-day combo drives the end-day combo, so the end list
''' always begins at the chosen start day. Form settings go through LoadForm when the form opens and
''' SaveForm when it closes.
''' </summary>
Public Class FormFileReLoad
	Inherits Form

    Dim DayS As Integer     '開始日
    Dim DayE As Integer     '終了日

    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        LoadForm(Me, Nothing)

        ' When ChangedStartDayF is set, only a full reload can be chosen, so the partial option is
        ' locked and all is forced.
        If ChangedStartDayF = False Then
            optPart.Enabled = True
        Else
            optAll.Checked = True
            optPart.Enabled = False
        End If

        ' Called directly because checking optAll only raises CheckedChanged when the value
        ' actually changes.
        SetControl()
        CheckDayRange(DayS, DayE)           '範囲チェック

        SetComboDay(cmbDayS, 1)             '開始日・終了日の設定
        ' Setting this index raises cmbDayS_SelectedIndexChanged, which refills cmbDayE and resets
        ' it to index 0; the next line must come afterwards to restore the end day.
        cmbDayS.SelectedIndex = DayS - 1
        ' Index 0 of cmbDayE stands for DayS, so for DayS 3 and DayE 5 the start index is 2 and
        ' the end index is 5 - 3 = 2.
        cmbDayE.SelectedIndex = DayE - DayS

        btnOK.Select()
    End Sub

    '----------------------------------------------------------------------------------------------------------'
    '   名称   : Form_KeyDown
    '   機能   : F1キーを押すと、ヘルプを表示する
    '   備考   :
    '--------------------------------------------------------------------------------------------------
    Private Sub Form_KeyDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' The help topic is the form's Text followed by ".htm".
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, Text & ".htm")
    End Sub

    '------------------------------------------------------------------------------------------------------
    'フォームクローズ（保存）
    '------------------------------------------------------------------------------------------------------
    Private Sub Form_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Runs for both OK and Cancel, because each of them closes the form.
        SaveForm(Me, Nothing)
    End Sub

    '------------------------------------------------------------------------------------------------------
    'オプションボタン
    '------------------------------------------------------------------------------------------------------
    Private Sub opt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPart.CheckedChanged, optAll.CheckedChanged
        SetControl()
    End Sub

    '------------------------------------------------------------------------------------------------------
    '範囲の開始日が決まると終了日を決定する
    '------------------------------------------------------------------------------------------------------
    Private Sub cmbDayS_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbDayS.SelectedIndexChanged
        ' This local shadows the field, so choosing a start day leaves the stored range unchanged
        ' until OK is clicked.
        Dim DayS As Integer     '開始日

        DayS = cmbDayS.SelectedIndex + 1
        SetComboDay(cmbDayE, DayS)
        cmbDayE.SelectedIndex = 0
    End Sub


    '------------------------------------------------------------------------------------------------------
    'OK
    '------------------------------------------------------------------------------------------------------
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        If optPart.Checked = True Then  '選択項目
            DayS = cmbDayS.SelectedIndex + 1
            ' Reverses the offset used in Form_Load: start index 2 and end index 2 give DayS 3 and
            ' DayE 5.
            DayE = cmbDayE.SelectedIndex + DayS
        End If

        ' With optAll checked, DayS and DayE are not passed on, and they keep the values from
        ' Form_Load.
        If optAll.Checked = True Then   'すべて
            FormMain.ReLoadAll()
        Else                'リロード
            FormMain.ReLoadPart(DayS, DayE)
        End If

        Close()

    End Sub

    '------------------------------------------------------------------------------------------------------
    ' キャンセル
    '------------------------------------------------------------------------------------------------------
    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    '------------------------------------------------------------------------------------------------------
    ' フォームコントロ−ル
    '------------------------------------------------------------------------------------------------------
    Private Sub SetControl()
        Dim EnableF As Boolean

        ' Label3 and both combos are usable only while the partial option is selected.
        If optPart.Checked = True Then
            EnableF = True
        Else
            EnableF = False
        End If

        Label3.Enabled = EnableF
        cmbDayS.Enabled = EnableF
        cmbDayE.Enabled = EnableF

    End Sub

End Class
