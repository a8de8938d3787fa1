' Shows a scrollable grid of entries indexed by class and by day-and-period slot, with the axes
' swapped when DHYokoF is set, plus a one-row strip of the entries listed in UpKoma, and lets the
' user move, lift, lower, fix and copy entries by keyboard, mouse drag and context menu. All
' drawing goes into two off-screen bitmaps, one per picture box, which the Paint handlers copy to
' the screen. RefreshForm sizes the controls and bitmaps, then DisplayTable and SetUpKoma rebuild
' both views from the current scrollbar values. A scroll redraws through the scrollbar
' ValueChanged handlers, so cursor moves that scroll only set a scrollbar value. GetCTable turns a
' grid cell into CTable indices, and the numeric band of the value it reads picks the colors, the
' menu items and whether a drag may start; menu commands and drops end in MenuModify.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class FormModifyMC
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Set only after Load has built the slot tables and drawn once; Resize redraws and FormClosed
    ''' saves only while it is True.
    ''' </summary>
    Public LoadF As Boolean
    ''' <summary>
    ''' 1-based absolute column and row of the grid cursor, not relative to the scrolled view.
    ''' </summary>
    Dim RowP As Integer, ColP As Integer 'クラス一覧表のカーソルの位置
    ''' <summary>
    ''' A is the first visible index, ND how many whole cells fit, B the last whole visible one
    ''' (clipped to N), C is B plus one partly visible cell when one exists, N the total.
    ''' </summary>
    Dim ColB As Integer, ColND As Integer, ColN As Integer, ColA As Integer, ColC As Integer
    'クラス一覧表の列についての数値    表示最大 最大   先頭   表示最大２ 約２
    Dim RowB As Integer, RowND As Integer, RowN As Integer, RowA As Integer, RowC As Integer
    'クラス一覧表の行についての数値
    Dim DataL As Integer, DataH As Integer 'データ欄の幅、高さ
    ''' <summary>
    ''' Measured in character cells; the pixel versions on the next line are recomputed from these
    ''' by DrawFrame on every table redraw.
    ''' </summary>
    Dim FixL As Integer, CellL As Integer, CellH As Integer, FixH As Integer 'クラス一覧表の幅、高さ
    Dim FixWidth As Integer, CellWidth As Integer, CellHeight As Integer, FixHeight As Integer 'クラス一覧表の幅、高さ（ピクセル数）
    ''' <summary>
    ''' Strip cells that fit beside the 7-character label column.
    ''' </summary>
    Dim UpKomaCols As Integer '一度に表示する上段の列数
    ''' <summary>
    ''' 0 when neither picture box has focus, 1 for the grid, 2 for the strip; redraws draw the
    ''' cursor only in the picture named here.
    ''' </summary>
    Dim PicPos As Integer 'カーソルがある枠番号
    ''' <summary>
    ''' First visible, last whole visible and last drawn strip entry, derived like ColA, ColB and
    ''' ColC.
    ''' </summary>
    Dim KomaA As Integer, KomaB As Integer, KomaC As Integer 'クラス一覧表の行についての数値
    Dim KomaN As Integer '出現コマ数
    ''' <summary>
    ''' Index into UpI and UpKomaP, kept inside KomaA..KomaB by DisplayUpTable.
    ''' </summary>
    Dim KomaP As Integer 'カーソルがある位置(1-)
    ''' <summary>
    ''' Set when the left button goes down on a draggable grid cell and cleared on the next mouse up
    ''' in Picture1.
    ''' </summary>
    Dim DragF1 As Boolean 'ドラッグしている時Trueになる
    ''' <summary>
    ''' Set when the left button goes down on a strip entry and cleared on the next mouse up in
    ''' Picture2.
    ''' </summary>
    Dim DragF2 As Boolean 'ドラッグしている時Trueになる
    Dim NDH As Integer '出現日時数
    ''' <summary>
    ''' Slot index to day and period, filled in Load; indices run 0..300, so at most 300 slots fit.
    ''' </summary>
    Dim DayP(300) As Integer, HourP(300) As Integer 'セル番号から日と校時へ変換
    ''' <summary>
    ''' Parallel lists built by SetUpKoma: UpKomaP holds the position in UpKoma and UpI the UpKoma
    ''' value, for at most 3000 entries.
    ''' </summary>
    Dim UpKomaP(3000) As Integer '出現コマからコマ番号への変換表 
    Dim UpI(3000) As Integer '出現コマ一覧
    ''' <summary>
    ''' 1-by-1 placeholders; RefreshForm disposes them and allocates bitmaps sized to the picture
    ''' boxes.
    ''' </summary>
    Dim Bitmap1 As New System.Drawing.Bitmap(1, 1)
    Dim Bitmap2 As New System.Drawing.Bitmap(1, 1)
    Dim Graphics1 As Graphics = Graphics.FromImage(Bitmap1)
    Dim Graphics2 As Graphics = Graphics.FromImage(Bitmap2)

    ''' <summary>
    ''' LoadF stays False until the end so that Resize events raised while the form is being laid
    ''' out do not redraw from slot tables that are still empty.
    ''' </summary>
    Private Sub FormModifyMC_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadForm(Me)
        LoadF = False
        Dim I As Integer, J As Integer
        NDH = 0
        ' Flattens days and periods into one slot index; e.g. NDay = 2 with DayHour = 3 and 2
        ' gives NDH = 5, DayP = 1,1,1,2,2 and HourP = 1,2,3,1,2.
        For I = 1 To NDay
            For J = 1 To DayHour(I)
                NDH = NDH + 1
                DayP(NDH) = I
                HourP(NDH) = J
            Next J
        Next I
        ColP = 1 : RowP = 1 : ColA = 1 : RowA = 1
        RefreshForm()
        ' Selecting Picture1 raises GotFocus, which sets PicPos and draws the cursor on the
        ' freshly drawn table.
        Picture1.Select()
        LoadF = True
    End Sub
    Private Sub FormModifyMC_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        SetFormOrder(5)
        Picture1.Select()
        ' The number stays set while this form is active and is cleared to 0 in Deactivate.
        ActiveFormModifyNo = 5
    End Sub
    Private Sub FormModifyMC_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        ActiveFormModifyNo = 0
    End Sub
    Private Sub FormModifyMC_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        If LoadF Then RefreshForm()
    End Sub
    ''' <summary>
    ''' Must run after any change to window size, orientation or character metrics, because every
    ''' position and bitmap size below derives from them.
    ''' </summary>
    Sub RefreshForm()
        '画面を再描画する
        If DHYokoF Then
            ' With DHYokoF, slots run across and classes down, and the fixed left column is wide
            ' enough for a class name; otherwise classes run across with a 6-character
            ' date-and-period column and a 1-line header.
            ColN = NDH : RowN = NC
            FixL = LenC + 1 : FixH = 2
        Else
            ColN = NC : RowN = NDH
            FixL = 6 : FixH = 1
        End If
        ' Both cursor and scroll positions go back to the top left, since old indices would point
        ' into the other axis after the orientation flips.
        If DHChangeF Then ColP = 1 : RowP = 1 : ColA = 1 : RowA = 1 : HScroll1.Value = 1 : VScroll1.Value = 1 'コードで変化させている
        DataL = KomaL : DataH = 2
        CellL = DataL : CellH = DataH
        ' Picture1 takes all space left of VScroll1 and above HScroll1 and the strip; the strip
        ' Picture2 is three text lines plus 5 pixels high, below HScroll1.
        Picture1.Width = ClientRectangle.Width - VScroll1.Width 'ピクチャーボックスの幅と高さ
        Picture1.Height = ClientRectangle.Height - HScroll1.Height - 3 * CharHeight - 5 'ピクチャーボックスの幅と高さ
        VScroll1.Top = Picture1.Top 'Vスクロールバーの上端
        VScroll1.Left = Picture1.Left + Picture1.Width 'Vスクロールバーの左端
        VScroll1.Height = Picture1.Height 'Vスクロールバーの高さ
        HScroll1.Left = Picture1.Left 'Hスクロールバーの左端
        HScroll1.Top = Picture1.Top + Picture1.Height 'Hスクロールバーの上端
        HScroll1.Width = Picture1.Width 'Hスクロールバーの幅
        Picture2.Top = HScroll1.Top + HScroll1.Height 'ピクチャーボックスの上端
        Picture2.Width = Picture1.Width 'ピクチャーボックスの幅
        Picture2.Height = 3 * CharHeight + 5 'ピクチャーボックスの高さ
        VScroll2.Top = Picture2.Top 'Vスクロールバーの上端
        VScroll2.Left = VScroll1.Left  'Vスクロールバーの左端
        VScroll2.Height = Picture2.Height 'Vスクロールバーの高さ
        ' Whole cells that fit after the fixed column; e.g. a 800-pixel width with CharWidth 8
        ' gives 100 characters, and FixL 6 with CellL 10 gives (100 - 6) \ 10 = 9 columns.
        ColND = (Picture1.ClientRectangle.Width \ CharWidth - FixL) \ CellL '一度に表示する列数
        If ColND < 1 Then ColND = 1
        RowND = (Picture1.ClientRectangle.Height \ CharHeight - FixH) \ CellH '一度に表示する行数
        If RowND < 1 Then RowND = 1
        ' Same computation for the strip, whose label column is fixed at 7 characters.
        UpKomaCols = (Picture1.ClientRectangle.Width \ CharWidth - 7) \ CellL '一度に表示する上段の列数
        If UpKomaCols < 1 Then UpKomaCols = 1
        ' Graphics objects are released before the bitmaps they draw on.
        Graphics1.Dispose() : Graphics2.Dispose()
        Bitmap1.Dispose() : Bitmap2.Dispose()
        ' Sized for ColND + 1 columns and RowND + 1 rows so the partly visible column and row that
        ' DisplayTable draws still fit.
        Bitmap1 = New System.Drawing.Bitmap((FixL + KomaL * (ColND + 1)) * CharWidth + 5, (1 + 2 * (RowND + 1)) * CharHeight + 5)
        Bitmap2 = New System.Drawing.Bitmap((7 + KomaL * (UpKomaCols + 1)) * CharWidth + 5, 3 * CharHeight + 5)
        Graphics1 = System.Drawing.Graphics.FromImage(Bitmap1)
        Graphics2 = System.Drawing.Graphics.FromImage(Bitmap2)
        ' A WinForms scrollbar reaches at most Maximum - LargeChange + 1, so with Maximum = ColN
        ' and LargeChange = ColND the last position shows the last ColND columns; a table smaller
        ' than the view pins Maximum to 1.
        If ColN < ColND Then HScroll1.Maximum = 1 Else HScroll1.Maximum = ColN
        If RowN < RowND Then VScroll1.Maximum = 1 Else VScroll1.Maximum = RowN
        HScroll1.LargeChange = ColND : VScroll1.LargeChange = RowND
        VScroll2.LargeChange = UpKomaCols
        ' The grid is drawn before the strip; SetUpKoma also recomputes the strip entries.
        DisplayTable() 'クラス一覧表の表示
        SetUpKoma() '上段の表示
    End Sub
    Private Sub FormModifyT_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then Help.ShowHelp(FormMain, HelpFile, System.Windows.Forms.HelpNavigator.Topic, "クラス一覧表の表示.htm")
    End Sub
    Private Sub FormModifyMC_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Mono closes at exit also an MDI child never shown, which holds no place to keep.
        If Not LoadF Then Exit Sub
        ' Saves only for a form that finished loading, and clears LoadF so a second close event
        ' does not save again.
        SaveForm(Me)
        LoadF = False
    End Sub
    Private Sub Picture1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture1.Click, Picture2.Click
        ' One handler serves clicks on both picture boxes.
        FormMain.MenuRepeat()
    End Sub

    Private Sub VScroll1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VScroll1.ValueChanged
        If Not IsHandleCreated Then Exit Sub ' Mono raises ValueChanged when InitializeComponent sets Minimum
        DisplayTable() 'クラス一覧表の表示
    End Sub
    Private Sub HScroll1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HScroll1.ValueChanged
        If Not IsHandleCreated Then Exit Sub ' Mono raises ValueChanged when InitializeComponent sets Minimum
        DisplayTable() 'クラス一覧表の表示
    End Sub
    Private Sub VScroll2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VScroll2.ValueChanged
        If Not IsHandleCreated Then Exit Sub ' Mono raises ValueChanged when InitializeComponent sets Minimum
        DisplayUpTable() '上段の表示
    End Sub

    ''' <summary>
    ''' The cursor is shown only in the picture box that has focus; losing focus repaints it in the
    ''' background color.
    ''' </summary>
    Private Sub Picture1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture1.GotFocus
        'Picture1がフォーカスをもった時
        PicPos = 1
        DrawPos(ColP, RowP, PosColor)
        ActivePictureNo = 1
    End Sub
    Private Sub Picture2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture2.GotFocus
        'Picture2がフォーカスをもった時
        PicPos = 2
        DrawPosK(KomaP, PosColor)
        ActivePictureNo = 2
    End Sub
    Private Sub Picture1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture1.LostFocus
        '別のコントロールでフォーカスを失った時
        PicPos = 0
        DrawPos(ColP, RowP, PicBackColor)
        ActivePictureNo = 0
    End Sub
    Private Sub Picture2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture2.LostFocus
        '別のコントロールでフォーカスを失った時
        PicPos = 0
        DrawPosK(KomaP, PicBackColor)
        ActivePictureNo = 0
    End Sub

    ''' <summary>
    ''' One wheel notch scrolls one row, clamped to the last reachable scroll value; setting Value
    ''' then redraws through VScroll1_ValueChanged.
    ''' </summary>
    Private Sub Picture1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseWheel
        Dim NewP As Integer
        NewP = VScroll1.Value
        If e.Delta < 0 Then
            If NewP < VScroll1.Maximum - RowND + 1 Then NewP = NewP + 1
        Else
            If NewP > VScroll1.Minimum Then NewP = NewP - 1
        End If
        VScroll1.Value = NewP
    End Sub
    Private Sub Picture2_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture2.MouseWheel
        Dim NewP As Integer
        NewP = VScroll2.Value
        If e.Delta < 0 Then
            If NewP < VScroll2.Maximum - UpKomaCols + 1 Then NewP = NewP + 1
        Else
            If NewP > VScroll2.Minimum Then NewP = NewP - 1
        End If
        VScroll2.Value = NewP
    End Sub

    ''' <summary>
    ''' Arrow keys erase the cursor, move it (scrolling when it leaves the view) and redraw it.
    ''' </summary>
    Private Sub Picture1_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Picture1.PreviewKeyDown
        Dim KeyCode As Integer
        Dim Shifted As Integer, X As Integer
        KeyCode = e.KeyCode
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Up, System.Windows.Forms.Keys.Down, System.Windows.Forms.Keys.Left, System.Windows.Forms.Keys.Right
                '移動キーの場合
                X = 1
            Case Else
                X = 0
        End Select
        If X Then
            '矢印キーの場合
            DrawPos(ColP, RowP, PicBackColor)
            Select Case KeyCode
                Case System.Windows.Forms.Keys.Up
                    PUp(ColP, RowP)
                Case System.Windows.Forms.Keys.Down
                    PDown(ColP, RowP)
                Case System.Windows.Forms.Keys.Left
                    PLeft(ColP, RowP)
                Case System.Windows.Forms.Keys.Right
                    PRight(ColP, RowP)
            End Select
            DrawPos(ColP, RowP, PosColor)
            ' Marking the key as input keeps WinForms from using arrows and Tab for focus
            ' navigation, so they reach this handler's logic.
            e.IsInputKey = True
        ElseIf KeyCode = System.Windows.Forms.Keys.Tab Then
            'Tabキーの場合
            If KomaN > 0 Then Picture2.Select()
            e.IsInputKey = True
        End If
    End Sub
    ''' <summary>
    ''' Mirrors the grid handler: Left and Right move one entry, Up and Down page through the strip,
    ''' Tab returns to the grid.
    ''' </summary>
    Private Sub Picture2_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Picture2.PreviewKeyDown
        Dim KeyCode As Integer
        Dim Shifted As Integer, X As Integer
        KeyCode = e.KeyCode
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Up, System.Windows.Forms.Keys.Down, System.Windows.Forms.Keys.Left, System.Windows.Forms.Keys.Right
                '移動キーの場合
                X = 1
            Case Else
                X = 0
        End Select
        If X Then
            '矢印キーの場合
            DrawPosK(KomaP, PicBackColor)
            Select Case KeyCode
                Case System.Windows.Forms.Keys.Up 'Key Up
                    KUp()
                Case System.Windows.Forms.Keys.Down 'Key Down
                    KDown()
                Case System.Windows.Forms.Keys.Left 'Key Left
                    KLeft()
                Case System.Windows.Forms.Keys.Right 'Key Right
                    KRight()
            End Select
            DrawPosK(KomaP, PosColor)
            e.IsInputKey = True
        ElseIf KeyCode = System.Windows.Forms.Keys.Tab Then
            'Tabキーの場合 
            Picture1.Select()
            e.IsInputKey = True
        End If
    End Sub
    ''' <summary>
    ''' Both buttons move the cursor to the clicked cell first; clicks on the header or outside the
    ''' table give a 0 index from GetPos and are ignored.
    ''' </summary>
    Private Sub Picture1_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseDown
        Dim Button As System.Windows.Forms.MouseButtons = eventArgs.Button
        Dim X As Integer = eventArgs.X
        Dim Y As Integer = eventArgs.Y
        Dim Col1 As Integer, Row1 As Integer, I As Integer, C As Integer, D As Integer, H As Integer
        If Button = System.Windows.Forms.MouseButtons.Left Then
            GetPos(X, Y, Col1, Row1) '位置計算
            If Col1 < 1 Or Row1 < 1 Then Exit Sub
            Activate()
            Picture1.Select()
            DrawPos(ColP, RowP, PicBackColor)
            ColP = Col1 : RowP = Row1
            DrawPos(ColP, RowP, PosColor)
            I = GetCTable(ColP, RowP, C, D, H)
            ' Only values 1..9999, the band the menus treat as movable, start a drag; fixed,
            ' half-fixed, empty and blocked cells cannot be dragged.
            If I > 0 And I < 10000 Then DragF1 = True
            'マウスボタンを押した時
        ElseIf Button = System.Windows.Forms.MouseButtons.Right Then
            'マウスボタンを押した時
            GetPos(X, Y, Col1, Row1) '位置計算
            If Col1 < 1 Or Row1 < 1 Then Exit Sub
            Activate()
            Picture1.Select()
            DrawPos(ColP, RowP, PicBackColor)
            ColP = Col1 : RowP = Row1
            DrawPos(ColP, RowP, PosColor)
            ' PopUpMenuC must run before the shared context menu opens, since it decides which
            ' items are visible.
            PopUpMenuC()
            FormMain.ContextMenuStripM.Show(Picture1, New System.Drawing.Point(X, Y))
        End If
    End Sub
    ''' <summary>
    ''' Completes a drag begun in Picture1_MouseDown; ColP and RowP still name the cell where the
    ''' drag started.
    ''' </summary>
    Private Sub Picture1_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseUp
        Dim X As Integer = eventArgs.X
        Dim Y As Integer = eventArgs.Y
        Dim U As Integer, Col1 As Integer, Row1 As Integer
        If DragF1 Then
            DragF1 = False
            ' Release inside Picture1 on any other position, header included, moves the entry
            ' (MenuModify 1); release outside lifts it (MenuModify 3).
            If X >= 0 And X <= Picture1.ClientRectangle.Width And Y >= 0 And Y <= Picture1.ClientRectangle.Height Then
                GetPos(X, Y, Col1, Row1) '位置計算
                If ColP = Col1 And RowP = Row1 Then '動かしていない場合
                    Exit Sub
                Else
                    '移動
                    MenuModify(1)
                End If
            Else '画外へ移動した時の場合の時
                MenuModify(3) '抜ける
            End If
        End If
    End Sub

    ''' <summary>
    ''' Left press selects the entry under the pointer and arms a drag toward the grid; right press
    ''' opens the strip menu only while SettingNo is 0.
    ''' </summary>
    Private Sub Picture2_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture2.MouseDown
        Dim Button As System.Windows.Forms.MouseButtons = eventArgs.Button
        Dim X As Integer = eventArgs.X
        Dim Y As Integer = eventArgs.Y
        Dim K1 As Integer
        If Button = System.Windows.Forms.MouseButtons.Left Then
            GetPosK(X, KomaA, K1) '位置計算
            If K1 < 1 Then Exit Sub
            Activate()
            Picture2.Select()
            DrawPosK(KomaP, PicBackColor)
            KomaP = K1
            DrawPosK(KomaP, PosColor)
            DragF2 = True
        ElseIf Button = System.Windows.Forms.MouseButtons.Right Then
            'マウスボタンを押した時
            If SettingNo = 0 Then
                GetPosK(X, KomaA, K1) '位置計算
                If K1 < 1 Then Exit Sub
                Activate()
                Picture2.Select()
                DrawPosK(KomaP, PicBackColor)
                KomaP = K1
                DrawPosK(KomaP, PosColor)
                PopUpMenuK()
                FormMain.ContextMenuStripM.Show(Picture2, New System.Drawing.Point(X, Y))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Completes a drag begun in Picture2_MouseDown.
    ''' </summary>
    Private Sub Picture2_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture2.MouseUp
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y
        Dim Y1 As Single, U As Integer
        If DragF2 Then
            DragF2 = False
            ' Converts the release point to Picture1 coordinates by adding the vertical distance
            ' between the boxes; X is used unchanged. A drop anywhere over the grid calls
            ' MenuModify(15); a drop elsewhere does nothing.
            Y1 = Y + Picture2.Top - Picture1.Top
            If X >= 0 And X <= Picture1.ClientRectangle.Width And Y1 >= 0 And Y1 <= Picture1.ClientRectangle.Height Then
                MenuModify(15)
            Else '画外へ移動した時の場合の時
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets main-menu texts and enabled states for the cursor cell; the texts go back to their
    ''' defaults first because an earlier cell may have switched them to the release wording.
    ''' </summary>
    Sub SetMenuMove()
        Dim CNo As Integer, C As Integer, D As Integer, H As Integer
        CNo = GetCTable(ColP, RowP, C, D, H)
        With FormMain
            .mnuFix.Text = "固定(&F)"
            .mnuFlex.Text = "半固定(&Q)"
            .mnuSuppress.Text = "禁止(&P)"
            .mnuFuzai.Text = "不在(&O)"
            .mnuKantoku.Text = "監督(&K)"
            ' Cases are tested top-down, so each value falls into one band; e.g. 20005 is fixed,
            ' 10005 half-fixed, 5 movable, 0 empty and -1 blocked.
            Select Case CNo
                Case Is > 30000
                    '空コマ
                Case Is > 20000
                    .mnuFix.Text = "固定解除(&F)"
                    .mnuFix.Enabled = True
                Case Is > 10000
                    .mnuFlex.Text = "半固定解除(&Q)"
                    .mnuFlex.Enabled = True
                Case Is > 0
                    '移動出来る場合
                    .mnuMove.Enabled = True
                    .mnuPopUp.Enabled = True
                    .mnuFix.Enabled = True
                    .mnuFlex.Enabled = True
                Case 0
                    '空きコマの場合
                    .mnuSuppress.Enabled = True
                Case -1
                    '休講の場合
                    .mnuSuppress.Text = "禁止解除(&P)"
                    .mnuSuppress.Enabled = True
            End Select
            ' Any positive value, including the bands above 10000, also enables copy, cut and data
            ' and marks the grid as the command source.
            If CNo > 0 Then '空きコマで無い場合
                .mnuKomaCopy.Enabled = True
                .mnuKomaScrap.Enabled = True
                .mnuKomaData.Enabled = True
                PictureNo = 1
            End If
        End With
    End Sub
    ''' <summary>
    ''' Strip entries always allow every lower, repair, copy, cut and data command, so nothing
    ''' depends on the entry.
    ''' </summary>
    Sub SetMenuDown()
        '上段のコマの時
        With FormMain
            .mnuPushDown.Enabled = True
            .mnuPushManual.Enabled = True
            .mnuKomaRepair.Enabled = True
            .mnuKomaCopy.Enabled = True
            .mnuKomaScrap.Enabled = True
            .mnuKomaData.Enabled = True
            PictureNo = 2
        End With
    End Sub
    ''' <summary>
    ''' Shows only the popup items for the cursor cell's band after hiding all of them.
    ''' </summary>
    Private Sub PopUpMenuC()
        Dim CNo As Integer, C As Integer, D As Integer, H As Integer
        CNo = GetCTable(ColP, RowP, C, D, H)
        With FormMain
            .PopUpMenuMClear()
            Select Case CNo
                ' Values above 30000 show just one item and return before the shared copy and data
                ' items are added.
                Case Is > 30000
                    .pumEraseHasonKoma.Visible = True '発注を外す
                    Exit Sub
                Case Is > 20000
                    .pumNonFix.Visible = True 'コースを解除(&F)
                Case Is > 10000
                    .pumNonFlex.Visible = True 'コースを解除(&F)
                Case Is > 0
                    '移動出来る場合
                    .pumMove.Visible = True
                    .pumPopUp.Visible = True
                    .pumFix.Visible = True
                    .pumFlex.Visible = True
                Case 0
                    '空きコマの場合
                    .pumSuppress.Visible = True
                Case -1
                    '休講の場合
                    .pumNonSuppress.Visible = True
            End Select
            If CNo > 0 Then '空きコマで無い場合
                .pumSepaM2.Visible = True
                .pumKomaCopy.Visible = True
                .pumKomaScrap.Visible = True
                .pumSepaM5.Visible = True
                .pumKomaData.Visible = True
                .pumKomaData.Enabled = True
                PictureNo = 1
                ' KomaNo is set for the data command from the cell value.
                KomaNo = GetI(CNo)
            End If
        End With
    End Sub
    Private Sub PopUpMenuK()
        '上段のコマの時
        With FormMain
            .PopUpMenuMClear()
            .pumPushDown.Visible = True
            .pumPushManual.Visible = True
            .pumSepaM2.Visible = True
            .pumKomaRepair.Visible = True
            .pumKomaCopy.Visible = True
            .pumKomaScrap.Visible = True
            .pumSepaM5.Visible = True
            .pumKomaData.Visible = True
            .pumKomaData.Enabled = True
            PictureNo = 2
            ' Two lookups: display position to UpKoma position, then to the UpKoma value.
            KomaNo = UpKoma(UpKomaP(KomaP))
        End With
    End Sub

    ''' <summary>
    ''' Runs one command on the grid cursor cell or the strip cursor entry; Index picks the command
    ''' and the command owns any redraw.
    ''' </summary>
    Sub MenuModify(ByRef Index As Integer)
        Dim U As Integer, Row1 As Integer, Day1 As Integer, Hour1 As Integer, Shift As Integer
        Dim CNo As Integer, Hason As Integer, KNo As Integer, OldKNo As Integer, C As Integer
        Dim R As Integer, S As Integer
        ' The three out values are, in order, the CNo entry, the day and the period of the cursor
        ' cell, which together index CTable.
        GetCTable(ColP, RowP, Day1, Hour1, Hason)
        ' Indices below 4 (move and lift) are refused when CheckKomaKan finds the entry's block
        ' flagged, with a message naming the refused action.
        If Index < 4 Then
            CNo = CTable(Day1, Hour1, Hason)
            OldKNo = DAT(CNo Mod 10000)
            CNo = TTable(OldKNo, Hour1, Hason)
            KNo = GetI(CNo)
            R = FindTop(KNo, OldKNo, Hour1, Hason)
            If CheckKomaKan(KNo, Hour1, R) Then
                If Index < 3 Then
                    MsgOkE("監督が付いているため、移動できません。")
                Else
                    MsgOkE("監督が付いているため、抜けません。")
                End If
                Exit Sub
            End If
        End If
        Select Case Index
                '動かす
            Case 1
                ' The cell is redrawn in the mark colors and shown at once so it stays highlighted
                ' while HMove runs; on failure it is redrawn normally.
                GraphicsA = Graphics1
                DisplayKoma(ColP, RowP, 2)
                Picture1.Refresh()
                CNo = CTable(Day1, Hour1, Hason)
                U = CNo Mod 10000
                OldKNo = DAT(U)
                GetPara(1)
                HMove(OldKNo, Hour1, Hason)
                If Not OkF Then
                    GraphicsA = Graphics1
                    DisplayKoma(ColP, RowP, 0)
                    Picture1.Refresh()
                End If
            Case 3
                '上にあげる
                FormModifyC.UpC(Day1, Hour1, Hason)
                Exit Sub
            Case 4
                '固定する
                FormModifyC.FixC(Day1, Hour1, Hason)
                Exit Sub
            Case 6
                '半固定する
                FormModifyC.FlexC(Day1, Hour1, Hason)
                Exit Sub
            Case 8
                '禁止する
                FormModifyC.SuppressC(Day1, Hour1, Hason)
                Exit Sub
            Case 14
                EraseHason(DAT(CTable(Day1, Hour1, Hason) Mod 10000), Hour1, Hason)
                Exit Sub
            Case 15 '下にさげる
                GraphicsA = Graphics2
                DisplayUpKoma(KomaP, 2)
                Picture2.Refresh()
                GetPara(1)
                HDown(UpKomaP(KomaP))
                If Not OkF Then
                    GraphicsA = Graphics2
                    DisplayUpKoma(KomaP, 0)
                    Picture2.Refresh()
                End If
            Case 17 '手動で下にさげる
                GraphicsA = Graphics2
                DisplayUpKoma(KomaP, 2)
                Picture2.Refresh()
                ' Same as 15 except GetPara receives 0 instead of 1 before HDown.
                GetPara(0)
                HDown(UpKomaP(KomaP))
                If Not OkF Then
                    GraphicsA = Graphics2
                    DisplayUpKoma(KomaP, 0)
                    Picture2.Refresh()
                End If
            Case 19
                '修復
                PA = KomaP : PB = PA
                RepairKoma()
            Case 20
                'コピー
                If PictureNo = 1 Then
                    CNo = CTable(Day1, Hour1, Hason)
                    OldKNo = DAT(CNo Mod 10000)
                    CopyKomaA(OldKNo, Hour1, Hason)
                Else
                    PA = KomaP : PB = PA
                    CopyKoma()
                End If
            Case 21
                '切り取り
                If PictureNo = 1 Then
                    CNo = CTable(Day1, Hour1, Hason)
                    OldKNo = DAT(CNo Mod 10000)
                    ScrapKomaA(OldKNo, Hour1, Hason)
                Else
                    PA = KomaP : PB = PA
                    ScrapKoma()
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Redraws the whole grid from the scrollbar values: clear, frame and headers, every visible
    ''' cell, then the cursor, then Refresh to raise Paint.
    ''' </summary>
    Sub DisplayTable()
        'クラス一覧表の表示
        Dim Col As Integer, Row As Integer
        ' e.g. ColA 5, ColND 9: with ColN 20 columns 5..13 are whole and 14 is partial (ColC 14);
        ' with ColN 12 both ColB and ColC are 12.
        ColA = HScroll1.Value
        ColB = ColA + ColND - 1
        If ColB > ColN Then ColB = ColN
        ColC = ColB : If ColB < ColN Then ColC = ColB + 1
        RowA = VScroll1.Value
        RowB = RowA + RowND - 1
        If RowB > RowN Then RowB = RowN
        RowC = RowB : If RowB < RowN Then RowC = RowB + 1
        GraphicsA = Graphics1
        FillBox(0, 0, Bitmap1.Width, Bitmap1.Height, PicBackColor)
        ' DrawFrame must run before the cells, because it recomputes the pixel sizes that
        ' DisplayKoma and DrawPos use.
        DrawFrame() '枠の表示
        For Col = ColA To ColC
            For Row = RowA To RowC
                DisplayKoma(Col, Row, 0)
            Next Row
        Next Col
        ' The cursor is redrawn after the cells so they do not cover it.
        If PicPos = 1 Then DrawPos(ColP, RowP, PosColor)
        Picture1.Refresh()
    End Sub
    Private Sub DisplayKoma(ByVal I As Integer, ByVal J As Integer, ByVal P As Integer)
        'クラス一覧表のコマの表示
        '入力：Ｉ　列番号（相対）
        '入力：Ｊ　行番号（相対）
        '入力：Ｐ　モード（通常、指定、背景）
        Dim C As Integer, S As String, ForeColor As Integer, BackColor As Integer, ForeColor2 As Integer
        Dim Hason As Integer, F As Integer, X As Integer
        Dim Y As Integer, X2 As Integer, Y2 As Integer
        Dim L As Integer, DC1 As Integer, DC2 As Integer, B As Integer, BC As Integer, BQ As Integer
        ' Reset because DrawPosK and other drawing leave GraphicsA on another surface.
        GraphicsA = Graphics1
        ' Here the out values are class, day and period in Hason, F and X; X is reused as a pixel
        ' coordinate after the colors are chosen.
        C = GetCTable(I, J, Hason, F, X)
        S = ""
        Select Case P
            Case 0 '通常表示
                Select Case C
                    Case Is > 30000 '空コマ
                        ForeColor = RGB(0, 0, 0)
                        ForeColor2 = RGB(0, 0, 0)
                        BackColor = RGB(240, 0, 0)
                    Case Is > 20000 '固定こま
                        ForeColor = FixForeColor
                        ForeColor2 = FixForeColor2
                        BackColor = FixBackColor
                    Case Is > 10000 '半固定コマ
                        ForeColor = FlexForeColor
                        ForeColor2 = FlexForeColor2
                        BackColor = FlexBackColor
                    Case Is > 0 '存在コマ
                        ' Values in 1..10000 are compared with CTableA at the position FileA,
                        ' WeekA and HourA give for this slot, so an entry still in that place
                        ' keeps the free colors and one elsewhere gets the moved colors.
                        If C = CTableA(FileA(F, X), Hason, WeekA(F, X), HourA(F, X)) Mod 10000 Then
                            '初期位置の場合
                            ForeColor = FreeForeColor
                            ForeColor2 = FreeForeColor2
                            BackColor = FreeBackColor
                        Else
                            '移動された場合
                            ForeColor = MovedForeColor
                            ForeColor2 = MovedForeColor2
                            BackColor = MovedBackColor
                        End If
                    Case 0, -1, -2
                        '禁止、不在の場合
                        ForeColor = PicForeColor
                        ForeColor2 = PicForeColor
                        BackColor = PicBackColor
                End Select
            ' Mode 2 ignores the value band; mode 0 uses it, and other modes leave all colors 0.
            Case 2
                ForeColor = MarkForeColor
                ForeColor2 = MarkForeColor2
                BackColor = MarkBackColor
        End Select
        ' The fill is inset 2 pixels from the grid lines and outlined in its own background color;
        ' DrawPos uses the 1-pixel ring outside it for the cursor.
        L = BackColor
        ' Text position in character cells, one past the cell's left edge; the pixel box below
        ' uses the same offsets times the character size.
        DC1 = 1 + FixL + (I - ColA) * CellL '文字の位置
        DC2 = FixH + (J - RowA) * CellH
        X = LineLeft + FixWidth + (I - ColA) * CellWidth + 2
        Y = LineTop + FixHeight + (J - RowA) * CellHeight + 2
        X2 = X + CellWidth - 4
        Y2 = Y + CellHeight - 4
        FillBox(X, Y, X2, Y2, BackColor)
        Dim PC As New System.Drawing.Pen(System.Drawing.ColorTranslator.FromOle(L))
        GraphicsA.DrawRectangle(PC, X, Y, X2 - X, Y2 - Y)
        PC.Dispose()
        '文字出力
        Select Case C
            ' Movable, half-fixed and fixed values share the last four digits as the entry number
            ' for the subject and teacher names.
            Case Is > 0 '存在コマ
                C = C Mod 10000
                PrintD(DC1, DC2, ForeColor, UStr(GetSBName(C), LenK)) '科目名を印字
                PrintD(DC1, DC2 + 1, ForeColor2, UStr(GetTBName(C), LenK)) '教師名を印字
            Case -1
                '休講の場合
                PrintD(DC1, DC2, ForeColor, New String("*"c, LenK)) '休講コマの表示
            Case -2
                '不在の場合
                PrintD(DC1, DC2, ForeColor, UStr(" ＊ ", LenK)) '不在コマの表示
        End Select
    End Sub
    ''' <summary>
    ''' Maps a grid cell to CTable indices according to DHYokoF and returns the value there; callers
    ''' may read the class, day and period through the optional ByRef arguments.
    ''' </summary>
    Private Function GetCTable(ByVal Col1 As Integer, ByVal Row1 As Integer, Optional ByRef C As Integer = 0, Optional ByRef D As Integer = 0, Optional ByRef H As Integer = 0) As Integer
        If DHYokoF Then
            C = CNo(Row1) : D = DayP(Col1) : H = HourP(Col1) '日時数変換
        Else
            C = CNo(Col1) : D = DayP(Row1) : H = HourP(Row1) '日時数変換
        End If
        GetCTable = CTable(C, D, H)
    End Function

    ''' <summary>
    ''' Rebuilds UpI and UpKomaP, then fits VScroll2 to the new count and redraws the strip exactly
    ''' once.
    ''' </summary>
    Sub SetUpKoma()
        '出現コマ一覧表の設定
        Dim U As Integer, K As Integer, T As Integer, I As Integer, J As Integer
        KomaN = 0
        For U = 1 To NUpKoma
            K = UpKoma(U) : T = K
            ' Each UpKoma entry walks DLN(K) + 1 blocks, stepping T by DBQ(T) + 1, and scans
            ' DBC1(T)..DBC2(T) in each block for a positive GC value.
            For I = 0 To DLN(K)
                For J = DBC1(T) To DBC2(T)
                    If GC(J) > 0 Then
                        KomaN = KomaN + 1
                        UpI(KomaN) = K
                        UpKomaP(KomaN) = U
                        I = DLN(K)
                        Exit For
                    End If
                Next J
                T = T + DBQ(T) + 1
            Next I
        Next U
        ' e.g. 25 entries with 8 visible: Maximum 25 and the value is clamped to 25 - 8 + 1 = 18;
        ' 5 entries keep Maximum at 8 and the value at 1.
        Dim SV As Integer, MV As Integer
        SV = VScroll2.Value
        If KomaN <= UpKomaCols Then
            VScroll2.Maximum = UpKomaCols
            VScroll2.Value = 1
        Else
            VScroll2.Maximum = KomaN
            MV = KomaN - UpKomaCols + 1
            If VScroll2.Value > MV Then VScroll2.Value = MV
        End If
        ' A changed value has already redrawn the strip through VScroll2_ValueChanged; only an
        ' unchanged one needs the explicit call.
        If VScroll2.Value = SV Then
            '値が同じ場合
            DisplayUpTable() '上段の表示
        End If
    End Sub
    ''' <summary>
    ''' Redraws the strip from VScroll2.Value and keeps focus and cursor consistent with the entry
    ''' count.
    ''' </summary>
    Private Sub DisplayUpTable()
        '上段の表示
        Dim I As Integer
        KomaA = VScroll2.Value
        KomaB = KomaA + UpKomaCols - 1
        If KomaB > KomaN Then KomaB = KomaN
        ' Computed like ColB and ColC: one partly visible entry is drawn after the last whole one
        ' when more exist.
        KomaC = KomaB : If KomaB < KomaN Then KomaC = KomaB + 1
        GraphicsA = Graphics2
        FillBox(0, 0, Bitmap2.Width, Bitmap2.Height, PicBackColor)
        DrawFrameK() '枠の表示
        PrintD(1, 0, TitleColor, "科  目")
        PrintD(1, 1, TitleColor, "教  師")
        PrintD(1, 2, TitleColor, "クラス")
        For I = KomaA To KomaC
            DisplayUpKoma(I, 0)
        Next
        ' An empty strip gives focus back to the grid and is disabled, so Tab and clicks cannot
        ' reach it.
        If KomaN = 0 Then
            If PicPos = 2 Then Picture1.Select()
            Picture2.Enabled = False
        Else
            Picture2.Enabled = True
            ' Pulls the cursor into the view, e.g. KomaA 10 and KomaB 17 turn KomaP 3 into 10 and
            ' 25 into 17; this is how KUp and KDown move the cursor.
            If KomaP < KomaA Then KomaP = KomaA Else If KomaP > KomaB Then KomaP = KomaB
            If PicPos = 2 Then DrawPosK(KomaP, PosColor)
        End If
        Picture2.Refresh()
    End Sub
    ''' <summary>
    ''' Draws strip entry R at its position relative to KomaA; callers must set GraphicsA to
    ''' Graphics2 first.
    ''' </summary>
    Private Sub DisplayUpKoma(ByVal R As Integer, ByVal P As Integer)
        Dim ForeColor As Integer, BackColor As Integer
        Dim S As String, X As Integer, X2 As Integer, Y As Integer, Y2 As Integer, L As Integer, DC1 As Integer
        Dim U As Integer, I As Integer, K As Integer
        Dim I1 As Integer
        ' Text starts at character 8 (7-character label column plus one); the filled box spans the
        ' entry's KomaL characters inset 2 pixels.
        I1 = R - KomaA
        DC1 = 8 + I1 * KomaL
        If P = 0 Then
            ForeColor = FreeForeColor : BackColor = FreeBackColor
        Else
            ForeColor = MarkForeColor : BackColor = MarkBackColor
        End If
        X = LineLeft + (7 + I1 * KomaL) * CharWidth + 2
        Y = LineTop + 2
        X2 = LineLeft + (7 + (I1 + 1) * KomaL) * CharWidth - 2
        Y2 = LineTop + 3 * CharHeight - 2
        FillBox(X, Y, X2, Y2, BackColor)
        K = UpI(R)
        PrintD(DC1, 0, ForeColor, UStr(GetSBName(K), LenK)) '科目名を印字
        PrintD(DC1, 1, ForeColor, UStr(GetTBName(K), LenK)) '教師名を印字
        PrintD(DC1, 2, ForeColor, UStr(GetCName(K), LenK))
    End Sub
    ''' <summary>
    ''' ActiveControl's name picks the source; a grid cell with a value of 0 or less leaves KomaNo
    ''' unchanged.
    ''' </summary>
    Sub GetKomaNo()
        Dim Day1 As Integer, Hour1 As Integer, Hason As Integer, CNo As String
        CNo = ActiveControl.Name
        If CNo = "Picture1" Then
            Day1 = GetCTable(ColP, RowP)
            If Day1 > 0 Then KomaNo = GetI(Day1)
        ElseIf CNo = "Picture2" Then
            KomaNo = UpKoma(UpKomaP(KomaP))
        End If
    End Sub
    ''' <summary>
    ''' Draws the outer border, the grid lines and the axis headers, and sets CellWidth, CellHeight,
    ''' FixWidth and FixHeight in pixels for the rest of the form.
    ''' </summary>
    Private Sub DrawFrame()
        '枠の表示
        Dim It As Integer, I As Integer, J As Integer, U As Integer
        Dim X As Integer, Y As Integer, X1 As Integer, Y1 As Integer, X2 As Integer, Y2 As Integer, X3 As Integer, S As String
        Dim Col As Integer, Row As Integer
        Dim PC As New System.Drawing.Pen(System.Drawing.ColorTranslator.FromOle(LineColor))
        GraphicsA = Graphics1
        CellWidth = CellL * CharWidth 'セルの幅と高さ
        CellHeight = CellH * CharHeight 'セルの幅と高さ
        FixWidth = FixL * CharWidth 'ピクチャーボックスの幅と高さ
        FixHeight = FixH * CharHeight 'ピクチャーボックスの幅と高さ
        X1 = LineLeft : Y1 = LineTop
        ' The border covers the fixed area plus every drawn column and row, including the partial
        ' ones.
        I = FixWidth + (ColC - ColA + 1) * CellWidth : J = FixHeight + (RowC - RowA + 1) * CellHeight
        X2 = X1 + I : Y2 = Y1 + J
        GraphicsA.DrawRectangle(PC, X1, Y1, I, J)
        ' Slots across: a solid line starts each day at full height, a dashed one the period after
        ' LunchP, a dotted one every other period; the last two leave the date row unbroken.
        If DHYokoF Then
            X = X1 + FixWidth 'X座標開始位置
            For Col = ColA To ColC
                Row = HourP(Col)
                If Row = 1 Then
                    PC.DashStyle = Drawing2D.DashStyle.Solid
                    GraphicsA.DrawLine(PC, X, Y1, X, Y2)
                ElseIf Row = LunchP + 1 Then
                    PC.DashStyle = Drawing2D.DashStyle.Dash
                    GraphicsA.DrawLine(PC, X, Y1 + CharHeight, X, Y2)
                Else
                    PC.DashStyle = Drawing2D.DashStyle.Dot
                    GraphicsA.DrawLine(PC, X, Y1 + CharHeight, X, Y2)
                End If
                X = X + CellWidth
            Next Col
            PC.DashStyle = Drawing2D.DashStyle.Solid
            Y = Y1 + CharHeight
            GraphicsA.DrawLine(PC, X1 + FixWidth, Y, X2, Y)
            Y = Y1 + FixHeight
            For Row = RowA To RowC
                GraphicsA.DrawLine(PC, X1, Y, X2, Y)
                Y = Y + CellHeight
            Next Row
            X = FixL + 1
            For Col = ColA To ColC
                If HourP(Col) = 1 Then
                    PrintD(X, 0, TitleColor, MakeDate(DayP(Col)))
                End If
                PrintD(X, 1, TitleColor, HourName(HourP(Col)))
                X = X + CellL
            Next Col
            Y = FixH
            For Row = RowA To RowC
                PrintD(1, Y, TitleColor, UStr(CName(CNo(Row)), LenK))
                Y = Y + CellH
            Next Row
        Else
            X3 = 3 * CharWidth
            X = X1 + X3
            PC.DashStyle = Drawing2D.DashStyle.Solid
            GraphicsA.DrawLine(PC, X, Y1 + FixHeight, X, Y2)
            X = X1 + FixWidth
            For Col = ColA To ColC
                GraphicsA.DrawLine(PC, X, Y1, X, Y2)
                X = X + CellWidth
            Next Col
            Y = Y1 + FixHeight
            For Row = RowA To RowC
                U = HourP(Row)
                ' Only the line that starts a day crosses the date column; others begin at X3 so a
                ' day's date block stays undivided.
                If U = 1 Then
                    PC.DashStyle = Drawing2D.DashStyle.Solid
                    GraphicsA.DrawLine(PC, X1, Y, X2, Y)
                ElseIf U = LunchP + 1 Then
                    PC.DashStyle = Drawing2D.DashStyle.Dash
                    GraphicsA.DrawLine(PC, X1 + X3, Y, X2, Y)
                Else
                    PC.DashStyle = Drawing2D.DashStyle.Dot
                    GraphicsA.DrawLine(PC, X1 + X3, Y, X2, Y)
                End If
                Y = Y + CellHeight
            Next Row
            X = FixL + 1
            For Col = ColA To ColC
                PrintD(X, 0, TitleColor, UStr(CName(CNo(Col)), LenK))
                X = X + CellL
            Next Col
            Y = FixH
            For Row = RowA To RowC
                If HourP(Row) = 1 Then
                    S = MakeDateF(DayP(Row))
                    PrintD(1, Y, TitleColor, Mid(S, 1, 2)) '月
                    PrintD(1, Y + 1, TitleColor, "月")
                    PrintD(1, Y + 2, TitleColor, Mid(S, 4, 2)) '日
                    PrintD(1, Y + 3, TitleColor, "日")
                    PrintD(1, Y + 5, TitleColor, Mid(S, 8, 1)) '曜
                End If
                PrintD(4, Y, TitleColor, HourName(HourP(Row)))
                Y = Y + CellH
            Next Row
        End If
        PC.Dispose()
    End Sub
    ''' <summary>
    ''' Draws the strip border and one line before each of UpKomaCols + 1 columns, the extra one for
    ''' the partly visible entry.
    ''' </summary>
    Private Sub DrawFrameK()
        '枠の表示
        Dim I As Integer, U As Integer, X As Integer, X1 As Integer, X2 As Integer, Y1 As Integer, Y2 As Integer
        Dim PC As New System.Drawing.Pen(System.Drawing.ColorTranslator.FromOle(LineColor))
        U = UpKomaCols + 1
        X1 = LineLeft : Y1 = LineTop
        X2 = X1 + (7 + KomaL * U) * CharWidth
        I = 3 * CharHeight
        Y2 = Y1 + I
        GraphicsA.DrawRectangle(PC, X1, Y1, X2 - X1, Y2 - Y1)
        X = X1 + 7 * CharWidth
        For I = 1 To U
            GraphicsA.DrawLine(PC, X, Y1, X, Y2)
            X = X + KomaL * CharWidth
        Next I
        PC.Dispose()
    End Sub
    Private Sub DrawPos(ByVal I As Integer, ByVal J As Integer, ByVal Color1 As Integer)
        '現在位置のカーソルを表示する
        Dim U As Integer, K As Integer, X1 As Integer, Y1 As Integer, Col As Integer, Row As Integer
        Dim W As Integer, H As Integer
        Dim PC As New System.Drawing.Pen(System.Drawing.ColorTranslator.FromOle(Color1))
        If ColP < ColA Or ColP > ColC Then Exit Sub
        If RowP < RowA Or RowP > RowC Then Exit Sub
        Col = I - ColA : Row = J - RowA
        X1 = LineLeft + FixWidth + Col * CellWidth + 1
        Y1 = LineTop + FixHeight + Row * CellHeight + 1
        W = CellWidth - 2 : H = CellHeight - 2
        ' The cursor is drawn into the bitmap so it survives the next Paint, and onto the screen
        ' so it appears at once. GraphicsA is left pointing at the bitmap.
        GraphicsA = Graphics1
        GraphicsA.DrawRectangle(PC, X1, Y1, W, H)
        ' Drawing with the background color erases an earlier cursor the same way.
        Using G As Graphics = Picture1.CreateGraphics
            G.DrawRectangle(PC, X1, Y1, W, H)
        End Using
        PC.Dispose()
    End Sub
    ''' <summary>
    ''' Converts pixels in Picture1 to absolute column and row; callers ignore any result below 1.
    ''' </summary>
    Private Sub GetPos(ByVal X As Integer, ByVal Y As Integer, ByRef I As Integer, ByRef J As Integer)
        '位置計算
        Dim Col1 As Integer, Row1 As Integer
        Col1 = X - LineLeft - CharWidth * FixL : Row1 = Y - LineTop - CharHeight * FixH
        If Col1 < 0 Then
            I = 0
        Else
            I = Col1 \ CellWidth + ColA
            If I > ColN Then I = 0
        End If
        If Row1 < 0 Then
            ' e.g. CharHeight 16, FixH 2, LineTop 0: Y 20 gives -12, inside one line above the
            ' data, so only J is 0; Y 5 gives -27 and both are 0.
            If Row1 < 0 - CharHeight Then I = 0 : J = 0 Else J = 0
        Else
            J = Row1 \ CellHeight + RowA
            If J > RowN Then I = 0 : J = 0
        End If
    End Sub
    ''' <summary>
    ''' Moves one column; stepping past ColB scrolls by one, and the scroll value change redraws
    ''' through HScroll1_ValueChanged, which reads ColA back.
    ''' </summary>
    Private Sub PRight(ByRef ColP As Integer, ByRef RowP As Integer)
        'カーソルを右へ
        If ColP < ColN Then
            ColP = ColP + 1 'コマの位置を移動
            If ColP > ColB Then
                ColA = ColA + 1
                HScroll1.Value = ColA
            End If
        End If
    End Sub
    Private Sub PLeft(ByRef ColP As Integer, ByRef RowP As Integer)
        'カーソルを左へ
        If ColP > 1 Then
            ColP = ColP - 1 'コマの位置を移動
            If ColP < ColA Then
                ColA = ColA - 1
                HScroll1.Value = ColA
            End If
        End If
    End Sub
    Private Sub PDown(ByRef ColP As Integer, ByRef RowP As Integer)
        'カーソルを下へ
        If RowP < RowN Then
            RowP = RowP + 1 'コマの位置を移動
            If RowP > RowB Then
                RowA = RowA + 1
                VScroll1.Value = RowA
            End If
        End If
    End Sub
    Private Sub PUp(ByRef ColP As Integer, ByRef RowP As Integer)
        'カーソルを上へ
        If RowP > 1 Then
            RowP = RowP - 1
            If RowP < RowA Then
                RowA = RowA - 1
                VScroll1.Value = RowA
            End If
        End If
    End Sub
    '上段の表示
    Private Sub DrawPosK(ByVal R As Integer, ByVal Color1 As Integer)
        '現在位置のカーソルを表示する
        Dim H As Integer, W As Integer, X1 As Integer, Y1 As Integer, I As Integer
        ' Same pattern as DrawPos for the strip, without a visibility check; the cursor ring is
        ' inset 1 pixel inside the entry column.
        Dim PC As New System.Drawing.Pen(System.Drawing.ColorTranslator.FromOle(Color1))
        I = R - KomaA
        X1 = LineLeft + (7 + I * KomaL) * CharWidth + 1
        Y1 = LineTop + 1
        W = KomaL * CharWidth - 2 : H = 3 * CharHeight - 2
        GraphicsA = Graphics2
        GraphicsA.DrawRectangle(PC, X1, Y1, W, H)
        Using G As Graphics = Picture2.CreateGraphics
            G.DrawRectangle(PC, X1, Y1, W, H)
        End Using
        PC.Dispose()
    End Sub
    ''' <summary>
    ''' Uses CellWidth, which equals KomaL characters because CellL is set from KomaL; the KomaA
    ''' argument is the field passed by callers.
    ''' </summary>
    Private Sub GetPosK(ByVal X As Integer, ByVal KomaA As Integer, ByRef K1 As Integer)
        '位置計算
        Dim I As Integer
        I = X - LineLeft - CharWidth * 7
        If I < 0 Then
            K1 = 0
        Else
            K1 = I \ CellWidth + KomaA
            If K1 > KomaN Then K1 = 0
        End If
    End Sub
    ''' <summary>
    ''' Moves one entry and scrolls by one when the cursor passes the edge of the view.
    ''' </summary>
    Private Sub KRight()
        'コマの位置を移動
        If KomaP < KomaN Then
            KomaP = KomaP + 1
            If KomaP > KomaB Then
                KomaA = KomaA + 1
                VScroll2.Value = KomaA
            End If
        End If
    End Sub
    Private Sub KLeft()
        'コマの位置を移動
        If KomaP > 1 Then
            KomaP = KomaP - 1
            If KomaP < KomaA Then
                KomaA = KomaA - 1
                VScroll2.Value = KomaA
            End If
        End If
    End Sub
    ''' <summary>
    ''' Pages by a full view and clamps to the last reachable scroll value; e.g. 25 entries, 8
    ''' visible: KomaA goes 1, 9, 17, then 18. KomaP follows through DisplayUpTable.
    ''' </summary>
    Private Sub KDown()
        'コマの位置を移動
        If KomaB < KomaN Then
            KomaA = KomaA + UpKomaCols
            If KomaA > Me.VScroll2.Maximum - UpKomaCols + 1 Then KomaA = Me.VScroll2.Maximum - UpKomaCols + 1
            VScroll2.Value = KomaA
        End If
    End Sub
    ''' <summary>
    ''' Pages back by a full view, stopping at 1.
    ''' </summary>
    Private Sub KUp()
        'コマの位置を移動
        If KomaA > 1 Then
            KomaA = KomaA - UpKomaCols
            If KomaA < 1 Then KomaA = 1
            VScroll2.Value = KomaA
        End If
    End Sub
    ''' <summary>
    ''' Paint only copies the bitmap, so anything drawn into it shows after the next Refresh or
    ''' repaint.
    ''' </summary>
    Private Sub Picture1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture1.Paint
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
