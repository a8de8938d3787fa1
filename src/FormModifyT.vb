' Edits one teacher's timetable on a Windows Forms screen. The upper picture box draws the
' day-by-hour grid of the teacher chosen in Combo1 or VScroll1, and the lower one lists the
' unassigned pieces that involve that teacher. All drawing goes through the shared GraphicsA into
' two backing bitmaps, which the Paint handlers copy to the screen. Clicks, keys and popup menus
' either change a cell at once, or start a two-step setting: SettingOn locks the controls and sets
' SettingNo, the next click or Enter on the grid finishes the setting, and SettingOff or
' SettingCancel unlock the controls and put the cursor back through SetPos. Each change is written
' with SetDoM and then redrawn with DisplayAllTable, while PD/PH, KomaP, SD/SH and KomaQ hold the
' cursor and start positions across these steps.
Option Strict Off
Option Explicit On

Friend Class FormModifyT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Becomes True only as the last step of the Load handler; FormClosed tests it before calling
    ''' SaveForm and resets it afterwards.
    ''' </summary>
    Public LoadF As Boolean

    ''' <summary>
    ''' Grid cursor as day and hour. Arrow keys, clicks and every DrawPos call for the cursor use
    ''' these, and HScroll1 clamps PD into the visible days.
    ''' </summary>
    Dim PD, PH As Integer   '現在の位置　PD=日 PH=時間
    ''' <summary>
    ''' Cell where a move or search began. SettingOff redraws the marked piece here, and SetPos
    ''' returns the cursor here when ModifyNo is 1 and OkF is not set.
    ''' </summary>
    Dim SD, SH As Integer   '移動する前の位置   SD=日　SH=時間
    ''' <summary>
    ''' Tells which box draws the cursor: 1 for the grid, 2 for the unassigned list, 0 for neither.
    ''' The GotFocus and LostFocus handlers set it, and scrolling and list redraws read it before
    ''' redrawing the cursor.
    ''' </summary>
    Dim PicPos As Integer
    ''' <summary>
    ''' Teacher number last passed to DisplayTable; DisplayKoma and KomaColor read TTable through it
    ''' instead of TNo(PosT).
    ''' </summary>
    Dim CurrentT As Integer '現在の教師番号
    ''' <summary>
    ''' Passed as the first argument of KomaDown when SettingNo is 2. Menu item 15 sets it to 1 and
    ''' item 17 sets it to 2.
    ''' </summary>
    Dim DownNo As Integer   'コマを降ろすとき　１：手動　２：検索式
    ''' <summary>
    ''' First and last list entries now visible. KomaA comes from HScroll2.Value and KomaB is capped
    ''' at KomaN, so clicks outside this window are ignored.
    ''' </summary>
    Dim KomaA, KomaB As Integer
    ''' <summary>
    ''' Entries 1..KomaN of the Up arrays are valid, and SetUpKoma rebuilds them. At zero Picture2
    ''' is disabled and Tab skips it.
    ''' </summary>
    Dim KomaN As Integer    '未代入コマの数
    ''' <summary>
    ''' KomaP indexes the Up arrays. KomaQ keeps it so SetPos can put the list cursor back after a
    ''' drop or search ends with ModifyNo 2.
    ''' </summary>
    Dim KomaP, KomaQ As Integer '　指定された科目の位置　Q=指定された科目の位置の記憶
    ''' <summary>
    ''' Set by the MouseDown of Picture1 or Picture2 and cleared by the matching MouseUp, which
    ''' alone decides whether a drag did something.
    ''' </summary>
    Dim DragF1, DragF2 As Boolean   　 'ドラッグショックを始めるとき=True
    ''' <summary>
    ''' Turned on by DisplayKoma when it draws with style 3 (a KomaColor match), so CancelMarkedKoma
    ''' knows the grid must be redrawn plainly.
    ''' </summary>
    Dim MarkedKomaF As Boolean  '色を付けているときTrue
    ''' <summary>
    ''' Set when MoveSettingT inverts the source piece, so SettingOff redraws SD,SH in normal
    ''' colours.
    ''' </summary>
    Dim PosKomaF As Boolean     'マークコマがあればTrue
    ''' <summary>
    ''' Set when a list entry is inverted for a drop; SettingOff then redraws entry KomaP plainly.
    ''' </summary>
    Dim PosUpKomaF As Boolean   'マークされた未代入コマがあればTrue
    ''' <summary>
    ''' The double-click handler acts only if the preceding left press landed on a cell.
    ''' </summary>
    Dim PosOkF As Boolean '動いても良い場所指定ボタンを押したときTrue(FormModify)
    ''' <summary>
    ''' Set by a Shift left press in Picture1; the next MouseUp turns the dragged range into the
    ''' group menu.
    ''' </summary>
    Dim ShiftDragF As Boolean

    ''' <summary>
    ''' Adding it to a Picture2 Y, or subtracting it from a Picture1 Y, converts between the two
    ''' boxes' coordinates for drags that cross from one to the other.
    ''' </summary>
    Dim YD As Integer   '未代入コマと時間表の境界Y座標

    ''' <summary>
    ''' For list entry N, the index into the global UpKoma list. Menu actions, KomaDown and SuggestT
    ''' reach the piece through it.
    ''' </summary>
    Dim UpKomaP(3000) As Integer 'ある科目の未代入コマの位置

    ''' <summary>
    ''' Filled together with UpKomaP in SetUpKoma: UpI gets the UpKoma value, UpJ the block start J,
    ''' and UpK the index J+K where PosT matched DAT. The bound of 3000 matches the NUpKoma limit
    ''' checked in UpT and GUp.
    ''' </summary>
    Dim UpI(3000) As Integer      '科目番号
    Dim UpJ(3000) As Integer      '時限番号　
    Dim UpK(3000) As Integer      'クラス        

    ''' <summary>
    ''' 1x1 placeholders, so RefreshForm can dispose the current Graphics and Bitmap objects without
    ''' checking for Nothing before it makes the sized ones.
    ''' </summary>
    Dim Bitmap1 As Bitmap = New Bitmap(1, 1)
    Dim Bitmap2 As Bitmap = New Bitmap(1, 1)

    Dim Graphics1 As Graphics = Graphics.FromImage(Bitmap1)
    Dim Graphics2 As Graphics = Graphics.FromImage(Bitmap2)

    Private Sub FormModifyT_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Left = 0
        Top = 0
        ' Size in pixels comes from character metrics: for example KomaL 6, DispDays 7 and
        ' CharWidth 8 give (10 + 42) * 8 = 416 pixels wide.
        Width = (10 + KomaL * DispDays) * CharWidth
        Height = (11 + 2 * NHour) * CharHeight
        
        ' Runs after the default size is set and is paired with SaveForm in FormClosed.
        LoadForm(Me)
        PD = 1
        PH = 1
        ' Selecting PosT in Combo1 inside RefreshForm raises SelectedIndexChanged, which draws
        ' both the grid and the list.
        RefreshForm()
        ' Gives the grid focus, so its GotFocus handler draws the cursor at day 1, hour 1.
        Picture1.Select()

        ' Set last, so if an earlier step throws the flag stays False and FormClosed skips
        ' SaveForm.
        LoadF = True
    End Sub

    ''' <summary>
    ''' Rebuilds the layout, both bitmaps, the teacher list and the scroll ranges from the current
    ''' globals, then reselects PosT to repaint everything.
    ''' </summary>
    Sub RefreshForm()
        Combo1.Font = ScreenFont
        ' Width fits LenT + 1 characters plus one and a half scroll-bar widths.
        Combo1.Width = (LenT + 1) * CharWidth + 1.5 * VScroll1.Width

        ' Stacks the controls from the top down: Combo1, Picture1 with VScroll1 on its right,
        ' HScroll1, Picture2, HScroll2.
        Picture1.Top = Combo1.Top + Combo1.Height
        Picture1.Width = (3 + KomaL * DispDays) * CharWidth + 5
        Picture1.Height = (2 + 2 * NHour) * CharHeight + 5
        VScroll1.Top = Picture1.Top
        VScroll1.Left = Picture1.Left + Picture1.Width
        VScroll1.Height = Picture1.Height
        HScroll1.Top = Picture1.Top + Picture1.Height
        HScroll1.Left = Picture1.Left
        HScroll1.Width = Picture1.Width
        Picture2.Top = HScroll1.Top + HScroll1.Height
        Picture2.Left = Picture1.Left
        ' Seven title columns on the left, then UpKomaCols columns of KomaL characters for the
        ' list entries.
        Picture2.Width = (7 + KomaL * UpKomaCols) * CharWidth + 5
        Picture2.Height = 3 * CharHeight + 5
        HScroll2.Left = Picture1.Left
        HScroll2.Top = Picture2.Top + Picture2.Height
        HScroll2.Width = Picture2.Width

        ' The Graphics objects draw into the bitmaps, so they are disposed first, then the
        ' bitmaps.
        Graphics1.Dispose()
        Graphics2.Dispose()
        Bitmap1.Dispose()
        Bitmap2.Dispose()
        ' Picture1 grows with NHour, but Bitmap1 keeps 22 text rows: enough for two header rows
        ' plus two rows per hour up to NHour = 10.
        Bitmap1 = New Bitmap((3 + KomaL * DispDays) * CharWidth + 5, 22 * CharHeight + 5)
        Bitmap2 = New Bitmap((7 + KomaL * UpKomaCols) * CharWidth + 5, 3 * CharHeight + 5)

        Graphics1 = Graphics.FromImage(Bitmap1)
        Graphics2 = Graphics.FromImage(Bitmap2)

        ' FillBox draws through GraphicsA, so it is pointed at the new Bitmap1 before clearing it
        ' to the background colour.
        GraphicsA = Graphics1
        FillBox(0, 0, Bitmap1.Width, Bitmap1.Height, PicBackColor)


        '時間表を初期化
        Combo1.Items.Clear()
        Dim I As Integer
        ' Combo entry I-1 shows teacher TNo(I). So PosT is the 1-based display position, and TNo
        ' turns it into the teacher number used by the tables.
        For I = 1 To NT
            Combo1.Items.Add(TName(TNo(I)))
        Next I

        ' The range matches the combo entries, so VScroll1.Value and PosT stay equal.
        VScroll1.Maximum = NT
        ' With fewer days than columns the bar gets Maximum 1 and cannot scroll. Otherwise DayTop
        ' can range up to NDay - DispDays + 1.
        If NDay < DispDays Then
            HScroll1.Maximum = 1
        Else
            HScroll1.Maximum = NDay
        End If
        ' With LargeChange = DispDays the highest value a user can reach is Maximum - DispDays +
        ' 1: NDay 10 and DispDays 5 give 6, showing days 6 to 10.
        HScroll1.LargeChange = DispDays
        HScroll2.LargeChange = UpKomaCols

        ' Items.Clear left no selection, so this assignment raises SelectedIndexChanged and
        ' redraws whenever PosT is at least 1.
        Combo1.SelectedIndex = PosT - 1

        ' Measured after the layout above, because it depends on the final tops of both boxes.
        YD = Picture2.Top - Picture1.Top '未代入コマと時間表の境界Y座標
        SettingNo = 0   'テーブル設定を行っていない
    End Sub

    Private Sub FormModifyT_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        SetFormOrder(1)
        ActiveFormModifyNo = 1
    End Sub

    Private Sub FormModifyT_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        ActiveFormModifyNo = 0
    End Sub

    Private Sub FormModifyT_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then
            Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, Text & "の表示.htm")
        End If
    End Sub

    Private Sub FormModifyT_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
        SettingCancel()
    End Sub

    Private Sub FormModifyT_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If SettingF Then eventArgs.Cancel = True
    End Sub

    Private Sub FormModifyT_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Mono closes at exit also an MDI child never shown, which holds no place to keep.
        If Not LoadF Then Exit Sub
        SaveForm(Me)
        LoadF = False
    End Sub

    Private Sub Picture1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Picture1.Click, Picture2.Click
        FormMain.MenuRepeat()
    End Sub

    Private Sub Combo1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo1.SelectedIndexChanged
        ' VScroll1_ValueChanged sets the same index back, so no second SelectedIndexChanged is
        ' raised.
        PosT = Combo1.SelectedIndex + 1  '教師番号をセットする    
        VScroll1.Value = PosT
        ' Both calls take the teacher number, not the display position.
        DisplayTable(TNo(PosT))
        SetUpKoma(TNo(PosT))

    End Sub

    ''' <summary>
    ''' Tab moves focus by hand around Combo1, Picture1 and Picture2, and skips Picture2 while the
    ''' list is empty.
    ''' </summary>
    Private Sub Combo1_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Combo1.PreviewKeyDown
        If e.KeyCode = Keys.Tab Then
            If e.Shift Then
                If KomaN > 0 Then
                    Picture2.Select()
                Else
                    Picture1.Select()
                End If
            Else
                Picture1.Select()
            End If
            ' Marking Tab as an input key keeps the form's own Tab navigation from moving focus a
            ' second time.
            e.IsInputKey = True
        End If
    End Sub

    Private Sub VScroll1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VScroll1.ValueChanged
        If Not IsHandleCreated Then Exit Sub ' Mono raises ValueChanged when InitializeComponent sets Minimum
        PosT = VScroll1.Value
        Combo1.SelectedIndex = PosT - 1
    End Sub

    Private Sub HScroll1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HScroll1.ValueChanged
        If Not IsHandleCreated Then Exit Sub ' Mono raises ValueChanged when InitializeComponent sets Minimum
        ' DayTop 4, DispDays 5 and NDay 7 give DayBottom 8, which is clamped to 7.
        DayTop = HScroll1.Value         '日の先頭
        DayBottom = DayTop + DispDays - 1
        If DayBottom > NDay Then DayBottom = NDay
        GraphicsA = Graphics1
        ' The bitmap is wiped first, because DisplayTable draws only the visible days and old
        ' columns would stay behind.
        FillBox(0, 0, Bitmap1.Width, Bitmap1.Height, PicBackColor)
        DisplayTable(TNo(PosT))
        ' Keeps the cursor inside the visible days. With DayTop 4, a cursor on day 2 moves to day
        ' 4.
        If PD < DayTop Then
            PD = DayTop
        ElseIf PD > DayBottom Then
            PD = DayBottom
        End If

        ' FillBox erased the cursor along with everything else, so it is redrawn, but only when
        ' the grid owns it.
        If PicPos = 1 Then DrawPos(PD, PH, PosColor)


        ' Keeps FormModifyC and FormModifyF on the same first day when they are loaded.
        If FormModifyC.LoadF Then
            FormModifyC.HScroll1.Value = HScroll1.Value
        End If

        If FormModifyF.LoadF Then
            FormModifyF.HScroll1.Value = HScroll1.Value
        End If
    End Sub


    Private Sub HScroll2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HScroll2.ValueChanged
        If Not IsHandleCreated Then Exit Sub ' Mono raises ValueChanged when InitializeComponent sets Minimum
        DisplayUpTable()

    End Sub

    ''' <summary>
    ''' DrawPosF is False only while SettingOn runs AllEnabledOff, so focus changes caused by
    ''' disabling controls do not draw or erase the cursor.
    ''' </summary>
    Private Sub Picture1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture1.GotFocus
        If DrawPosF Then
            PicPos = 1
            DrawPos(PD, PH, PosColor)
        End If
        ActivePictureNo = 1
    End Sub

    Private Sub Picture2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture2.GotFocus
        If DrawPosF Then
            PicPos = 2
            DrawPosK(KomaP, PosColor)
        End If
        ActivePictureNo = 2
    End Sub

    Private Sub Picture1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture1.LostFocus
        If DrawPosF Then
            PicPos = 0
            DrawPos(PD, PH, PicBackColor)
        End If
        ActivePictureNo = 0
    End Sub


    Private Sub Picture2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture2.LostFocus
        If DrawPosF Then
            PicPos = 0
            DrawPosK(KomaP, PicBackColor)
        End If
        ActivePictureNo = 0
    End Sub


    ''' <summary>
    ''' A wheel turn steps one teacher: negative Delta goes to the next teacher, and Minimum and
    ''' Maximum bound the step. The assignment then redraws through VScroll1's handler. It is
    ''' ignored while a setting is pending.
    ''' </summary>
    Private Sub Picture1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseWheel
        If SettingF = False Then
            Dim V As Integer = VScroll1.Value
            If e.Delta < 0 Then
                If V < VScroll1.Maximum Then V = V + 1
            Else
                If V > VScroll1.Minimum Then V = V - 1
            End If
            VScroll1.Value = V
        End If
    End Sub

    ''' <summary>
    ''' The upper limit is the highest value a user can reach with LargeChange = UpKomaCols: KomaN
    ''' 12 and UpKomaCols 5 give 8, showing entries 8 to 12.
    ''' </summary>
    Private Sub Picture2_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture2.MouseWheel
        Dim V As Integer = HScroll2.Value

        If e.Delta < 0 Then
            If V < HScroll2.Maximum - UpKomaCols + 1 Then V = V + 1
        Else
            If V > HScroll2.Minimum Then V = V - 1
        End If
        HScroll2.Value = V
    End Sub

    Private Sub Picture1_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Picture1.PreviewKeyDown
        Dim KeyCode As Integer = e.KeyCode
        ' Shift with the arrows changes teacher or scrolls days, and Shift+Tab goes to Combo1, but
        ' only while no setting is pending.
        If e.Shift Then
            If SettingNo = 0 Then
                Select Case KeyCode
                    Case Keys.Up
                        If PosT > 1 Then
                            PosT = PosT - 1
                            VScroll1.Value = PosT
                        End If
                        e.IsInputKey = True
                    Case Keys.Down
                        If PosT < NT Then
                            PosT = PosT + 1
                            VScroll1.Value = PosT
                        End If
                        e.IsInputKey = True
                    Case Keys.Right
                        ' Scrolls right only while days beyond DayBottom remain, so the last
                        ' visible day never passes NDay.
                        If DayBottom < NDay Then
                            HScroll1.Value = HScroll1.Value + 1
                        End If
                        e.IsInputKey = True
                    Case Keys.Left
                        If DayTop > 1 Then
                            HScroll1.Value = HScroll1.Value - 1
                        End If
                        e.IsInputKey = True

                    Case Keys.Tab
                        Combo1.Select()
                        e.IsInputKey = True
                End Select
            End If
        Else
            Select Case KeyCode
                ' Paging keys are listed so they do nothing here and are not marked as input keys.
                Case Keys.PageDown, Keys.PageUp, Keys.Home, Keys.End
                Case Keys.Left, Keys.Up, Keys.Right, Keys.Down
                    ' Erases the frame at the old cell before PUp and the others change PD and PH,
                    ' then draws it at the new cell.
                    DrawPos(PD, PH, PicBackColor)
                    Select Case KeyCode
                        Case Keys.Up
                            PUp(PD, PH)
                        Case Keys.Down
                            PDown(PD, PH)
                        Case Keys.Left
                            PLeft(PD, PH)
                        Case Keys.Right
                            PRight(PD, PH)
                    End Select
                    DrawPos(PD, PH, PosColor)
                    e.IsInputKey = True

                ' Enter does what a left click on the cursor cell would do for the pending
                ' SettingNo, with TableNo set to 1 first.
                Case Keys.Return '(Keys.Enter)
                    TableNo = 1
                    Select Case SettingNo
                        ' Cases 1 and 2 end the setting through SettingOff; cases 3 and 4 leave it
                        ' active.
                        Case 1
                            MoveT(TNo(PosT), SD, SH, PD, PH)
                            SettingOff()
                        Case 2
                            KomaDown(DownNo, KomaP, UpKomaP(KomaP), UpJ(KomaP), PD, PH)
                            SettingOff()
                        Case 3
                            SuggestT(TNo(PosT), SD, SH, PD, PH, KomaP, UpKomaP(KomaP))
                        Case 4
                            SuggestSure(PD, PH)
                    End Select
                    e.IsInputKey = True

                Case Keys.Escape
                    SettingCancel()
                    e.IsInputKey = True

                Case Keys.Tab
                    ' Tab leaves the grid only when no setting is pending; otherwise it is
                    ' swallowed.
                    If SettingNo = 0 Then
                        If KomaN > 0 Then
                            Picture2.Select()
                        Else
                            Combo1.Select()
                        End If
                    End If
                    e.IsInputKey = True
            End Select
        End If
    End Sub


    Private Sub Picture2_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Picture2.PreviewKeyDown
        Dim KeyCode As Integer = e.KeyCode
        Select Case KeyCode
            ' KUp and the others can change HScroll2.Value. Its handler redraws the list and
            ' clamps KomaP before the new frame is drawn here.
            Case Keys.Up, Keys.Down, Keys.Left, Keys.Right
                DrawPosK(KomaP, PicBackColor)
                Select Case KeyCode
                    Case Keys.Up
                        KUp()
                    Case Keys.Down
                        KDown()
                    Case Keys.Left
                        KLeft()
                    Case Keys.Right
                        KRight()
                End Select
                DrawPosK(KomaP, PosColor)
                e.IsInputKey = True
            Case Keys.Tab
                If e.Shift Then
                    Picture1.Select()
                Else
                    Combo1.Select()
                End If
                e.IsInputKey = True
        End Select
    End Sub

    ''' <summary>
    ''' A left press moves the grid cursor and either starts a drag or range selection, or finishes
    ''' the pending setting. A right press shows the cell menu, or cancels a pending setting.
    ''' </summary>
    Private Sub Picture1_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseDown
        Dim Button As MouseButtons = eventArgs.Button
        Dim X As Integer = eventArgs.X
        Dim Y As Integer = eventArgs.Y
        Dim D, H As Integer
        ' Cleared first, so a press that misses the grid leaves a following double-click with no
        ' effect.
        PosOkF = False
        Select Case Button
            Case System.Windows.Forms.MouseButtons.Left
                GetPos(X, Y, D, H)
                ' GetPos fills D and H; a day or hour below 1 ends the handler before focus or
                ' cursor change.
                If D < 1 Or H < 1 Then Exit Sub

                ' Brings this form forward and gives the grid focus before drawing, so a click
                ' coming from another form works at once.
                Activate()
                Picture1.Select()

                'はい　選ばれた場所に移動する
                PosOkF = True
                DrawPos(PD, PH, PicBackColor)
                PD = D
                PH = H
                DrawPos(PD, PH, PosColor)
                TableNo = 1
                ' SettingNo is the pending step: 0 none, 1 move target, 2 drop target for an
                ' unassigned piece, 3 search start, 4 confirmation.
                Select Case SettingNo
                    Case 0 'テーブル設定を行っていない
                        If My.Computer.Keyboard.ShiftKeyDown Then
                            '複数選択
                            ShiftDragF = True
                        Else
                            ' Only cells in the lowest band (1 to 9999) can start a drag. Empty,
                            ' forbidden, semi-fixed and fixed cells cannot.
                            Dim K As Integer = TTable(TNo(PosT), PD, PH)
                            If K > 0 And K < 10000 Then DragF1 = True
                        End If

                    Case 1 '移動先を選択
                        MoveT(TNo(PosT), SD, SH, PD, PH)
                        SettingOff()

                    Case 2 'コマを降ろすときの降ろす場所を選択
                        KomaDown(DownNo, KomaP, UpKomaP(KomaP), UpJ(KomaP), PD, PH)
                        SettingOff()

                    Case 3 '検索開始場所を選択
                        SuggestT(TNo(PosT), SD, SH, PD, PH, KomaP, UpKomaP(KomaP))


                    Case 4
                        SuggestSure(PD, PH) 'コマを降ろす確認
                End Select

            Case System.Windows.Forms.MouseButtons.Right
                'ポップアップメニューを表示する
                If SettingNo = 0 Then
                    GetPos(X, Y, D, H)
                    If D < 1 Or H < 1 Then Exit Sub

                    Activate()
                    Picture1.Select()
                    DrawPos(PD, PH, PicBackColor)
                    PD = D
                    PH = H
                    DrawPos(PD, PH, PosColor)
                    ' Cells after the day's last hour get the cursor but no menu.
                    If PH > DayHour(PD) Then Exit Sub
                    PopUpMenuT()
                    ' PopUpMenuT first sets which items show, then the shared ContextMenuStripM
                    ' opens at the click point.
                    FormMain.ContextMenuStripM.Show(Picture1, New Point(X, Y))
                Else
                    ' A right press during any pending setting cancels it.
                    SettingCancel()
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Ends a drag started in Picture1. A drop inside the grid moves the piece or starts a search.
    ''' A drop over the list area pulls the piece up. A Shift drag opens the group menu for the
    ''' covered range.
    ''' </summary>
    Private Sub Picture1_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseUp
        Dim X As Integer = eventArgs.X
        Dim Y As Integer = eventArgs.Y
        Dim D, H As Integer

        If DragF1 Then
            '未代入コマを時間表からドラッグした場合　移動モードにする
            '実際の動き
            DragF1 = False
            ' Picture1 coordinates below YD lie over Picture2, so only Y < YD counts as a drop on
            ' the grid.
            If Y < YD Then
                GetPos(X, Y, D, H)
                If D > 0 Then
                    If H > 0 Then
                        ' Releasing on the pressed cell is a plain click, so nothing moves.
                        If PD = D And PH = H Then Exit Sub
                        DrawPos(PD, PH, PicBackColor)
                        TableNo = 1
                        ' The start cell is kept and ModifyNo is set to 1, so SetPos puts the
                        ' cursor back on the start cell unless OkF ends up set.
                        SD = PD
                        SH = PH
                        PD = D
                        PH = H
                        ModifyNo = 1
                        MoveT(TNo(PosT), SD, SH, PD, PH)
                        SetPos()
                    Else
                        DrawPos(PD, PH, PicBackColor)

                        TableNo = 1


                        SD = PD
                        SH = PH
                        PD = D
                        PH = 1
                        ModifyNo = 1
                        SuggestT(TNo(PosT), SD, SH, PD, PH, KomaP, UpKomaP(KomaP))
                    End If

                End If
            Else
                ' Y - YD turns the point into Picture2 coordinates. CheckPosK sets OkF, and only
                ' then is the piece pulled up.
                Call CheckPosK(X, Y - YD)
                If OkF Then
                    UpT(TNo(PosT), PD, PH)
                End If
            End If
        ElseIf ShiftDragF Then
            ShiftDragF = False
            GetPos(X, Y, D, H)
            If D > 0 And H > 0 Then
                If PD = D And PH = H Then Exit Sub
                TableNo = 1
                SD = PD
                SH = PH
                PD = D
                PH = H
                ' OpenMenuG records and marks the range. These three group items are then forced
                ' visible before the group menu opens.
                OpenMenuG()
                With FormMain
                    .pumGFuzai.Visible = True
                    .pumGNonFuzai.Visible = True
                    .pumGNonKantoku.Visible = True
                    .ContextMenuStripG.Show(Picture1, New Point(X, Y))
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Orders the range so the loops run upward. A drag from day 5 hour 3 to day 2 hour 6 gives
    ''' days 2 to 5 and hours 3 to 6.
    ''' </summary>
    Private Sub OpenMenuG()
        GDayS = SD
        GDayE = PD
        GHourS = SH
        GHourE = PH
        If GDayS > GDayE Then Swap(GDayS, GDayE)
        If GHourS > GHourE Then Swap(GHourS, GHourE)
        Dim I, J As Integer
        For I = GDayS To GDayE
            For J = GHourS To GHourE
                DrawPos(I, J, PosColor)
            Next J
        Next I
        ' The group actions loop over LabelSelectedNo(1..LabelSelectedN), so from this form they
        ' act on the shown teacher alone.
        LabelSelectedN = 1
        LabelSelectedNo(1) = PosT
    End Sub

    ''' <summary>
    ''' Erases the frame over the same GDay and GHour range OpenMenuG marked, so it must run before
    ''' those bounds change, then redraws the cursor.
    ''' </summary>
    Sub CloseMenuG()
        Dim I, J As Integer
        For I = GDayS To GDayE
            For J = GHourS To GHourE
                DrawPos(I, J, PicBackColor)
            Next J
        Next I

        DrawPos(PD, PH, PosColor)
    End Sub

    ''' <summary>
    ''' Double-clicking toggles a cell: a piece up to 30000 goes through FixT, an empty or forbidden
    ''' cell through SuppressT, and higher values do nothing.
    ''' </summary>
    Private Sub Picture1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Picture1.DoubleClick
        If SettingNo = 0 Then
            If PosOkF Then
                Dim K, M As Integer

                K = TTable(TNo(PosT), PD, PH)
                M = K
                If M > 30000 Then
                ElseIf M > 0 Then
                    FixT(TNo(PosT), PD, PH)
                ElseIf M = 0 Or M = -1 Then
                    SuppressT(TNo(PosT), PD, PH)
                End If
            End If
            ' Clears any drag flag set by the second press of the double-click, so the following
            ' MouseUp does not act on it.
            DragF1 = False
        End If
    End Sub
    ''' <summary>
    ''' Runs a menu command, numbered by Index, on the grid cursor cell or the selected list entry.
    ''' Which one is used depends on PictureNo, which the menu setup routines set.
    ''' </summary>
    Sub MenuModify(ByRef Index As Integer)
        Dim K, I, J As Integer

        ' Items 1 to 3 move or pull the piece. They are refused when CheckKomaKan reports
        ' supervision on the piece's top hour, found by FindTop.
        If Index < 4 Then
            K = TTable(TNo(PosT), PD, PH)
            I = GetI(K)
            J = FindTop(I, TNo(PosT), PD, PH)
            If CheckKomaKan(I, PD, J) Then
                If Index < 3 Then
                    MsgOkE("監督が付いているため、移動できません。")
                Else
                    MsgOkE("監督が付いているため、抜けません。")
                End If
                Exit Sub
            End If
        End If
        Select Case Index 'Menu
            Case 1 'mnuMove_Click
                MoveSettingT(0, TNo(PosT), PD, PH)
                SD = PD
                SH = PH
            Case 2 'mnuMoveSearch_Click
                MoveSettingT(1, TNo(PosT), PD, PH)
                ' Assigned after MoveSettingT, which set 1, so the next grid click starts a search
                ' instead of a move.
                SettingNo = 3
                SD = PD
                SH = PH
            Case 3 'mnuPopUp_Click
                UpT(TNo(PosT), PD, PH)
            Case 4 'mnuFix_Click
                FixT(TNo(PosT), PD, PH)
            Case 6 'mnuFlex_Click
                FlexT(TNo(PosT), PD, PH)
            Case 8 'mnuSuppress_Click
                SuppressT(TNo(PosT), PD, PH)
            Case 10 'mnuFuzai_Click
                SetFuzai(TNo(PosT), PD, PH)
            Case 12 'mnuKantoku_Click
                ' TKTable selects the action: 0 does nothing, 1 sorts and creates, above 1 passes
                ' K - 1 to UpKan, and a negative value passes the teacher number.
                K = TKTable(TNo(PosT), PD, PH)
                Select Case K
                    Case 0 'Konashi
                    Case 1 '新規作成
                        SortKan()
                        ManualKan1(TNo(PosT), PD, PH)

                    Case Is > 1 '続きから作成
                        UpKan(K - 1, PD, PH)

                    Case Else '再作成
                        UpKan(TNo(PosT), PD, PH)
                End Select
            Case 14 'mnuEraseHasonKoma_Click
                EraseHason(TNo(PosT), PD, PH)
            Case 15 'mnuPushDown_Click
                ' DownSettingT starts a drop of list entry KomaP. DownNo tells KomaDown how to
                ' place it, and KomaQ lets SetPos return to the entry.
                DownSettingT(0, KomaP)
                DownNo = 1
                KomaQ = KomaP
            Case 16 'mnuPushSearch_Click
                DownSettingT(1, KomaP)
                ' Replaces the 2 that DownSettingT set, so the next grid click starts a search.
                SettingNo = 3
                KomaQ = KomaP
            Case 17 'mnuPushManual_Click
                DownSettingT(0, KomaP)
                DownNo = 2
                KomaQ = KomaP
            Case 19 'mnuKomaRepair_Click
                ' Both PA and PB get the selected piece's UpKoma index before RepairKoma runs.
                PA = UpKomaP(KomaP) : PB = PA
                RepairKoma()
            Case 20 'mnuKomaCopy_Click
                ' PictureNo was set by the menu setup for the grid (1) or the list (2), and
                ' decides which piece is copied or scrapped.
                If PictureNo = 1 Then
                    CopyKomaA(TNo(PosT), PD, PH)
                Else
                    PA = UpKomaP(KomaP) : PB = PA
                    CopyKoma()
                End If
            Case 21 'mnuKomaScrap_Click
                If PictureNo = 1 Then
                    ScrapKomaA(TNo(PosT), PD, PH)
                Else
                    PA = UpKomaP(KomaP) : PB = PA
                    ScrapKoma()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' GetPosK turns X into list entry A. Entries outside the visible KomaA..KomaB are ignored.
    ''' </summary>
    Private Sub Picture2_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture2.MouseDown
        Dim Button As MouseButtons = eventArgs.Button
        Dim X As Integer = eventArgs.X
        Dim Y As Integer = eventArgs.Y
        Dim A As Integer
        Select Case Button
            Case System.Windows.Forms.MouseButtons.Left
                GetPosK(X, KomaA, A)
                If A < KomaA Or A > KomaB Then Exit Sub
                Activate()
                Picture2.Select()
                DrawPosK(KomaP, PicBackColor)
                KomaP = A
                DrawPosK(KomaP, PosColor)
                ' Starts a drag of entry KomaP that Picture2_MouseUp finishes.
                DragF2 = True
            Case System.Windows.Forms.MouseButtons.Right
                'ポップアップメニュー
                If SettingNo = 0 Then
                    GetPosK(X, KomaA, A)
                    If A < KomaA Or A > KomaB Then Exit Sub
                    Activate()
                    Picture2.Select()
                    DrawPosK(KomaP, PicBackColor)
                    KomaP = A
                    DrawPosK(KomaP, PosColor)
                    PopUpMenuK()
                    FormMain.ContextMenuStripM.Show(Picture2, New Point(X, Y))
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Ends a drag from the list. A drop above the list onto a grid cell drops the piece there. A
    ''' drop on a day with no valid hour starts a search for a place that day.
    ''' </summary>
    Private Sub Picture2_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture2.MouseUp
        Dim X As Integer = eventArgs.X
        Dim Y As Integer = eventArgs.Y
        Dim D, H As Integer
        If DragF2 Then
            DragF2 = False
            ' Y below 0 is above Picture2. Adding YD turns it into Picture1 coordinates for
            ' GetPos.
            If Y < 0 Then
                GetPos(X, Y + YD, D, H)
                If D > 0 Then
                    If H > 0 Then
                        DrawPos(PD, PH, PicBackColor)
                        TableNo = 1
                        PD = D
                        PH = H
                        KomaQ = KomaP
                        ' KomaQ is saved before the drop so SetPos can return to the list entry.
                        KomaDown(1, KomaP, UpKomaP(KomaP), UpJ(KomaP), PD, PH)
                        SetPos()
                    Else
                        ' Marks the entry and sets PosUpKomaF, so SettingOff can unmark it when
                        ' the search ends.
                        DisplayUpKoma(KomaP, 2)
                        Picture2.Refresh()
                        PosUpKomaF = True
                        DrawPos(PD, PH, PicBackColor)
                        TableNo = 1
                        PD = D
                        PH = 1
                        Picture1.Select()
                        KomaQ = KomaP
                        ModifyNo = 2
                        ' The search starts at hour 1 of the chosen day, and the same day and hour
                        ' are also passed as the start position.
                        SuggestT(TNo(PosT), PD, PH, PD, PH, KomaP, UpKomaP(KomaP))
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the main menu for the grid cursor cell. Captions are reset to their set forms, and
    ''' items are only enabled, never disabled, based on the cell's TTable band and TKTable value.
    ''' </summary>
    Sub SetMenuMove()
        Dim K, M As Integer
        K = TTable(TNo(PosT), PD, PH)
        M = TKTable(TNo(PosT), PD, PH)
        With FormMain
            .mnuFix.Text = "固定(&F)"
            .mnuFlex.Text = "半固定(&Q)"
            .mnuSuppress.Text = "禁止(&P)"
            .mnuFuzai.Text = "不在(&O)"
            .mnuKantoku.Text = "監督(&K)"
            ' After the day's last hour, only the captions change.
            If PH > DayHour(PD) Then Exit Sub
            '-------------------------------------------------
            '            MENUのenable設定
            '-------------------------------------------------
            '固定(&F)], [半固定(&Q)], [禁止(&P)], [不在(&O)], [監督(&K)], [単独移動(&1)}
            Select Case M
                ' A TKTable value of 0 or 1 enables items by the TTable band; any other value
                ' enables only the supervision-release item.
                Case 0, 1    '自由状態
                    Select Case K
                        Case Is > 30000
                            ' The band above 30000 leaves before the absence and copy items are
                            ' touched.
                            Exit Sub
                        Case Is > 20000 '固定
                            .mnuFix.Text = "固定解除(&F)"
                            .mnuFix.Enabled = True
                        Case Is > 10000 '半固定
                            .mnuFlex.Text = "半固定解除(&Q)"
                            .mnuFlex.Enabled = True

                        Case Is > 0 'コマあり
                            .mnuMove.Enabled = True
                            .mnuMoveSearch.Enabled = True
                            .mnuPopUp.Enabled = True
                            .mnuFix.Enabled = True
                            .mnuFlex.Enabled = True


                        Case 0 '禁止
                            .mnuSuppress.Enabled = True

                        Case -1  '禁止
                            .mnuSuppress.Text = "禁止解除(&P)"
                            .mnuSuppress.Enabled = True

                    End Select
                    If M = 0 Then
                        .mnuFuzai.Enabled = True
                    Else
                        .mnuFuzai.Text = "不在解除(&O)"
                        .mnuFuzai.Enabled = True
                        ' The supervision item needs both an absence value of 1 and a piece in the
                        ' cell.
                        If K > 0 Then
                            .mnuKantoku.Enabled = True
                        End If
                    End If
                Case Else
                    .mnuKantoku.Text = "監督解除(&K)"
                    .mnuKantoku.Enabled = True
            End Select

            If K > 0 Then
                .mnuKomaCopy.Enabled = True
                .mnuKomaScrap.Enabled = True
                .mnuKomaData.Enabled = True
                ' The grid is recorded as the source, so MenuModify's copy and scrap items act on
                ' the cell.
                PictureNo = 1
            End If

        End With
    End Sub

    ''' <summary>
    ''' Enables every list-piece item and records the list as the source for MenuModify.
    ''' </summary>
    Sub SetMenuDown()

        With FormMain

            '-------------------------------------------------
            '			MENUのenable設定
            '[手動降ろし(&M)], [検索降ろし(&S)], [検索式手動降ろし(&7)], 
            '[コマ修復(&P)], [コマコピー(&C)], [コマスクラップ(&S)], [コマデータ(&U)], [追加(&A)]

            .mnuPushDown.Enabled = True
            .mnuPushSearch.Enabled = True
            .mnuPushManual.Enabled = True

            .mnuKomaRepair.Enabled = True
            .mnuKomaCopy.Enabled = True
            .mnuKomaScrap.Enabled = True
            .mnuKomaData.Enabled = True

            PictureNo = 2
        End With
    End Sub


    ''' <summary>
    ''' Fills the shared popup for the grid cursor cell by hiding all items first, then showing
    ''' those that match the TTable band and TKTable value, as SetMenuMove does for the main menu.
    ''' </summary>
    Private Sub PopUpMenuT()
        Dim K, M As Integer
        K = TTable(TNo(PosT), PD, PH)
        M = TKTable(TNo(PosT), PD, PH)
        With FormMain
            '-------------------------------------------------
            'MENUの消去
            .PopUpMenuMClear()
            '-------------------------------------------------
            'MENUのenable設定

            '固定(&F)], [半固定(&Q)], [禁止(&P)], [不在(&O)], [監督(&K)], [単独移動(&1)}
            Select Case M
                Case 0, 1    '自由状態
                    Select Case K
                        Case Is > 30000
                            ' Cells above 30000 show only the erase item and return before the
                            ' other groups.
                            .pumEraseHasonKoma.Visible = True
                            Exit Sub
                        Case Is > 20000 '固定
                            .pumNonFix.Visible = True
                        Case Is > 10000 '半固定
                            .pumNonFlex.Visible = True
                        Case Is > 0 'コマあり
                            .pumMove.Visible = True
                            .pumMoveSearch.Visible = True
                            .pumPopUp.Visible = True
                            .pumFix.Visible = True
                            .pumFlex.Visible = True
                        Case 0 '禁止
                            .pumSuppress.Visible = True

                        Case -1  '禁止
                            .pumNonSuppress.Visible = True

                    End Select
                    If M = 0 Then
                        .pumFuzai.Visible = True
                    Else
                        .pumNonFuzai.Visible = True
                        If K > 0 Then
                            ' The supervision item also needs a positive DAC entry for the piece's
                            ' subject index.
                            If DAC(K Mod 10000) > 0 Then .pumKantoku.Visible = True
                        End If
                    End If

                Case Else
                    .pumNonKantoku.Visible = True

            End Select

            If K > 0 Then
                .pumSepaM2.Visible = True
                .pumKomaCopy.Visible = True
                .pumKomaScrap.Visible = True
                .pumSepaM4.Visible = True
                .pumTableT.Visible = True
                .pumTableC.Visible = True
                .pumSepaM5.Visible = True
                .pumSameKoma.Visible = True
                .pumKomaData.Visible = True
                .pumTableT.Enabled = True
                .pumTableC.Enabled = True
                .pumSameKoma.Enabled = True
                .pumKomaData.Enabled = True

                ' SetMenuTC gets the piece's GetI value and the TKTable value. PictureNo marks the
                ' grid as the source.
                .SetMenuTC(GetI(K), M)
                PictureNo = 1
            End If

        End With
    End Sub
    ''' <summary>
    ''' Fills the popup for list entry KomaP. Every list item shows except the same-piece item, and
    ''' the list is recorded as the source.
    ''' </summary>
    Private Sub PopUpMenuK()
        With FormMain
            '-------------------------------------------------
            'MENUの消去
            .PopUpMenuMClear()
            '-------------------------------------------------
            'MENUのenable設定

            .pumPushDown.Visible = True
            .pumPushSearch.Visible = True
            .pumPushManual.Visible = True
            .pumSepaM2.Visible = True
            .pumKomaRepair.Visible = True
            .pumKomaCopy.Visible = True
            .pumKomaScrap.Visible = True
            .pumSepaM4.Visible = True
            .pumTableT.Visible = True
            .pumTableC.Visible = True
            .pumSepaM5.Visible = True
            .pumSameKoma.Visible = False
            .pumKomaData.Visible = True
            .pumTableT.Enabled = True
            .pumTableC.Enabled = True
            .pumKomaData.Enabled = True
            .SetMenuTC(UpKoma(UpKomaP(KomaP)), 0)
            PictureNo = 2
        End With
    End Sub

    ''' <summary>
    ''' The PosT parameter hides the form-wide PosT and holds a teacher number; callers pass
    ''' TNo(PosT). Empty, fixed and semi-fixed pieces are refused before any setting starts.
    ''' </summary>
    Private Sub MoveSettingT(ByVal P As Integer, ByVal PosT As Integer, ByVal D As Integer, ByVal H As Integer)
        '						移動先の指定

        CancelMarkedKoma()
        Dim J, T, M As Integer
        T = TTable(PosT, D, H)  '現在の位置から動かす予定のコマ
        M = T
        If M = 0 Or M = -1 Then
            MsgOkE("コマがありません。")
            Exit Sub
        End If
        If M > 20000 Then
            MsgOkE("固定コマです。")
            Exit Sub
        ElseIf M > 10000 Then
            MsgOkE("半固定コマです。")
            Exit Sub
        End If

        ' Points FormModifyC at the piece's row from GetJ when that form is loaded.
        If FormModifyC.LoadF Then
            J = GetJ(T)
            FormModifyC.ChangeCTable(J)
        End If


        ' Style 2 draws the source piece in mark colours until SettingOff redraws it with style 0.
        DisplayKoma(D, H, 2)    'ドラッグする予定のコマを反転
        Picture1.Refresh()

        PosKomaF = True         'コマがマークされた事を示す       
        SettingOn()             '変更処理開始


        ' MenuModify may replace this with 3 after the call for a search.
        SettingNo = 1           '移動時間の指定

        ModifyNo = 1
        ' P only chooses the prompt; both paths set the same state.
        If P = 0 Then
            SetMess("移動先を指定してください。")
        Else
            SetMess("移動候補の検索開始位置を指定してください。")

        End If
    End Sub
    ''' <summary>
    ''' Starts the drop of list entry R: marks it, locks the controls and waits for a target cell on
    ''' the grid.
    ''' </summary>
    Private Sub DownSettingT(ByVal P As Integer, ByVal R As Integer)
        CancelMarkedKoma()

        If FormModifyC.LoadF Then FormModifyC.ChangeCTable(UpJ(R))
        DisplayUpKoma(R, 2)    'ドラッグする予定のコマを反転
        Picture2.Refresh()

        PosUpKomaF = True           'コマがマークされた事を示す       
        SettingOn()             '変更処理開始

        ' Focus goes to the grid, where the drop target is picked.
        Picture1.Focus()
        SettingNo = 2           '移動時間の指定

        ModifyNo = 2
        If P = 0 Then
            SetMess("代入先を指定してください。")
        Else
            SetMess("代入候補の検索開始位置を指定してください。")
        End If
    End Sub


    ''' <summary>
    ''' Pulls the piece at (D,H) of teacher PosT into the unassigned list. It refuses when the list
    ''' is full, the cell is empty, the piece is fixed or semi-fixed, or the piece has supervision.
    ''' </summary>
    Sub UpT(ByVal PosT As Integer, ByVal D As Integer, ByVal H As Integer)

        Dim I, T, K As Integer

        If NUpKoma >= 3000 Then
            MsgOkE("未代入コマの数が多過ぎます。")
            Exit Sub
        End If
        T = TTable(PosT, D, H)
        K = T
        If K = 0 Or K = -1 Then
            MsgOkE("コマがありません。")
            Exit Sub
        End If
        If K > 20000 Then
            MsgOkE("固定コマです。")
            Exit Sub
        ElseIf K > 10000 Then
            MsgOkE("半固定コマです。")
            Exit Sub
        End If

        I = GetI(T)
        ' H is replaced by the piece's top hour, so PullUp and the record use the same cell
        ' whichever hour was clicked.
        H = FindTop(I, PosT, D, H)

        If (CheckKomaKan(I, D, H)) Then
            MsgOkE("監督が付いているため、抜けません。")
            Exit Sub
        End If

        PullUp(I, D, H) '時間表から除かれる
        ' Appends to UpKoma. The earlier check keeps NUpKoma at most 3000.
        NUpKoma = NUpKoma + 1
        UpKoma(NUpKoma) = I


        ' Record code 4 holds a count of 1 and one I, D, H triple, the same layout GUp writes with
        ' a larger count.
        SetDoM(4, SetInt(1) & SetInt3(I, D, H))
        DisplayAllTable()
    End Sub


    ''' <summary>
    ''' Toggles the fixed state. Band 0 pieces give code 5 and band 2 and above give code 6.
    ''' Semi-fixed pieces are refused, and a cell of -3 returns silently.
    ''' </summary>
    Sub FixT(ByVal PosT As Integer, ByVal D As Integer, ByVal H As Integer)
        Dim T, I, M As Integer
        T = TTable(PosT, D, H)
        If T = -3 Then
            '半マスあきがある場合			                            
            Exit Sub
        ElseIf T = 0 Or T = -1 Then
            MsgOkE("コマがありません。")
            Exit Sub
        ElseIf T > 10000 And T < 20000 Then
            MsgOkE("半固定コマです。")
            Exit Sub

        End If
        '固定、固定解除する場合
        If T < 10000 Then
            M = 5   '固定コマにする
        Else
            M = 6   '固定コマを解除する
        End If
        I = GetI(T)
        ' ChangeFix and the record both use the top hour from FindTop.
        H = FindTop(I, PosT, D, H)
        ChangeFix(I, D, H)

        SetDoM(M, SetInt(1) & SetInt3(I, D, H))
        DisplayAllTable()
    End Sub

    ''' <summary>
    ''' Toggles the semi-fixed state in the same way as FixT. Band 0 gives code 7, band 1 gives code
    ''' 8, and fixed pieces are refused.
    ''' </summary>
    Sub FlexT(ByVal PosT As Integer, ByVal D As Integer, ByVal H As Integer)
        Dim T, I, M As Integer
        T = TTable(PosT, D, H)
        If T = -3 Then
            '半マスあきがある場合			                            
            Exit Sub
        ElseIf T = 0 Or T = -1 Then
            MsgOkE("コマがありません。")
            Exit Sub
        ElseIf T > 20000 Then
            MsgOkE("固定コマです。")
            Exit Sub
        End If
        '半固定、半固定解除する場合
        If T < 10000 Then
            M = 7   '半固定コマにする
        Else
            M = 8   '半固定コマを解除する
        End If
        I = GetI(T)
        H = FindTop(I, PosT, D, H)
        ChangeFlex(I, D, H)

        SetDoM(M, SetInt(1) & SetInt3(I, D, H))
        DisplayAllTable()

    End Sub

    ''' <summary>
    ''' Toggles a cell between 0 and -1, and refuses cells that hold a piece. Any other negative
    ''' value, -3 included, is set to 0 with code 10.
    ''' </summary>
    Sub SuppressT(ByVal PosT As Integer, ByVal D As Integer, ByVal H As Integer)
        Dim T, M As Integer
        T = TTable(PosT, D, H)
        If T > 0 Then
            MsgOkE("コマがあります。")
            Exit Sub
        ElseIf T = 0 Then
            TTable(PosT, D, H) = -1
            M = 9
        Else
            TTable(PosT, D, H) = 0
            M = 10
        End If


        ' The record has two counts and a teacher triple, the same layout GChangeSuppress writes
        ' with one count and then GNOk.
        SetDoM(M, SetInt(1) & SetInt(1) & SetInt3(PosT, D, H))
        DisplayAllTable()

    End Sub

    '------------------------------
    'グループ操作時の処理
    '------------------------------
    Sub GMenu(ByVal Index As Integer)
        ' Each pair of items passes its record code, the state to match, and either the new value
        ' or the band step handed on to ChangeState.
        Select Case Index
            Case 1 'mnuGUp
                GUp()
            Case 2 'mnuGFix
                GChangeState(5, 0, 20000)
            Case 3 'mnuGNonFix
                GChangeState(6, 2, -20000)
            Case 4 'mnuGFlex
                GChangeState(7, 0, 10000)
            Case 5 'mnuGNonFlex
                GChangeState(8, 1, -10000)
            Case 6 'mnuGSuppress
                GChangeSuppress(9, 0, -1)
            Case 7 'mnuGNonSuppress
                GChangeSuppress(10, -1, 0)
            Case 8 'mnuGFuzai
                GChangeFuzai(11, 0, 1)
            Case 9 'mnuGNonFuzai
                GChangeFuzai(12, 1, 0)
            Case 10 'mnuGNonKantoku
                GNonKantoku()
        End Select
    End Sub

    ''' <summary>
    ''' Pulls up every movable piece of the selected teachers that starts inside the range and ends
    ''' by GHourE, then writes one code 4 record for all of them.
    ''' </summary>
    Private Sub GUp()
        GNOk = 0
        Dim D, H, I, T, J, K As Integer
        Dim NOver As Integer = 0
        Dim Nyuryoku As String = ""

        Dim N As Integer
        For N = 1 To LabelSelectedN
            T = TNo(LabelSelectedNo(N))
            For D = GDayS To GDayE
                For H = GHourS To GHourE
                    K = TTable(T, D, H)
                    If K > 0 And K < 10000 Then
                        I = GetI(K)
                        J = FindTop(I, T, D, H)
                        ' H = J counts a piece at its top hour only. The J + DLH(I) <= GHourE test
                        ' keeps pieces that run past the range: J 3 with DLH 1 passes when GHourE
                        ' is 4 but not when it is 3.
                        If H = J And J + DLH(I) <= GHourE Then
                            If Not CheckKomaKan(I, D, J) Then
                                If NUpKoma >= 3000 Then
                                    NOver = NOver + 1
                                    ' Exit For leaves only the hour loop, so later days count
                                    ' again in NOver. The message still appears once.
                                    Exit For
                                End If
                                GNOk = GNOk + 1
                                PullUp(I, D, J) '時間表から除かれる
                                NUpKoma = NUpKoma + 1
                                UpKoma(NUpKoma) = I

                                Nyuryoku = Nyuryoku & SetInt3(I, D, J)
                            End If
                        End If
                    End If
                Next H
            Next D
        Next N
        If NOver > 0 Then MsgOkE("未代入コマの数が多過ぎます。")
        If GNOk > 0 Then
            SetDoM(4, SetInt(GNOk) & Nyuryoku)
            DisplayAllTable()
        End If
    End Sub

    ''' <summary>
    ''' Applies ChangeState to every piece in band M1 that starts in the range and fits in it. The
    ''' band is K \ 10000, so K 20345 is band 2 and matches the un-fix item.
    ''' </summary>
    Private Sub GChangeState(ByVal DoNo As Integer, ByVal M1 As Integer, ByVal M2 As Integer)
        GNOk = 0
        Dim D, H, I, T, K, J As Integer
        Dim Nyuryoku As String = ""


        Dim N As Integer
        For N = 1 To LabelSelectedN
            T = TNo(LabelSelectedNo(N))
            For D = GDayS To GDayE
                For H = GHourS To GHourE
                    K = TTable(T, D, H)
                    If K > 0 Then
                        If K \ 10000 = M1 Then
                            I = GetI(K)
                            J = FindTop(I, T, D, H)
                            If H = J And J + DLH(I) <= GHourE Then
                                GNOk = GNOk + 1
                                ChangeState(I, D, J, M2)
                                Nyuryoku = Nyuryoku & SetInt3(I, D, J)
                            End If
                        End If
                    End If
                Next H
            Next D
        Next N
        If GNOk > 0 Then
            SetDoM(DoNo, SetInt(GNOk) & Nyuryoku)
            DisplayAllTable()
        End If
    End Sub

    ''' <summary>
    ''' Changes cells whose TTable value equals M1 exactly, only for hours within DayHour, and
    ''' records each one as a teacher triple.
    ''' </summary>
    Private Sub GChangeSuppress(ByVal DoNo As Integer, ByVal M1 As Integer, ByVal M2 As Integer)
        GNOk = 0
        Dim D, H, T, K As Integer
        Dim Nyuryoku As String = ""

        Dim N As Integer
        For N = 1 To LabelSelectedN
            T = TNo(LabelSelectedNo(N))
            For D = GDayS To GDayE
                For H = GHourS To GHourE
                    If H <= DayHour(D) Then
                        K = TTable(T, D, H)
                        If K = M1 Then
                            GNOk = GNOk + 1
                            TTable(T, D, H) = M2
                            Nyuryoku = Nyuryoku & SetInt3(T, D, H)
                        End If
                    End If
                Next H
            Next D
        Next N
        If GNOk > 0 Then
            SetDoM(DoNo, SetInt(1) & SetInt(GNOk) & Nyuryoku)
            DisplayAllTable()
        End If
    End Sub
    ''' <summary>
    ''' Changes TKTable cells equal to M1 into M2 over the range, skipping hours after DayHour, and
    ''' records each as a teacher triple.
    ''' </summary>
    Private Sub GChangeFuzai(ByVal DoNo As Integer, ByVal M1 As Integer, ByVal M2 As Integer)
        GNOk = 0
        Dim D, H, T, K As Integer
        Dim Nyuryoku As String = ""

        Dim N As Integer
        For N = 1 To LabelSelectedN
            T = TNo(LabelSelectedNo(N))
            For D = GDayS To GDayE
                For H = GHourS To GHourE
                    If H <= DayHour(D) Then
                        K = TKTable(T, D, H)
                        If K = M1 Then
                            GNOk = GNOk + 1
                            TKTable(T, D, H) = M2
                            Nyuryoku = Nyuryoku & SetInt3(T, D, H)
                        End If
                    End If
                Next H
            Next D
        Next N
        If GNOk > 0 Then
            SetDoM(DoNo, SetInt(GNOk) & Nyuryoku)
            DisplayAllTable()
        End If
    End Sub

    ''' <summary>
    ''' Releases supervision on every cell with a nonzero TKTable value other than 1. Values above 1
    ''' pass K - 1 and negative values pass the teacher number. The No returned by UpKan1 goes into
    ''' each four-value record.
    ''' </summary>
    Private Sub GNonKantoku()
        GNOk = 0
        Dim D, H, I, T, K As Integer
        Dim Nyuryoku As String = ""
        Dim No As Integer
        Dim N As Integer
        For N = 1 To LabelSelectedN
            T = TNo(LabelSelectedNo(N))
            For D = GDayS To GDayE
                For H = GHourS To GHourE
                    K = TKTable(T, D, H)
                    If K > 1 Then
                        GNOk = GNOk + 1
                        I = K - 1
                        UpKan1(I, D, H, No)
                        Nyuryoku = Nyuryoku & SetInt4(I, D, H, No)
                    ElseIf K < 0 Then
                        GNOk = GNOk + 1
                        UpKan1(T, D, H, No)
                        Nyuryoku = Nyuryoku & SetInt4(T, D, H, No)
                    End If
                Next H
            Next D
        Next N

        If GNOk > 0 Then
            SetDoM(14, SetInt(GNOk) & Nyuryoku)
            DisplayAllTable()
        End If
    End Sub

    ''' <summary>
    ''' Toggles absence: 0 becomes 1 (code 11), and any other value becomes 0 (code 12).
    ''' </summary>
    Sub SetFuzai(ByVal T As Integer, ByVal D As Integer, ByVal H As Integer)
        Dim M As Integer

        If TKTable(T, D, H) = 0 Then
            TKTable(T, D, H) = 1
            M = 11
        Else
            TKTable(T, D, H) = 0
            M = 12
        End If
        SetDoM(M, SetInt(1) & SetInt3(T, D, H))
        DisplayAllTable()
    End Sub

    ''' <summary>
    ''' A full redraw of CurrentT's grid clears the colours KomaColor left, and resets MarkedKomaF.
    ''' </summary>
    Sub CancelMarkedKoma()
        'マークされたコマがあったら消す準備
        If MarkedKomaF Then
            DisplayTable(CurrentT)
        End If

    End Sub

    Sub DisplayTable(ByVal T As Integer)
        Dim D, H As Integer

        ' CurrentT is set first because DisplayKoma reads TTable through it.
        CurrentT = T
        MarkedKomaF = False
        GraphicsA = Graphics1
        DrawFrame(KomaL, 2)
        For D = DayTop To DayBottom
            For H = 1 To NHour
                ' MovedF selects each cell's style: 0 by band, 1 moved colours.
                DisplayKoma(D, H, MovedF(D, H))
            Next H
        Next D
        Picture1.Refresh()
        PosKomaF = False   'コマがマークされている場合がなくなった
    End Sub

    ''' <summary>
    ''' Colours every cell from ParaDateS to ParaDateE that KomaColor says matches the cursor piece
    ''' by method P.
    ''' </summary>
    Sub DisplaySameKoma(ByVal P As Integer)
        Dim D, H, C As Integer
        MarkedKomaF = False
        For D = ParaDateS To ParaDateE
            For H = 1 To NHour
                C = KomaColor(P, D, H)
                DisplayKoma(D, H, C)

            Next H
        Next D
        Picture1.Refresh()
        PosKomaF = False
    End Sub

    ''' <summary>
    ''' Returns 3 when the piece at (D,H) matches the cursor piece by method P, and 0 otherwise.
    ''' Method 1 matches the subject index, and methods 2 and 3 match DDS or DDK groups that share a
    ''' GC value among their DAC1..DAC2 entries.
    ''' </summary>
    Function KomaColor(ByVal P As Integer, ByVal D As Integer, ByVal H As Integer) As Integer
        '時間表の中のあるコマと同じコマを探すと同じであることを示す値を返す

        'GC(CY)
        '    CY=科目番号*10+クラス番号

        'DDS(S)=その科目が時間表にある場合　1対多対応には同じであることを示す
        'DDK(K)=その科目がクラスKにある場合　1対多対応にはK
        'DAC1(S)=その科目がある最初のクラス　1対多対応には近い数値
        'DAC2(S)=その科目がある最後のクラス　1対多対応には近い数値

        Dim X As Integer = 0
        Dim K1 As Integer = TTable(CurrentT, D, H)
        Dim K As Integer = K1
        Dim S1, S As Integer
        Dim T, Y1 As Integer
        Dim T1, Y2 As Integer
        If K > 0 Then
            ' Both pieces are reduced Mod 10000, so the fixed and semi-fixed bands do not affect
            ' the comparison.
            S1 = TTable(CurrentT, PD, PH) Mod 10000
            S = K Mod 10000
            Select Case P
                Case 1'ORIGINAL
                    If S1 = S Then X = 3
                Case 2'SHUTTOKU
                    If DDS(S1) > 0 Then
                        If DDS(S1) = DDS(S) Then
                            For T = DAC1(S1) To DAC2(S1)
                                For T1 = DAC1(S) To DAC2(S)
                                    If GC(T) = GC(T1) Then
                                        ' Exit Select leaves both nested loops at the first match.
                                        X = 3
                                        Exit Select
                                    End If
                                Next
                            Next
                        End If
                    End If
                Case 3'KANREN
                    If DDK(S1) > 0 Then
                        If DDK(S1) = DDK(S) Then
                            For Y1 = DAC1(S1) To DAC2(S1)
                                For Y2 = DAC1(S) To DAC2(S)
                                    If GC(Y1) = GC(Y2) Then
                                        X = 3
                                        Exit Select
                                    End If
                                Next
                            Next
                        End If
                    End If
            End Select
        End If
        Return X
    End Function

    ''' <summary>
    ''' Draws one grid cell into Bitmap1. P picks the base colours, TKTable can override them, and
    ''' the text shows subject and class names, plus a small second label when TableB holds a value.
    ''' </summary>
    Sub DisplayKoma(ByVal D As Integer, ByVal H As Integer, ByVal P As Integer)
        'P=0  1234 TTable
        'P=1  12   Moved
        GraphicsA = Graphics1
        Dim K, Color1, Zokusei, ForeColor, ForeColor2, BackColor As Integer
        Dim S As String
        Dim X1, Y1, X2, Y2 As Integer

        ' Text positions in characters: DayTop 1, D 3 and KomaL 6 give column 16. Hour 2 gives row
        ' 4, with two rows per hour.
        Dim A As Integer = 4 + (D - DayTop) * KomaL
        Dim B As Integer = 2 + (H - 1) * 2

        Dim F As Pen
        ' Hours after the day's last hour get only a marker.
        If DayHour(D) < H Then
            PrintD(A, B, PicForeColor, "※")
            Exit Sub
        End If

        K = TTable(CurrentT, D, H)
        S = ""
        ' P 0 colours by band, 1 and 3 use moved colours (3 also sets MarkedKomaF), and 2 uses
        ' mark colours.
        Select Case P
            Case 0 '確定別
                Select Case K
                    Case Is > 30000 'コマあり
                        ForeColor = Microsoft.VisualBasic.RGB(0, 0, 0)
                        ForeColor2 = Microsoft.VisualBasic.RGB(0, 0, 0)
                        BackColor = Microsoft.VisualBasic.RGB(240, 0, 0)
                    Case Is > 20000 '固定
                        ForeColor = FixForeColor
                        ForeColor2 = FixForeColor2
                        BackColor = FixBackColor
                    Case Is > 10000 '半固定
                        ForeColor = FlexForeColor
                        ForeColor2 = FlexForeColor2
                        BackColor = FlexBackColor

                    Case Is > 0 'コマあり
                        ForeColor = FreeForeColor
                        ForeColor2 = FreeForeColor2
                        BackColor = FreeBackColor


                    Case 0, -1
                        ForeColor = PicForeColor
                        ForeColor2 = PicForeColor
                        BackColor = PicBackColor

                End Select
            Case 1
                ForeColor = MovedForeColor
                ForeColor2 = MovedForeColor2
                BackColor = MovedBackColor
            Case 3
                ForeColor = MovedForeColor
                ForeColor2 = MovedForeColor2
                BackColor = MovedBackColor
                MarkedKomaF = True
            Case 2
                ForeColor = MarkForeColor
                ForeColor2 = MarkForeColor2
                BackColor = MarkBackColor
        End Select
        Zokusei = TKTable(CurrentT, D, H)

        ' TKTable overrides the colours: 1 colours only the frame, above 1 the background too, and
        ' a negative value blanks the background and colours the text.
        Select Case Zokusei
            Case 0 'Konashi

                Color1 = BackColor
            Case 1 '新規作成

                Color1 = JishuuColor
            Case Is > 1 '続きから作成
                BackColor = JishuuColor
                Color1 = JishuuColor
            Case Is < 0
                BackColor = PicBackColor
                Color1 = PicBackColor
                ForeColor = JishuuColor

        End Select

        ' The box is inset 2 pixels inside the cell, whose left edge is 3 + (D - DayTop) * KomaL
        ' characters from LineLeft.
        X1 = LineLeft + (3 + (D - DayTop) * KomaL) * CharWidth + 2
        Y1 = LineTop + (2 + (H - 1) * 2) * CharHeight + 2
        X2 = LineLeft + (3 + (D - DayTop + 1) * KomaL) * CharWidth - 2
        Y2 = LineTop + (2 + H * 2) * CharHeight - 2
        FillBox(X1, Y1, X2, Y2, BackColor)
        F = New Pen(ColorTranslator.FromOle(Color1))
        GraphicsA.DrawRectangle(F, X1, Y1, X2 - X1, Y2 - Y1)
        F.Dispose()


        Select Case K
            Case Is > 0
                ' Mod 10000 drops the band, leaving the index used for DAS and GetCName.
                K = K Mod 10000
                PrintD(A, B, ForeColor, UStr(SName(DAS(K)), LenK))
                S = GetCName(K)
            Case -1 '時数修正中の場合
                PrintD(A, B, ForeColor, New String("*"c, LenK))
            Case -3
                ' For -3 the negated TKTable value selects the TTable row whose piece is named,
                ' with the class on the first line and the subject on the second.
                K = TTable(-Zokusei, D, H)
                K = K Mod 10000
                PrintD(A, B, ForeColor, UStr(GetCName(K), LenK))
                PrintD(A, B + 1, ForeColor, UStr(SName(DAS(K)), LenK))
            Case 0

                PrintD(A, B, ForeColor, New String(" "c, LenK))
        End Select
        PrintD(A, B + 1, ForeColor2, UStr(S, LenK))

        K = TableB(D, H)
        ' A positive TableB value draws two small labels in the lower right half of the cell, then
        ' a background-coloured line just right of the box.
        If K > 0 Then
            K = K Mod 10000
            X1 = CInt(X1 + KomaL * CharWidth / 2)
            Y1 = Y1 + CharHeight
            FillBox(X1, Y1, X2, Y2, PicBackColor)
            Dim SolidBrushA As SolidBrush = New SolidBrush(ColorTranslator.FromOle(PicForeColor))
            Dim RectangleA As Rectangle = New Rectangle(X1, Y1, CInt(KomaL * CharWidth / 2), ScreenFontH.Height)
            GraphicsA.DrawString(SName(DAS(K)), ScreenFontH, SolidBrushA, RectangleA)
            RectangleA.Y = Y1 + ScreenFontH.Height + 1
            GraphicsA.DrawString(GetCName(K), ScreenFontH, SolidBrushA, RectangleA)
            SolidBrushA.Dispose()
            X2 = X2 + 1
            Dim PenA As Pen = New Pen(ColorTranslator.FromOle(PicBackColor))
            GraphicsA.DrawLine(PenA, X2, Y1, X2, Y2)
            PenA.Dispose()
        End If

    End Sub
    ''' <summary>
    ''' Rebuilds the list of unassigned pieces that involve teacher PosT, then sets HScroll2's range
    ''' and redraws the list. The PosT parameter holds the teacher number.
    ''' </summary>
    Sub SetUpKoma(ByVal PosT As Integer)
        '選択されている教師が含まれるコマを未代入コマの中から探し、表示する
        Dim I, K As Integer
        Dim J, L1, C, T As Integer

        KomaN = 0
        For I = 1 To NUpKoma
            L1 = UpKoma(I)
            J = L1
            ' Each piece is walked as DLN(L1) + 1 blocks. Each block starts at J, covers
            ' J..J+DBQ(J), and is compared with DAT to find the teacher.
            For C = 0 To DLN(L1)
                For K = 0 To DBQ(J)
                    T = J + K
                    If PosT = DAT(T) Then 'iTA
                        KomaN = KomaN + 1
                        UpI(KomaN) = L1  '未代入コマの番号
                        UpJ(KomaN) = J ' 対応するテーブルの位
                        UpK(KomaN) = T ' 対応するテーブルの位置   
                        UpKomaP(KomaN) = I
                        ' Setting C to its end and leaving K makes the Next C step end the block
                        ' loop, so each unassigned piece is added once at most and KomaN never
                        ' exceeds NUpKoma.
                        C = DLN(L1)
                        Exit For
                    End If
                Next K
                ' Moves J to the start of the next block.
                J = J + DBQ(J) + 1
            Next C
        Next I
        ' Saves the value to detect whether the assignments below change it.
        K = HScroll2.Value

        ' Up to UpKomaCols entries fit without scrolling. Otherwise the value is kept at most
        ' KomaN - UpKomaCols + 1 so the last column stays filled.
        If KomaN <= UpKomaCols Then
            HScroll2.Maximum = UpKomaCols
            HScroll2.Value = 1
        Else
            HScroll2.Maximum = KomaN
            Dim A As Integer = KomaN - UpKomaCols + 1

            If HScroll2.Value > A Then HScroll2.Value = A
        End If
        ' When the value changed, its ValueChanged handler already redrew the list. This call
        ' covers the unchanged case, so the list is drawn once.
        If HScroll2.Value = K Then
            DisplayUpTable()
        End If
    End Sub

    ''' <summary>
    ''' Redraws the visible part of the list from HScroll2, clamps KomaP into view, and enables
    ''' Picture2 according to KomaN unless SureF is set.
    ''' </summary>
    Private Sub DisplayUpTable()
        Dim I As Integer
        GraphicsA = Graphics2
        KomaA = HScroll2.Value      '先頭
        KomaB = KomaA + UpKomaCols - 1
        ' With KomaN 0, KomaB is 0, so the loop below draws nothing.
        If KomaB > KomaN Then KomaB = KomaN

        FillBox(0, 0, Bitmap2.Width, Bitmap2.Height, PicBackColor)
        DrawFrameK()


        PrintD(1, 0, TitleColor, "科  目")
        PrintD(1, 1, TitleColor, "クラス")
        PrintD(1, 2, TitleColor, "属  性")

        For I = KomaA To KomaB
            DisplayUpKoma(I, 0)
        Next I
        If KomaP < KomaA Then
            KomaP = KomaA
        ElseIf KomaP > KomaB Then
            KomaP = KomaB
        End If

        ' SettingCancel sets SureF so this step is skipped while the setting is still being
        ' cancelled, leaving SetPos to set focus and enabling.
        If SureF = False Then
            If KomaN = 0 Then

                If PicPos = 2 Then Picture1.Select()
                Picture2.Enabled = False
            Else
                Picture2.Enabled = True
                If PicPos = 2 Then DrawPosK(KomaP, PosColor)
            End If
        End If
        PosUpKomaF = False
        Picture2.Refresh()
    End Sub
    Sub DisplayUpKoma(ByVal R As Integer, ByVal P As Integer)
        Dim Color1, K, L1, I, J, X1, Y1, X2, Y2, Width, A As Integer
        GraphicsA = Graphics2
        ' Turns the entry into its visible column: KomaA 3, R 5 and KomaL 6 give column 2, with
        ' text at character 20.
        K = R - KomaA

        A = 8 + K * KomaL
        'クラスと科目を表示
        If P = 0 Then
            Color1 = FreeForeColor
            ' Width holds the background colour given to FillBox.
            Width = FreeBackColor

        Else
            Color1 = MarkForeColor
            Width = MarkBackColor

        End If


        X1 = LineLeft + (7 + K * KomaL) * CharWidth + 2
        Y1 = LineTop + 2
        X2 = LineLeft + (7 + (K + 1) * KomaL) * CharWidth - 2
        Y2 = LineTop + 3 * CharHeight - 2
        FillBox(X1, Y1, X2, Y2, Width)

        I = UpI(R)   '科目番号
        J = UpJ(R)   '時限番号　
        L1 = UpK(R)   'クラス  

        PrintD(A, 0, Color1, UStr(SName(DAS(L1)), LenK))
        PrintD(A, 1, Color1, UStr(GetCName(L1), LenK))


        PrintD(A, 2, Color1, GetZokusei(I, J))

    End Sub

    ''' <summary>
    ''' Sets KomaNo from the focused box: the GetI value of the cursor cell in the grid, or the
    ''' UpKoma value of the selected list entry. KomaNo is unchanged for an empty cell or another
    ''' control.
    ''' </summary>
    Sub GetKomaNo()     'Menu機能でＡの作成、ＡＢの作成で使われる
        Dim K As Integer
        Select Case Me.ActiveControl.Name
            Case "Picture1"
                K = TTable(TNo(PosT), PD, PH)
                If K > 0 Then KomaNo = GetI(K)
            Case "Picture2"
                KomaNo = UpKoma(UpKomaP(KomaP))
        End Select
    End Sub
    Sub DrawPos(ByVal D As Integer, ByVal H As Integer, ByVal Color1 As Integer)
        Dim H1, D1 As Integer

        Dim P As Pen = New Pen(ColorTranslator.FromOle(Color1))
        ' One pixel outside the 2-pixel inset of DisplayKoma's box, and one cell minus 2 pixels
        ' wide and tall.
        Dim X As Integer = LineLeft + (3 + (D - DayTop) * KomaL) * CharWidth + 1
        Dim Y As Integer = LineTop + (2 + (H - 1) * 2) * CharHeight + 1
        D1 = KomaL * CharWidth - 2
        H1 = 2 * CharHeight - 2


        ' Draws into the backing bitmap so the frame survives a repaint, then straight onto the
        ' control so it shows without a Refresh. GraphicsA is set back to the backing bitmap
        ' afterwards, and every drawing routine here still sets GraphicsA itself before it draws. The
        ' frame is inset 1 pixel, one pixel outside the 2-pixel inset of the cell box in
        ' DisplayKoma, so drawing it again in PicBackColor erases the cursor without touching the
        ' cell.
        GraphicsA = Graphics1

        GraphicsA.DrawRectangle(P, X, Y, D1, H1)
        GraphicsA = Picture1.CreateGraphics
        GraphicsA.DrawRectangle(P, X, Y, D1, H1)
        GraphicsA.Dispose()
        GraphicsA = Graphics1
        P.Dispose()

    End Sub
    ''' <summary>
    ''' Draws or erases the list cursor around entry R in the same two-surface way as DrawPos, using
    ''' the visible column R - KomaA.
    ''' </summary>
    Private Sub DrawPosK(ByVal R As Integer, ByVal Color1 As Integer)
        Dim D, H, X1, Y1, C As Integer
        Dim P As Pen = New Pen(ColorTranslator.FromOle(Color1))

        C = R - KomaA
        X1 = LineLeft + (7 + C * KomaL) * CharWidth + 1
        Y1 = LineTop + 1
        D = KomaL * CharWidth - 2
        H = 3 * CharHeight - 2


        GraphicsA = Graphics2

        GraphicsA.DrawRectangle(P, X1, Y1, D, H)
        GraphicsA = Picture2.CreateGraphics
        GraphicsA.DrawRectangle(P, X1, Y1, D, H)
        GraphicsA.Dispose()
        GraphicsA = Graphics2
        P.Dispose()

    End Sub

    ''' <summary>
    ''' Moves right one entry and scrolls one column when it passes KomaB. Setting HScroll2.Value
    ''' then redraws the list.
    ''' </summary>
    Private Sub KRight()
        If KomaP < KomaN Then
            KomaP = KomaP + 1
            If KomaP > KomaB Then
                KomaA = KomaA + 1
                HScroll2.Value = KomaA
            End If
        End If
    End Sub
    ''' <summary>
    ''' Moves left one entry and scrolls back one column when it passes KomaA.
    ''' </summary>
    Private Sub KLeft()
        If KomaP > 1 Then
            KomaP = KomaP - 1
            If KomaP < KomaA Then
                KomaA = KomaA - 1
                HScroll2.Value = KomaA
            End If
        End If
    End Sub
    ''' <summary>
    ''' Pages right by UpKomaCols, capped at the last full page: KomaN 12 and UpKomaCols 5 stop at
    ''' 8. KomaP is left alone and DisplayUpTable pulls it into view.
    ''' </summary>
    Private Sub KDown()
        If KomaB < KomaN Then
            KomaA = KomaA + UpKomaCols
            If KomaA > HScroll2.Maximum - UpKomaCols + 1 Then
                KomaA = HScroll2.Maximum - UpKomaCols + 1
            End If

            HScroll2.Value = KomaA
        End If

    End Sub

    ''' <summary>
    ''' Pages left by UpKomaCols, stopping at 1.
    ''' </summary>
    Private Sub KUp()
        If KomaA > 1 Then
            KomaA = KomaA - UpKomaCols
            If KomaA < 1 Then KomaA = 1
            HScroll2.Value = KomaA
        End If
    End Sub

    ''' <summary>
    ''' Setting VScroll1 runs its handler, which changes Combo1 and redraws the next teacher.
    ''' </summary>
    Sub DispNextTTable()
        If PosT < NT Then
            PosT = PosT + 1
            VScroll1.Value = PosT
        End If
    End Sub
    Sub DispBackTTable()
        If PosT > 1 Then
            PosT = PosT - 1
            VScroll1.Value = PosT
        End If
    End Sub
    ''' <summary>
    ''' Shows the teacher that TP finds for DAT(K), through the same VScroll1 handler chain.
    ''' </summary>
    Sub ChangeTTable(ByVal K As Integer)
        'Ｋ実行された時間で期被参照値を求める
        VScroll1.Value = TP(DAT(K))
    End Sub


    ''' <summary>
    ''' Locks every control except the grid so the next step must be taken there. SettingF blocks
    ''' closing, wheel scrolling and Shift navigation.
    ''' </summary>
    Sub SettingOn()
        DrawPosF = False
        AllEnabledOff(Name)
        DrawPosF = True

        Combo1.Enabled = False
        Picture2.Enabled = False

        VScroll1.Enabled = False
        HScroll1.Enabled = False
        HScroll2.Enabled = False

        SettingF = True
    End Sub
    Private Sub SettingCancel()
        '					 設定処理を中止する
        DisplayTable(TNo(PosT))

        ' SureF stops DisplayUpTable from changing Picture2's state or focus while the list is
        ' rebuilt. OkF is cleared so SetPos returns the cursor by ModifyNo.
        SureF = True
        SetUpKoma(TNo(PosT))
        SureF = False
        OkF = False
        SettingOff()

    End Sub
    ''' <summary>
    ''' Ends a setting. It unlocks the controls, redraws any source piece or list entry still
    ''' marked, then SetPos places the cursor and clears the setting state.
    ''' </summary>
    Sub SettingOff()
        AllEnabledOn()

        If PosKomaF Then
            ' Uses SD and SH, so they must still hold the source cell when this runs.
            DisplayKoma(SD, SH, 0)
            Picture1.Refresh()
            PosKomaF = False   'コマがマークされている場合がなくなった
        End If
        If PosUpKomaF Then
            DisplayUpKoma(KomaP, 0)
            Picture2.Refresh()
            PosUpKomaF = False
        End If

        Combo1.Enabled = True
        VScroll1.Enabled = True
        HScroll1.Enabled = True
        HScroll2.Enabled = True
        SetPos()
    End Sub
    ''' <summary>
    ''' Places the cursor after a setting or drag. When OkF is set it stays on the grid at PD,PH.
    ''' Otherwise ModifyNo picks the grid cursor (0), the start cell (1) or the saved list entry
    ''' (2). Then it clears ModifyNo, SettingNo and the related flags.
    ''' </summary>
    Private Sub SetPos()
        If KomaN = 0 Then
            Picture2.Enabled = False
        Else
            Picture2.Enabled = True
        End If
        If OkF Then
            PicPos = 1
            DrawPos(PD, PH, PosColor)
            Picture1.Select()
        Else
            Select Case ModifyNo
                Case 0
                    DrawPos(PD, PH, PosColor)
                    Picture1.Select()
                Case 1
                    DrawPos(PD, PH, PicBackColor)
                    PD = SD
                    PH = SH
                    DrawPos(PD, PH, PosColor)
                    Picture1.Select()
                Case 2
                    DrawPos(PD, PH, PicBackColor)
                    KomaP = KomaQ
                    DrawPosK(KomaP, PosColor)
                    Picture2.Select()
            End Select
        End If


        ClearMess()
        ModifyNo = 0
        SettingNo = 0
        SuggestedF = False
        ' Clearing SettingF here allows closing again and turns the wheel and Shift keys back on.
        SettingF = False
        DrawPosF = True


    End Sub

    Private Sub Picture1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture1.Paint
        ' Copies the backing bitmap, so anything drawn into Bitmap1 appears after Refresh or a
        ' repaint.
        If Bitmap1 IsNot Nothing Then
            e.Graphics.DrawImage(Bitmap1, 0, 0)
        End If
    End Sub

    Private Sub Picture2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture2.Paint
        If Bitmap2 IsNot Nothing Then
            e.Graphics.DrawImage(Bitmap2, 0, 0)
        End If
    End Sub

End Class
