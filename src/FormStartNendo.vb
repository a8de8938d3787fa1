''' <summary>
''' A confirmation dialog runs the new-year processing. Ticking the check box enables OK, which
''' saves a pending plan, deletes the master data files under ComPath, offers to delete PastFile,
''' clears StartNendoF and restarts the program. F1 opens this dialog's help topic. Ctrl+R opens the
''' option dialog and closes this one, and Ctrl+F copies ComPath, DALVORIA10.dat and the open
''' timetable files into a dated folder on the desktop.
''' </summary>
Friend Class FormStartNendo

    ''' <summary>
    ''' Each opening starts unconfirmed, with OK disabled and focus on the check box.
    ''' </summary>
    Private Sub FormStartNendo_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Me.chkDo.Checked = False
        Me.btnOK.Enabled = False
        Me.chkDo.Select()
    End Sub

    Private Sub FormStartNendo_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then
            Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, "新年度処理.htm")
            Exit Sub
        End If

        ' F1 is handled above this check, so it works with or without modifiers, while R and F act
        ' only with Ctrl held.
        If Not e.Control Then Exit Sub

        Select Case e.KeyCode

            Case Keys.R
                FormSetOption.ShowDialog()
                Me.Close()

            Case Keys.F
                Dim ret As MsgBoxResult
                ret = MsgOKCancel("デスクトップに『日課番』のデータをコピーします。")
                If ret <> MsgBoxResult.Ok Then Exit Sub

                Try
                    Dim comP, deskP, F As String
                    comP = ComPath

                    deskP = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
                    ' Characters 1–4, 6–7 and 9–10 of NowDay are taken, so "yyyy/mm/dd" becomes
                    ' "yyyy-mm-dd" whatever the separators at positions 5 and 8 are.
                    Dim nDay As String = Mid(NowDay, 1, 4) & "-" & _
                                         Mid(NowDay, 6, 2) & "-" & _
                                         Mid(NowDay, 9, 2)

                    deskP = IO.Path.Combine(deskP, "TTNdata" & nDay)

                    ' With overwrite set, a second copy on the same day merges into the existing
                    ' folder and replaces files of the same name.
                    My.Computer.FileSystem.CopyDirectory(comP, deskP, True)
                    ' DALVORIA10.dat lives under LocalAppDataPath rather than ComPath, so it is copied
                    ' separately.
                    comP = IO.Path.Combine(LocalAppDataPath, "DALVORIA10.dat")

                    F = My.Computer.FileSystem.GetName(comP)
                    F = IO.Path.Combine(deskP, F)
                    My.Computer.FileSystem.CopyFile(comP, F, True)

                    'ユーザーデータ(*.ttm) のコピー

                    For I As Integer = 1 To NFile
                        ' Entries 1 to NFile are read; empty names are skipped, and each file
                        ' lands directly in the desktop folder by name only, so two files with the
                        ' same name overwrite each other.
                        comP = WeekFileName(I)
                        If Len(comP) > 0 Then
                            F = My.Computer.FileSystem.GetName(comP)
                            F = IO.Path.Combine(deskP, F)
                            My.Computer.FileSystem.CopyFile(comP, F, True)
                        End If
                    Next

                    MsgOkI("デスクトップのフォルダー " & My.Computer.FileSystem.GetName(deskP) & _
                           " に『日課番』データおよび使用中の時間割ファイル（*.ttm）をコピーしました。")

                    Me.Close()
                Catch ex As Exception
                    MsgOkE("『日課番』データのコピーに失敗しました。" & vbCrLf & ex.Message)
                    Exit Sub
                End Try

        End Select
    End Sub

    ''' <summary>
    ''' OK is enabled exactly while the box is ticked.
    ''' </summary>
    Private Sub chkDo_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkDo.CheckedChanged
        If Me.chkDo.Checked Then
            Me.btnOK.Enabled = True
        Else
            Me.btnOK.Enabled = False
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click

        '年度切り替え時にマスタの全削除
        '年度切り替え前に前年度の時間割変更が完了していること
        Call TTE.GetData(2)

        ' The plan is saved before any file is deleted; ChangedPlanF still set afterwards means
        ' the save failed.
        If ChangedPlanF Then Call SavePlan()
        ' SavePlan has shown the error of a plan it could not save.
        If ChangedPlanF Then Exit Sub

        ' DeleteFile skips a missing file; a file that cannot be deleted stops the new-year processing.
        Try
            ' A failure partway leaves the earlier files already deleted.
            Call DeleteFile("BaseData.dat")
            Call DeleteFile("Nikka.dat")
            Call DeleteFile("Jisuu10.dat")
            Call DeleteFile("Kansuu10.dat")
        Catch ex As Exception
            Call MsgOkE("データファイルを消去できませんでした。" & vbCrLf & ex.Message)
            Exit Sub
        End Try

        ' PastFile is used as given, not combined with ComPath; answering No or a failed deletion
        ' still lets processing finish.
        If System.IO.File.Exists(PastFile) Then
            Dim ret As Integer

            ret = MsgYesNo("ファイル " & PastFile & " を消去してもよろしいですか？")

            If ret = MsgBoxResult.Yes Then
                Try
                    My.Computer.FileSystem.DeleteFile(PastFile)
                Catch ex As Exception
                    Call MsgOkE("ファイル " & PastFile & " を消去できませんでした。")
                End Try
            End If
        End If

        StartNendoF = False

        Call MsgOkI("新年度処理は正常に終了しました。" & vbCrLf & _
                    "『日課番』を再起動します。")

        RestartF = True
        Application.Restart()
        ' Under Mono the quit that Restart posts ends only this dialog's loop, and the program would
        ' stay running with no window, so it ends here.
        End

        Me.Close()

    End Sub
    ''' <summary>
    ''' A missing file is a no-op; a deletion error propagates to the caller's Try.
    ''' </summary>
    Private Sub DeleteFile(ByVal F As String)

        F = IO.Path.Combine(ComPath, F)
        If System.IO.File.Exists(F) Then
            My.Computer.FileSystem.DeleteFile(F)
        End If
    End Sub

    ''' <summary>
    ''' Closing here changes no data.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
