' A dialog that either saves or loads the timetable, depending on SaveF, which the caller sets
' before showing it. The user chooses the normal store or a named backup file. The start and end
' day range appears only when loading. When OK passes its checks, the dialog calls SaveFile or
' LoadFile, then closes.
Imports System.IO

Public Class FormFile
    '保存時はTrue
    Public SaveF As Boolean

    '時間割の読込範囲（開始・終了）
    Dim DayS As Integer
    Dim DayE As Integer
    ''' <summary>
    ''' True only in load mode; it decides whether the day-range controls are shown and can be
    ''' enabled.
    ''' </summary>
    Dim DayRangeF As Boolean

    Private Sub Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '大きさ、位置を復元
        VBAll.LoadForm(Me)

        If SaveF Then
            DayRangeF = False
        Else
            DayRangeF = True
        End If

        Label2.Visible = DayRangeF
        Label3.Visible = DayRangeF
        cmbDayS.Visible = DayRangeF
        cmbDayE.Visible = DayRangeF

        'コントロールの表示、非表示
        SetControl()

        '読込範囲
        CheckDayRange(DayS, DayE)

        '開始日コンボボックスに「日付」を設定
        Call SetComboDay(cmbDayS, 1)

        ' Setting the start index fires cmbDayS_SelectedIndexChanged, which refills the end combo
        ' from that day and resets its index to 0. The end index must therefore be set afterwards.
        ' For example, DayS=3 and DayE=5 give start index 2 and end index 2.
        cmbDayS.SelectedIndex = DayS - 1
        cmbDayE.SelectedIndex = DayE - DayS

        btnOK.Select()
    End Sub

    Private Sub Form_KeyDown(eventSender As Object, eventArgs As KeyEventArgs) Handles MyBase.KeyDown
        If eventArgs.KeyCode = Keys.F1 Then
            ' The help topic is the form's caption plus ".htm".
            Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, Text & ".htm")
        End If
    End Sub

    Private Sub Form_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        '大きさ、位置を保存
        VBAll.SaveForm(Me)
    End Sub

    Private Sub opt_CheckedChanged(sender As Object, e As EventArgs) Handles _
            optNormal.CheckedChanged, optBackup.CheckedChanged

        SetControl()

    End Sub

    Private Sub btnSet_Click(eventSender As Object, eventArgs As EventArgs) Handles btnSet.Click

        'ファイルのフルパスを取得
        Dim myFullPath As String = txtFileName.Text

        'ダイアログの初期ディレクトリを決定
        With FormMain.OpenFileDialog1
            ' If the path text is not a valid path, the exception is ignored and the dialog keeps
            ' its previous initial directory.
            Try
                .InitialDirectory = IO.Path.GetDirectoryName(myFullPath)
            Catch ex As Exception
            End Try

            'ダイアログのデフォルトのファイル名を決定
            .FileName = IO.Path.GetFileName(myFullPath)

            'その他のオプション項目
            .CheckFileExists = Not SaveF
            .CheckPathExists = True
            .ShowReadOnly = False

            'フィルタを設定・作成
            .Filter = "時間割ファイル(*.dalvoria)|*.dalvoria"
            .FilterIndex = 1
            ' Only saving adds the extension automatically. Loading takes the name as picked.
            If SaveF Then
                .DefaultExt = ".dalvoria"
            Else
                .DefaultExt = ""
            End If

            'ダイアログを表示
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                'ファイルが指定されたとき
                txtFileName.Text = .FileName
            End If
        End With

    End Sub

    Private Sub cmbDayS_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbDayS.SelectedIndexChanged
        '終了日コンボボックス
        Dim myDay As Integer
        myDay = cmbDayS.SelectedIndex + 1
        SetComboDay(cmbDayE, myDay)
        cmbDayE.SelectedIndex = 0

    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim myS As String
        Dim myExt As String
        Dim myTime As DateTime
        Dim myTimeS As String

        If optBackup.Checked Then
            'ファイル名
            myS = txtFileName.Text
            If myS.Length = 0 Then
                MsgOkE("ファイル名を入力してください。")
                txtFileName.Select()
                Exit Sub
            End If

            If SaveF Then
                ' The comparison is case-sensitive, so "a.txt" becomes "a.txt.dalvoria" and
                ' ".DALVORIA" also gets the extension appended.
                myExt = Path.GetExtension(myS)
                If myExt <> ".dalvoria" Then
                    myS &= ".dalvoria"
                    txtFileName.Text = myS
                End If
            Else
                If File.Exists(myS) Then
                    '保存日時
                    myTime = File.GetLastWriteTime(myS)
                    myTimeS = myTime.ToString("yyyy/MM/dd HH:mm:ss")
                    ' This compares timestamps as strings. The fixed-width, year-first format
                    ' keeps that in time order as long as BaseTime uses the same format.
                    If myTimeS < BaseTime Then
                        MsgOkE("ファイルの保存日時が古いため、時間割を読み込みできません。")
                        txtFileName.Select()
                        Exit Sub
                    End If
                Else
                    MsgOkE("ファイルが見つかりません。")
                    txtFileName.Select()
                    Exit Sub
                End If

                '開始終了
                DayS = cmbDayS.SelectedIndex + 1
                ' The end combo starts at the chosen start day, so its index is an offset. For
                ' example, start index 2 and end index 1 give DayS=3 and DayE=4.
                DayE = cmbDayE.SelectedIndex + DayS
            End If
        End If

        ' Normal mode skips all checks above and goes straight to the operation.
        If SaveF Then
            SaveFile()
        Else
            LoadFile()
        End If

        Me.Close()

    End Sub

    Private Sub btnCancel_Click(eventSender As Object, eventArgs As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub SetControl()
        'コントロールの表示、非表示

        'ファイル名
        Dim myFileF As Boolean
        ' The file name controls apply only to the backup option.
        myFileF = Not optNormal.Checked

        '範囲
        Dim myDayRangeF As Boolean
        ' The day range is enabled only with a backup file while loading.
        If myFileF = False Then
            myDayRangeF = False
        Else
            myDayRangeF = DayRangeF
        End If

        'ファイル名
        Label1.Enabled = myFileF
        txtFileName.Enabled = myFileF
        btnSet.Enabled = myFileF

        '範囲
        Label2.Enabled = myDayRangeF
        Label3.Enabled = myDayRangeF
        cmbDayS.Enabled = myDayRangeF
        cmbDayE.Enabled = myDayRangeF

    End Sub

    Private Sub SaveFile()
        ' Changed base data is written before the timetable.
        If VBMy.ChangedBaseDataF Then SaveBaseData()

        If optNormal.Checked Then
            ' True selects the normal store, so no file name is passed.
            SaveNikka(True, "")
        Else
            SaveNikka(False, txtFileName.Text)
        End If
    End Sub

    Private Sub LoadFile()
        Dim myMsg As Boolean = False

        If optNormal.Checked Then
            'ファイルから読込み
            LoadNikka()
        Else
            MergeNikka(txtFileName.Text, DayS, DayE, myMsg)
            ' If myMsg is still False after the merge, the refresh steps and the changed flag
            ' below are skipped.
            If myMsg = False Then Exit Sub
        End If

        ' After either kind of load, these calls rebuild the derived data and the display.
        SetSK()
        SetTTot()
        SetTKan()
        ResetDo()
        RefreshJigen()

        ' This marks the loaded timetable as unsaved.
        VBMy.ChangedNikkaF = True
    End Sub

End Class
