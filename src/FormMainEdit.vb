' Sets up the main form's starting state: default screen, print and colour settings, cleared range
' and name tables, and the screen font with the character metrics taken from it. The shared help
' file is copied into the local data folder when needed, and HelpFile is pointed at that copy.
' Password checking applies only in the all-users mode. SetScreenFont reads ScreenFontName and
' ScreenFontSize, so those must hold their final values before it runs.
Partial Friend Class FormMain
    Inherits System.Windows.Forms.Form

#Region "クラス内部で使用するパラメータ等"
#End Region

    '最初にロードする時にしか実行されないプロシージャ 
    Private Sub SetIni()
        Dim I As Integer
        'デフォルトの画面設定
        ComPath = LocalAppDataPath
        ToolbarF = True
        ScreenFontName = "ＭＳ ゴシック"
        ScreenFontSize = 9
        TitleFontName = "ＭＳ ゴシック"
        TitleFontSize = 12
        PrinterFontName = "ＭＳ 明朝"
        PrinterFontSize = 9
        PaperKind = "B4"
        Landscape = False
        MarginTopM = MForm
        MarginBottomM = MForm
        MarginLeftM = MForm
        MarginRightM = MForm

        FreeForeColor = RGB(255, 255, 255)
        FreeForeColor2 = RGB(0, 255, 0)
        FreeBackColor = RGB(0, 128, 128)
        FixForeColor = RGB(0, 0, 0)
        FixForeColor2 = RGB(0, 255, 0)
        FixBackColor = RGB(159, 159, 159)
        FlexForeColor = RGB(255, 255, 255)
        FlexForeColor2 = RGB(0, 255, 0)
        FlexBackColor = RGB(0, 85, 85)

        MarkForeColor = RGB(255, 255, 255)
        MarkForeColor2 = RGB(0, 255, 0)
        MarkBackColor = RGB(255, 128, 64)
        MovedForeColor = RGB(255, 255, 255)
        MovedForeColor2 = RGB(0, 255, 0)
        MovedBackColor = RGB(255, 64, 64)
        PicForeColor = RGB(255, 255, 255)
        PicBackColor = RGB(0, 0, 0)
        TitleColor = RGB(255, 255, 255)
        LineColor = RGB(0, 255, 0)
        PosColor = RGB(255, 255, 0)
        LenT = 8
        LenC = 6
        LenF = 6
        LenS = 6
        LenK = 6

        ' Each of the parameter sets Para(1) to Para(8) starts as a copy of ParaIni; index 0 is
        ' left untouched.
        For I = 1 To 8 Step 1
            CopyParaType(ParaIni, Para(I))
        Next

        ParaModifyNo = 1
        ParaModifyAuto = "1"
    End Sub

    '最初にロードする時にしか実行されないプロシージャ 
    Private Sub ClearPara()
        Dim I As Integer
        '時間帯の範囲をクリアする
        For I = 1 To 200 Step 1
            ' A value of -1 marks a slot as unused; TPara keeps three values per slot, and SPara
            ' and BPara keep two.
            TPara(I, 0) = -1
            TPara(I, 1) = -1
            TPara(I, 2) = -1
        Next

        For I = 1 To 300 Step 1
            SPara(I, 0) = -1
            SPara(I, 1) = -1
        Next

        For I = 1 To 200 Step 1
            BPara(I, 0) = -1
            BPara(I, 1) = -1
        Next

        '名称をクリアする
        For I = 1 To 50 Step 1
            LName(I, 0) = ""
            LName(I, 1) = ""
        Next
    End Sub

    '指定されたフォントを使用できるかチェックし、フォントを設定する
    Private Sub SetScreenFont()
        Try
            ' If creating either font throws, the error is ignored and the fonts set earlier
            ' remain; at size 9 the half-size font is 4.5 points.
            ScreenFont = New Font(ScreenFontName, ScreenFontSize)
            ScreenFontH = New Font(ScreenFontName, ScreenFontSize / 2)
        Catch ex As Exception
        End Try

        'フォントの幅を取得する
        CharHeight = ScreenFont.Height + 5
        Using G As Graphics = CreateGraphics()
            ' Subtracting the width of "A" from "AA" leaves one character's advance, cancelling
            ' the padding that MeasureString adds to each measurement.
            CharWidth = G.MeasureString("AA", ScreenFont).Width - _
                        G.MeasureString("A", ScreenFont).Width
        End Using
        LineLeft = 0
        LineTop = 0
        ' Shifts text left by half a character so it is centred on a position; a width of 8 gives
        ' -4.
        CharLeft = ((0 - CharWidth) / 2)
        CharTop = 3
    End Sub

    'ヘルプファイルがある時はそのヘルプファイルを選択する
    Private Sub CheckHelpFile()
        Dim LocalHelpPath As String
        Dim SysHelpPath As String
        Dim UpdateF As Boolean
        Try
            If SchoolAllUserF = False Then Exit Try

            SysHelpPath = System.IO.Path.Combine(SysPath, "DALVORIAHelp.chm")
            LocalHelpPath = System.IO.Path.Combine(LocalAppDataPath, "DALVORIAHelp.chm")

            '指定されたヘルプファイルが認識できない場合
            If System.IO.File.Exists(LocalHelpPath) = True Then
                Dim ST As DateTime = System.IO.File.GetLastWriteTime(SysHelpPath)
                Dim LT As DateTime = System.IO.File.GetLastWriteTime(LocalHelpPath)
                ' The local copy is replaced only when the system copy is newer; a missing local
                ' file is always copied.
                If ST > LT Then UpdateF = True
            Else
                UpdateF = True
            End If

            If UpdateF Then
                My.Computer.FileSystem.CopyFile(SysHelpPath, LocalHelpPath, True)
            End If
            ' Any failure above skips this line, so HelpFile keeps its previous value.
            HelpFile = LocalHelpPath
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CheckPassword()
        Dim WW As String

        WriteOkF = True
        If SchoolAllUserF = True Then
            Call LoadPassword()

            ' Only a non-empty stored password leads to the dialog; a saved "PW" setting is
            ' cleared first and the menu option unchecked, so the password must be typed.
            If Password > "" Then
                WW = GetSetting(ProjectSubFolder, "FormProduct", "PW", "")
                If WW > "" Then
                    SaveSetting(ProjectSubFolder, "FormProduct", "PW", "")
                    MsgOkI("安全性確保のため、パスワードの省略はできなくなりました。")
                    mnuAutoPass.Checked = False
                End If

                FormCheckPassword.ShowDialog()
            End If
        End If
    End Sub

End Class
