' Drives FormMain's menu and toolbar enabling, builds its teacher and class popup lists, and
' stores settings and an in-use marker file. ToolBar1_Click routes each toolbar button by its Tag
' to the menu handlers. SetMenuDo reads the DoMenu ring to decide whether undo and redo are
' available. SetMenuTC and SetMenuF rebuild the teacher and class popups from the timetable
' arrays, filling TPos and CPos alongside each item's Tag. Com.dat in ComPath records who is
' running the program. DALVORIA10.dat in LocalAppDataPath holds settings that SaveIni writes in
' exactly the order LoadIni reads them.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Environment
Imports System.IO
Partial Friend Class FormMain
    Inherits System.Windows.Forms.Form
#Region "セットアップ/Ini"
    ''' <summary>
    ''' Sets menu state from the RightUserF, WriteOkF, SchoolF and SchoolAllUserF flags. Every item
    ''' here is disabled when WriteOkF is False. Of the register/remove pair, only one is visible at
    ''' a time.
    ''' </summary>
    Private Sub SetUserMenu()
        mnuHelpResist.Visible = Not RightUserF
        mnuHelpRemove.Visible = RightUserF
        mnuReLoad.Enabled = WriteOkF
        mnuSetFileName.Enabled = WriteOkF
        mnuHelpVerUp.Enabled = WriteOkF
        mnuHelpStartVerUp.Enabled = WriteOkF
        mnuHelpResist.Enabled = WriteOkF
        mnuHelpRemove.Enabled = WriteOkF
        mnuStartJisuu.Enabled = WriteOkF
        mnuSetComPath.Enabled = SchoolF And WriteOkF
        mnuSetWorkDay.Enabled = RightUserF And WriteOkF
        mnuSetPastTable.Enabled = RightUserF And WriteOkF
        mnuSetPassword.Enabled = SchoolAllUserF And WriteOkF
        mnuAutoPass.Enabled = SchoolAllUserF And WriteOkF
        mnuStartNendo.Enabled = WriteOkF
        mnuBaseDataN.Enabled = WriteOkF
    End Sub

    ''' <summary>
    ''' The save and parameter buttons are usable only once NDay is positive. Saving additionally
    ''' needs WriteOkF.
    ''' </summary>
    Private Sub SetTSBMenu()
        If NDay > 0 Then
            tsbSaveDALVORIA.Enabled = WriteOkF
            tsbSetPara.Enabled = True
        Else
            tsbSaveDALVORIA.Enabled = False
            tsbSetPara.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The button's Tag selects the action. Select Case takes the first matching branch, so Tag 4
    ''' saves before the "&lt; 20" branch is considered. Tag 20 and Tags 24 to 29 match no branch
    ''' and do nothing after GetFormText.
    ''' </summary>
    Private Sub ToolBar1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tsbReplay.Click, tsbSaveDALVORIA.Click, tsbSetPara.Click, tsbBookMark.Click, tsbKeyRight.Click, tsbKeyDown.Click, tsbRestore.Click, tsbUndo.Click, tsbRedo.Click, tsbParaModify6.Click, tsbParaModify5.Click, tsbParaModify4.Click, tsbParaModify3.Click, tsbParaModify2.Click, tsbParaModify1.Click, tsbKeyStop.Click, tsbParaModifyAuto.Click, tsbParaModify7.Click
        Dim Index As Integer = CType(eventSender, ToolStripButton).Tag
        'すべてのフォームの画面内容を取得
        GetFormText()
        Select Case Index
            Case 4 'TTN保存
                ' Form data is gathered before the base data is saved conditionally and SaveNikka
                ' runs.
                GetFormData()
                If ChangedBaseDataF Then
                    SaveBaseData()
                End If
                SaveNikka(True, 1, 1, "")

            Case Is < 20 'メニュー
                ' Tags below 20 become an index into MenuDo offset by MForm, so the tags and MForm
                ' must stay aligned.
                MenuDo_Click(MenuDo(Index - MForm), New System.EventArgs)

            Case 21 'ひとつ右
                MenuKey_Click(mnuKeyRight, New System.EventArgs)

            Case 22 'ひとつ下
                MenuKey_Click(mnuKeyDown, New System.EventArgs)

            Case 23 '停止 
                MenuKey_Click(mnuKeyStop, New System.EventArgs)

            Case 30 '条件変更パラメータセット　
                ExeNo = 1
                ' A stored ParaModifyNo of 8 or more is treated as out of range for ParaP, so the
                ' dialog opens on set 1.
                If ParaModifyNo < 8 Then
                    ParaP = ParaModifyNo
                Else
                    ParaP = 1
                End If
                FormPara.ShowDialog()

            Case Is > 30 '条件変更
                ' Tags above 30 map to a parameter set. For example, Tag 33 gives Index 3 and
                ' fires MenuParaModify(3).
                Index = Index - 30
                MenuParaModify_Click(MenuParaModify(Index), New System.EventArgs)
        End Select
    End Sub
#End Region
#Region "FormMainのコントロール"
    Private Sub ToolStripStatusLabel2_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripStatusLabel2.Click
        ' Esc goes to the focused control of the active window, as the key itself does. (Under Mono
        ' SendKeys reaches no window.)
        Dim C As Control = ActiveMdiChild?.ActiveControl
        ' &H100 is the Windows WM_KEYDOWN message. Nothing is sent when there is no active MDI
        ' child or it has no focused control.
        If C IsNot Nothing Then C.PreProcessControlMessage(Message.Create(C.Handle, &H100, New IntPtr(Keys.Escape), IntPtr.Zero))
    End Sub
#End Region
    ''' <summary>
    ''' Returns the text before the first "(", or the whole string when there is none. For example,
    ''' "数学(2)" gives "数学". InStr is 1-based, so a "(" at position 1 yields an empty string.
    ''' </summary>
    Private Function GetTitle(ByRef A As String) As String
        Dim S As Integer
        S = InStr(A, "(")
        If S = 0 Then
            GetTitle = A
        Else
            GetTitle = A.Substring(0, S - 1)
        End If
    End Function
#Region "SetPopupMenu"
    ''' <summary>
    ''' DoMenu is a ring indexed 0 to 100. A positive entry at DoIndex is an undoable action
    ''' numbered for WA. A negative entry in the next slot is a redoable action, whose label comes
    ''' from WA of its negation.
    ''' </summary>
    Public Sub SetMenuDo()
        Dim DoNumber As Integer
        Dim UR As Integer

        '元に戻す項目が可能なとき
        DoNumber = DoMenu(DoIndex)
        If DoNumber > 0 Then
            UR = 1
            mnuUndo.Enabled = True
            mnuUndo.Text = "元に戻す(&B)" & WA(DoNumber)
            mnuRestore.Enabled = True
            tsbUndo.Enabled = True
            tsbRestore.Enabled = True
        Else
            'なし
            UR = 0
            mnuUndo.Enabled = False
            mnuUndo.Text = "元に戻す(&B)"
            mnuRestore.Enabled = False
            tsbUndo.Enabled = False
            tsbRestore.Enabled = False
        End If

        '繰り返し項目が可能なとき
        DoNumber = DoIndex + 1
        ' Wraps past slot 100 back to 0, so the slot after 100 is read as slot 0.
        If DoNumber > 100 Then DoNumber = 0
        DoNumber = DoMenu(DoNumber)
        If DoNumber < 0 Then
            UR = UR + 1
            mnuRedo.Enabled = True
            mnuRedo.Text = "繰り返す(&N)" & WA(-DoNumber)
            mnuReplay.Enabled = True
            tsbRedo.Enabled = True
            tsbReplay.Enabled = True
        Else
            'なし
            mnuRedo.Enabled = False
            mnuRedo.Text = "繰り返す(&N)"
            mnuReplay.Enabled = False
            tsbRedo.Enabled = False
            tsbReplay.Enabled = False
        End If

        'しおりの設定
        If Not Shiori(DoIndex) Then
            mnuBookMark.Text = "しおり設定(&A)"
            tsbBookMark.ToolTipText = "しおり設定"
        Else
            mnuBookMark.Text = "しおり解除(&A)"
            tsbBookMark.ToolTipText = "しおり解除"
        End If
        mnuBookMark.Enabled = True

        If UR > 0 Then
            mnuEraseProcess.Enabled = True
        Else
            mnuEraseProcess.Enabled = False
        End If
    End Sub

    Public Sub SetMenuTC(ByVal I As Integer, Optional ByVal Kantoku As Integer = 0)
        Dim WorkU(200) As ToolStripMenuItem
        Dim WorkT(100) As ToolStripMenuItem
        Dim DT(100) As Integer
        Dim DC(200) As Integer
        KomaNo = I

        'コマを指定して教師、クラスの使用状況をチェック
        '教師とクラスの使用状況を調べる
        Dim P As Integer = 0       '使用数
        Dim IA As Integer
        Dim IB As Integer = I
        Dim J As Integer
        Dim K As Integer
        Dim DNum As Integer
        '全世代をサーチ
        DNum = DLN(I)
        K = P
        For K = K To DNum
            '教師
            IA = DBQ(IB)
            For J = 0 To IA
                DC(DAT(IB + J)) = 1
            Next J
            'クラス
            For J = DBC1(IB) To DBC2(IB)
                DT(GC(J)) = 1
            Next J
            IB = IB + IA + 1
        Next K

        '先生のマニューを作成(Add)
        pumTableT.DropDownItems.Clear()
        ' UT is the zero-based item position. It becomes the item's Tag, and TPos(UT) stores the
        ' teacher number for that position.
        Dim UT As Integer = -1
        For J = 1 To NT
            If DC(J) > 0 Then
                UT = UT + 1
                WorkU(UT) = pumTableT.DropDownItems.Add(TName(J))
                WorkU(UT).Tag = UT
                AddHandler WorkU(UT).Click, AddressOf MenuT_Click
                TPos(UT) = J
            End If
        Next

        '管理クラス
        If Kantoku > 1 Then
            J = Kantoku - 1
            pumTableT.DropDownItems.Add(New ToolStripSeparator)
            UT = UT + 1
            WorkU(UT) = pumTableT.DropDownItems.Add(TName(J))
            WorkU(UT).Tag = UT
            AddHandler WorkU(UT).Click, AddressOf MenuT_Click
            TPos(UT) = J
        End If

        'クラスのマニューを作成(Add)
        pumTableC.DropDownItems.Clear()
        Dim UC As Integer = -1
        For J = 1 To NC
            If DT(J) > 0 Then
                UC = UC + 1
                WorkT(UC) = pumTableC.DropDownItems.Add(CName(J))
                WorkT(UC).Tag = UC
                AddHandler WorkT(UC).Click, AddressOf MenuC_Click
                CPos(UC) = J
            End If
        Next J
        ' An empty class list hides the class popup. Nothing in this method makes it visible
        ' again.
        If UC < 0 Then pumTableC.Visible = False
    End Sub

    ''' <summary>
    ''' Lists the teachers and classes that teach subject F at day D, period H, across every class's
    ''' timetable entry.
    ''' </summary>
    Public Sub SetMenuF(ByRef F As Integer, ByRef D As Integer, ByRef H As Integer)
        Dim WorkU(200) As ToolStripMenuItem
        Dim WorkT(100) As ToolStripMenuItem
        Dim DT(100) As Integer
        Dim DC(200) As Integer

        '現在の教科における教師、クラスの使用状況をチェック
        Dim T As Integer
        Dim E As Integer
        Dim J As Integer
        Dim Q As Integer
        For J = 1 To NC
            E = CTable(J, D, H)
            If E > 0 Then
                '授業Noを取得
                Dim AF As Integer          'コマ内の科目位置
                ' The remainder modulo 10000 is the record start. For example, an entry of 30125
                ' points at record 125.
                AF = E Mod 10000
                '教師とクラスの使用状況を調べる
                Dim IA As Integer
                Dim ID As Integer
                IA = DBQ(AF)
                ' Only entries whose DAF matches F are counted. Flags are simply set to 1, so the
                ' same record reached from several classes is counted once.
                For ID = 0 To IA
                    Q = AF + ID
                    If F = DAF(Q) Then
                        DC(DAT(Q)) = 1
                        For T = DAC1(Q) To DAC2(Q)
                            DT(GC(T)) = 1
                        Next T
                    End If
                Next ID
            End If
        Next J

        '先生のマニューを作成(Add)
        pumTableT.DropDownItems.Clear()
        Dim UT As Integer = -1
        For J = 1 To NT
            If DC(J) > 0 Then
                UT = UT + 1
                WorkU(UT) = pumTableT.DropDownItems.Add(TName(J))
                WorkU(UT).Tag = UT
                AddHandler WorkU(UT).Click, AddressOf MenuT_Click
                TPos(UT) = J
            End If
        Next J

        'クラスのマニューを作成(Add)
        pumTableC.DropDownItems.Clear()
        Dim UC As Integer = -1
        For J = 1 To NC
            If DT(J) > 0 Then
                UC = UC + 1
                WorkT(UC) = pumTableC.DropDownItems.Add(CName(J))
                WorkT(UC).Tag = UC
                AddHandler WorkT(UC).Click, AddressOf MenuC_Click
                CPos(UC) = J
            End If
        Next J
        If UC < 0 Then pumTableC.Visible = False
    End Sub

#End Region
    ''' <summary>
    ''' Hides every item of ContextMenuStripM rather than removing it, so the items remain available
    ''' to be shown again.
    ''' </summary>
    Public Sub PopUpMenuMClear()
        Dim I As Integer

        For I = 0 To ContextMenuStripM.Items.Count - 1
            ContextMenuStripM.Items(I).Visible = False
        Next I
    End Sub
#Region "Ini,ComFile書き込み"
    ''' <summary>
    ''' Writes the in-use marker: a format tag, the user name, the machine name and the start time.
    ''' A failed write still closes the writer and is otherwise ignored.
    ''' </summary>
    Private Sub SaveCurrentUser()
        Dim Temp As String = Path.Combine(ComPath, "Com.dat")
        Try
            swOpen(Temp, False)
            swWriteData("10.03")
            swWriteData(UserName)
            swWriteData(MachineName)
            swWriteData(Now.ToString)
            swClose()
        Catch ex As Exception
            swClose()
        End Try
    End Sub

    ''' <summary>
    ''' Any read failure, for example a missing Com.dat, leaves OkF True. When the file reads
    ''' successfully, OkF stays False unless the user answers No and then types the expected code.
    ''' </summary>
    Private Sub LoadCurrentUser()
        Dim Temp As String = Path.Combine(ComPath, "Com.dat")
        Dim M As DialogResult
        Dim TUser As String = ""
        ' This local UserName hides the class-level one, so the name shown is the one read from
        ' the file.
        Dim UserName As String = ""
        Dim MashineName As String = ""
        Dim StartTime As String = ""

        'Comファイルの読み込み
        Try
            srOpen(Temp)
            srReadData(TUser)
            srReadData(UserName)
            srReadData(MashineName)
            srReadData(StartTime)
            srClose()

            OkF = False
            M = MessageBox.Show("次の人が『日課番』を使用中です。" & vbCrLf & "　使用者名：" & UserName & vbCrLf _
                          & "　コンピューター名：" & MashineName & vbCrLf _
                          & "　使用開始時刻：" & StartTime & vbCrLf _
                          & "作業が終わるまでしばらくお待ちください。" _
                          , "日課番" _
                          , MessageBoxButtons.YesNo _
                          , MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            If M = DialogResult.No Then
                Dim S As String = InputBox("『日課番』を強制起動します。" & vbCrLf _
                                           & "現在『日課番』を起動している人がいないことを、必ず確認してください。" & vbCrLf _
                                           & "誰かが『日課番』を使用している可能性がある場合は、強制起動しないでください。" & vbCrLf _
                                           & "『日課番』を２重起動した場合は、データの信用性がなくなります。" & vbCrLf & vbCrLf _
                                           & "『日課番』を強制起動する場合は、製品番号の先頭４桁を入力してください。", "日課番")
                ' The input must equal the first four characters of the fixed product-number
                ' literal for a forced start.
                If S = Mid("0210-6724", 1, 4) Then
                    OkF = True
                End If
            End If
        Catch
            srClose()
            OkF = True
        End Try
    End Sub

    ''' <summary>
    ''' Removes the in-use marker, ignoring any failure such as a missing file.
    ''' </summary>
    Public Sub DeleteCurrentUser()
        Dim Temp As String = Path.Combine(ComPath, "Com.dat")
        Try
            My.Computer.FileSystem.DeleteFile(Temp)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SaveIni()
        Dim Temp As String = Path.Combine(LocalAppDataPath, "DALVORIA10.dat")
        ' Writing is skipped until LoadIni has run, so settings are not saved before any have been
        ' loaded.
        If LoadIniF = False Then Exit Sub

        Try
            '書き込み
            swOpen(Temp, False)
            swWriteData("10.03")
            ' FutureComPath is stored where LoadIni reads ComPath, so a changed path takes effect
            ' at the next load.
            swWriteData(FutureComPath)
            swWriteData(LocalUserDataPath)
            swWriteData(ToolbarF)
            swWriteData(ScreenFontName)
            swWriteData(ScreenFontSize)
            swWriteData(TitleFontName)
            swWriteData(TitleFontSize)
            swWriteData(PrinterFontName)
            swWriteData(PrinterFontSize)
            swWriteData(PaperKind)
            swWriteData(Landscape)
            swWriteData(MarginTopM)
            swWriteData(MarginBottomM)
            swWriteData(MarginLeftM)
            swWriteData(MarginRightM)
            swWriteData(FreeForeColor)
            swWriteData(FreeForeColor2)
            swWriteData(FreeBackColor)
            swWriteData(FixForeColor)
            swWriteData(FixForeColor2)
            swWriteData(FixBackColor)
            swWriteData(FlexForeColor)
            swWriteData(FlexForeColor2)
            swWriteData(FlexBackColor)
            swWriteData(MarkForeColor)
            swWriteData(MarkForeColor2)
            swWriteData(MarkBackColor)
            swWriteData(MovedForeColor)
            swWriteData(MovedForeColor2)
            swWriteData(MovedBackColor)

            swWriteData(PicForeColor)
            swWriteData(PicBackColor)
            swWriteData(TitleColor)
            swWriteData(LineColor)
            swWriteData(PosColor) '固定列

            swWriteData(LenC)
            swWriteData(LenT)
            swWriteData(LenS)
            swWriteData(LenF)
            swWriteData(LenK)

            '# V7 Para
            swWriteData(ParaModifyNo)
            swWriteData(ParaModifyAuto)
            ' Each of the 8 parameter sets is followed by a 0, which LoadIni reads into M and
            ' discards. The name is written as a whole line, and LoadIni reads it back with
            ' srReadLine.
            For I As Integer = 1 To 8
                With Para(I)
                    swWriteLine(.Name)
                    swWriteData(.KX)
                    swWriteData(.TDTotF)
                    swWriteData(.TDTot)
                    swWriteData(.TDContF)
                    swWriteData(.TDCont)
                    swWriteData(.TDContPlusF)
                    swWriteData(.TDContPlus)
                    swWriteData(.TParaF)
                    swWriteData(.SameSF)
                    swWriteData(.SameSN)
                    swWriteData(.SepaSF)
                    swWriteData(.SepaSN)
                    swWriteData(.SParaF)
                    swWriteData(.SameKF)
                    swWriteData(.SameKN)
                    swWriteData(.SepaKF)
                    swWriteData(.SepaKN)
                    swWriteData(.ContF)
                    swWriteData(.CPContF)
                    swWriteData(.KyoyouF)
                    swWriteData(.KibouF)
                    swWriteData(.BunruiF)
                    swWriteData(0)
                End With
            Next I
            swWriteData(ParaDateF)
            swWriteData(ParaDateS)
            swWriteData(ParaDateE)
            swWriteData(FlexFreeF)

            swWriteData(HTitle)
            swWriteData(HTitleF)
            swWriteData(HNameF)
            swWriteData(HDateF)
            swWriteData(HTimeF)
            swWriteData(HPageF)
            swWriteData(PrintAllKomaTF)
            swWriteData(PrintStrongTF)
            swWriteData(TKomaN)
            For I As Integer = 1 To 3
                swWriteData(TKomaL(I))
            Next I

            swWriteData(PrintJishuuTF)
            swWriteData(PrintAllKomaCF)
            swWriteData(PrintStrongCF)
            swWriteData(PrintTNameCF)
            swWriteData(PrintFNameCF)
            swWriteData(PrintJishuuCF)
            swWriteData(PrintTNameFF)
            swWriteData(PrintSNameFF)
            swWriteData(PrintClipBoardF)

            swWriteData(DHYokoF)

            '書き終わり
            swClose()
        Catch ex As Exception
            swClose()
        End Try
    End Sub

    Private Sub LoadIni()
        Dim Temp As String = Path.Combine(LocalAppDataPath, "DALVORIA10.dat")
        Dim I As Integer
        Dim Version As String = ""
        Dim M As Integer

        '読み込み
        Try
            ' The fields are read in the order SaveIni writes them. Any read failure stops
            ' reading, and SetIni is called instead.
            srOpen(Temp)
            srReadData(Version)
            srReadData(ComPath)
            srReadData(LocalUserDataPath)
            srReadData(ToolbarF)

            srReadData(ScreenFontName)
            srReadData(ScreenFontSize)
            srReadData(TitleFontName)
            srReadData(TitleFontSize)

            srReadData(PrinterFontName)
            srReadData(PrinterFontSize)
            srReadData(PaperKind)
            srReadData(Landscape)
            srReadData(MarginTopM)
            srReadData(MarginBottomM)
            srReadData(MarginLeftM)
            srReadData(MarginRightM)

            srReadData(FreeForeColor)
            srReadData(FreeForeColor2)
            srReadData(FreeBackColor)
            srReadData(FixForeColor)
            srReadData(FixForeColor2)
            srReadData(FixBackColor)
            srReadData(FlexForeColor)
            srReadData(FlexForeColor2)
            srReadData(FlexBackColor)
            srReadData(MarkForeColor)
            srReadData(MarkForeColor2)
            srReadData(MarkBackColor)
            srReadData(MovedForeColor)
            srReadData(MovedForeColor2)
            srReadData(MovedBackColor)
            srReadData(PicForeColor)
            srReadData(PicBackColor)
            srReadData(TitleColor)
            srReadData(LineColor)
            srReadData(PosColor)

            srReadData(LenC)
            srReadData(LenT)
            srReadData(LenS)
            srReadData(LenF)
            srReadData(LenK)

            '# V7
            srReadData(ParaModifyNo)
            srReadData(ParaModifyAuto)
            For I = 1 To 8
                With Para(I)
                    srReadLine(.Name)
                    srReadData(.KX)
                    srReadData(.TDTotF)
                    srReadData(.TDTot)
                    srReadData(.TDContF)
                    srReadData(.TDCont)
                    srReadData(.TDContPlusF)
                    srReadData(.TDContPlus)
                    srReadData(.TParaF)
                    srReadData(.SameSF)
                    srReadData(.SameSN)
                    srReadData(.SepaSF)
                    srReadData(.SepaSN)
                    srReadData(.SParaF)
                    srReadData(.SameKF)
                    srReadData(.SameKN)
                    srReadData(.SepaKF)
                    srReadData(.SepaKN)
                    srReadData(.ContF)
                    srReadData(.CPContF)
                    srReadData(.KyoyouF)
                    srReadData(.KibouF)
                    srReadData(.BunruiF)
                    srReadData(M) '空
                End With
            Next I

            srReadData(ParaDateF)
            srReadData(ParaDateS)
            srReadData(ParaDateE)
            srReadData(FlexFreeF)

            srReadData(HTitle)
            srReadData(HTitleF)
            srReadData(HNameF)
            srReadData(HDateF)
            srReadData(HTimeF)
            srReadData(HPageF)
            srReadData(PrintAllKomaTF)
            srReadData(PrintStrongTF)
            srReadData(TKomaN)
            For I = 1 To 3
                srReadData(TKomaL(I))
            Next I

            srReadData(PrintJishuuTF)
            srReadData(PrintAllKomaCF)
            srReadData(PrintStrongCF)
            srReadData(PrintTNameCF)
            srReadData(PrintFNameCF)
            srReadData(PrintJishuuCF)
            srReadData(PrintTNameFF)
            srReadData(PrintSNameFF)
            srReadData(PrintClipBoardF)

            ' This is a string comparison. DHYokoF is read only when the stored version sorts
            ' after "10.00". The "10.03" that SaveIni writes qualifies.
            If Version > "10.00" Then
                srReadData(DHYokoF)
            End If

            srClose()
        Catch ex As Exception
            srClose()
            SetIni()
        End Try
        ' Runs after both a successful load and the SetIni fallback, so TKomaN and TKomaL are
        ' always checked.
        CheckTKoma()

        ' This flag is set even after a failed load, which lets SaveIni write the file afterwards.
        LoadIniF = True
        '書き込まれている値を設定
        FutureComPath = ComPath
        SetLabelLen()

        'Labelの印字幅をセット
        KomaL = LenK + 1
    End Sub

    ''' <summary>
    ''' Keeps TKomaN and TKomaL only when TKomaN is 1 to 3 and TKomaL(1..3) is a permutation of 1, 2
    ''' and 3. Otherwise it resets them to TKomaN 2 and the order 1, 2, 3.
    ''' </summary>
    Private Sub CheckTKoma()
        Dim DA(3) As Boolean
        Dim I As Integer
        Dim J As Integer

        Select Case TKomaN
            Case 1, 2, 3
                For I = 1 To 3
                    Select Case TKomaL(I)
                        Case 1, 2, 3
                            ' J counts distinct valid values. For example, 2, 2, 3 gives J=2 and
                            ' triggers the reset.
                            If Not DA(TKomaL(I)) Then
                                J = J + 1
                                DA(TKomaL(I)) = True
                            End If
                        Case Else
                    End Select
                Next I
            Case Else
        End Select
        ' A TKomaN outside 1 to 3 skips the counting entirely, so J stays 0 and the defaults
        ' apply.
        If J <> 3 Then
            TKomaN = 2
            For I = 1 To 3
                TKomaL(I) = I
            Next I
        End If
    End Sub
#End Region
End Class
