' Shows the timetable as a scrollable grid of teachers against day-and-period slots in Picture1,
' and a strip of UpKoma entries in Picture2. Mouse, wheel and key input on either view becomes the
' edits run by MenuModify. Each view is drawn into an off-screen bitmap through the shared
' GraphicsA, and the Paint handlers only copy that bitmap onto the control. RefreshForm sizes the
' controls, works out how many cells fit, recreates both bitmaps and redraws through DisplayTable
' and SetUpKoma. After that the scroll-bar values decide the first visible column, row and strip
' entry, because every ValueChanged handler redraws from them. The cursors ColP/RowP and KomaP,
' and the focus flag PicPos, are shared by the drawing, hit-testing and menu code.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Friend Class FormModifyMT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' True only between the end of the Load handler and the first FormClosed. Resize skips
    ''' RefreshForm while it is False, and FormClosed saves the form only when it is True.
    ''' </summary>
    Public LoadF As Boolean
    ''' <summary>
    ''' Grid indexes for each axis: P is the cursor cell, A the first visible cell, B the last fully
    ''' visible one, C the last one drawn (B plus a partly visible one when more remain), ND how
    ''' many fit on a page, and N the total count.
    ''' </summary>
    Dim RowP, ColP, ColB, ColND, ColN, ColA, ColC, RowB, RowND, RowN, RowA, RowC As Integer
    ''' <summary>
    ''' Sizes ending in L or H are counted in characters. FixWidth, CellWidth, FixHeight and
    ''' CellHeight are the same sizes in pixels, and DrawFrame fills them in.
    ''' </summary>
    Dim DataL, DataH, FixL, CellL, CellH, FixH, FixWidth, CellWidth, CellHeight, FixHeight As Integer
    ''' <summary>
    ''' UpKomaCols is the number of strip entries that fit on a page. PicPos is 1 or 2 while
    ''' Picture1 or Picture2 has focus and 0 otherwise. KomaA, KomaB and KomaC bound the visible
    ''' strip entries the way ColA/ColB/ColC do for the grid, KomaN is their total, and KomaP is the
    ''' strip cursor.
    ''' </summary>
    Dim UpKomaCols, PicPos, KomaA, KomaB, KomaC, KomaN, KomaP As Integer
    Dim DragF1 As Boolean       '教師のドラッグ中
    Dim DragF2 As Boolean       '講座のドラッグ中
    ''' <summary>
    ''' Total number of slots over all days, so the length of the slot axis of the grid.
    ''' </summary>
    Dim NDH As Integer
    ''' <summary>
    ''' Map a slot index (1 to NDH) back to its day and its period within that day. Slots 1 to 300
    ''' fit, so the sum of DayHour over all days must stay within 300.
    ''' </summary>
    Dim DayP(300), HourP(300) As Integer
    ''' <summary>
    ''' These 1 by 1 bitmaps only exist so that the Paint handlers and the first Dispose calls in
    ''' RefreshForm have an object to work on. RefreshForm replaces them with full-size bitmaps.
    ''' </summary>
    Dim Bitmap1 As New System.Drawing.Bitmap(1, 1)
    Dim Bitmap2 As New System.Drawing.Bitmap(1, 1)
    Dim Graphics1 As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Bitmap1)
    Dim Graphics2 As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Bitmap2)
    '*********************************************************************************
    'フォームの初期処理
    '　引　数 : eventSender As System.Object
    '　　　　　　イベントを起こしたオブジェクト
    '　　　　　eventArgs As System.EventArgs
    '　　　　　　イベントデータ
    '　機　能 : フォームのロード処理
    '*********************************************************************************
    Private Sub FormModifyMT_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim I, J As Integer

        ' Restores the form's stored placement. The FormClosed handler saves it again with
        ' SaveForm.
        LoadForm(Me, Nothing)
        ' Held False while the slot maps are built and the first RefreshForm runs, so that any
        ' Resize raised meanwhile does not redraw with half-built state.
        LoadF = False
        NDH = 0
        ' Numbers the slots day by day. For example, with NDay 2 and DayHour 3 and 2, slots 1 to 5
        ' get days 1,1,1,2,2 and periods 1,2,3,1,2.
        For I = 1 To NDay
            For J = 1 To DayHour(I)
                NDH = NDH + 1
                DayP(NDH) = I
                HourP(NDH) = J
            Next J
        Next I
        ' Both the cursor and the first visible cell start at the top-left corner of the grid.
        ColP = 1
        RowP = 1
        ColA = 1
        RowA = 1
        Call RefreshForm()
        Picture1.Select()
        LoadF = True
    End Sub
    '*********************************************************************************
    'フォームアクティブ時処理
    '　引　数 : eventSender As System.Object
    '　　　　　　イベントを起こしたオブジェクト
    '　　　　　eventArgs As System.EventArgs
    '　　　　　　イベントデータ
    '　機　能 : フォームがアクティブになるとき発生する
    '*********************************************************************************
    Private Sub FormModifyMT_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        ' Uses the same number 4 that is stored in ActiveFormModifyNo while this form is active.
        ' Deactivate clears it to 0.
        Call SetFormOrder(4)
        Picture1.Select()
        ActiveFormModifyNo = 4
    End Sub
    '*********************************************************************************
    'フォーム非アクティブ時処理
    '　引　数 : sender As Object
    '　　　　　　イベントを起こしたオブジェクト
    '　　　　　e As System.EventArgs
    '　　　　　　イベントデータ
    '　機　能 : フォームが非アクティブになるとき発生する
    '*********************************************************************************
    Private Sub FormModifyMT_Deactivate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        ActiveFormModifyNo = 0
    End Sub
    '*********************************************************************************
    'フォームのリサイズ
    '　引　数 : eventSender As System.Object
    '　　　　　　イベントを起こしたオブジェクト
    '　　　　　eventArgs As System.EventArgs
    '　　　　　　イベントデータ
    '　機　能 : フォームサイズが変更された時に発生する
    '*********************************************************************************
    Private Sub FormModifyMT_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        ' Resize can fire before Load finishes, and at that point the slot maps and cell sizes are
        ' not ready yet.
        If LoadF = True Then
            Call RefreshForm()
        End If
    End Sub
    '*********************************************************************************
    'フォームの再表示
    '　引　数 : 
    '　機　能 : フォームを再表示する
    '*********************************************************************************
    Sub RefreshForm()
        ' Orientation switch. When DHYokoF is True, slots run across and teachers run down, with a
        ' header of two text rows (date and period) and a name column LenT + 1 wide. Otherwise
        ' teachers run across and slots run down, with a six-character date-and-period column and
        ' a single header row of teacher names.
        If DHYokoF = True Then
            ColN = NDH
            RowN = NT
            FixL = LenT + 1
            FixH = 2
        Else
            ColN = NT
            RowN = NDH
            FixL = 6
            FixH = 1
        End If
        ' When DHChangeF is set, the cursor and both scroll bars go back to the first cell,
        ' because the old indexes may belong to the other orientation.
        If DHChangeF = True Then
            ColP = 1
            RowP = 1
            ColA = 1
            RowA = 1
            HScroll1.Value = 1
            VScroll1.Value = 1
        End If
        ' Each grid cell is KomaL characters wide and two text rows high: a name line and a class
        ' line.
        DataL = KomaL
        DataH = 2
        CellL = DataL
        CellH = DataH

        With Me.Picture1
            .Width = Me.ClientRectangle.Width - VScroll1.Width
            ' Leaves room below Picture1 for HScroll1 and for Picture2, which is three text rows
            ' plus 5 pixels high.
            .Height = Me.ClientRectangle.Height - HScroll1.Height - 3 * CharHeight - 5
        End With
        With Me.VScroll1
            .Top = Picture1.Top
            .Left = Picture1.Left + Picture1.Width
            .Height = Picture1.Height
        End With
        With Me.HScroll1
            .Left = Picture1.Left
            .Top = Picture1.Top + Picture1.Height
            .Width = Picture1.Width
        End With
        With Me.Picture2
            ' Picture2 sits directly under HScroll1 and takes the full width of Picture1. VScroll2
            ' sits beside it and pages through the strip.
            .Top = HScroll1.Top + HScroll1.Height
            .Width = Picture1.Width
            .Height = 3 * CharHeight + 5
        End With
        With Me.VScroll2
            .Top = Picture2.Top
            .Left = VScroll1.Left
            .Height = Picture2.Height
        End With
        ' Whole cells that fit after the fixed header. For example, a 600-pixel client with
        ' CharWidth 6 is 100 characters; subtracting FixL 6 and dividing by KomaL 8 gives 11
        ' columns. A floor of 1 keeps the paging arithmetic from reaching zero.
        ColND = (Picture1.ClientRectangle.Width \ CharWidth - FixL) \ CellL            '１ページの列数
        If ColND < 1 Then ColND = 1
        ' For example, a 400-pixel client with CharHeight 12 is 33 text rows; subtracting FixH 1
        ' leaves 32, and dividing by the cell height of 2 gives 16 rows.
        RowND = (Picture1.ClientRectangle.Height \ CharHeight - FixH) \ CellH        '１ページの行数
        If RowND < 1 Then RowND = 1
        ' The strip reserves seven characters for its label column, the same width DrawFrameK and
        ' DisplayUpKoma use.
        UpKomaCols = (Picture1.ClientRectangle.Width \ CharWidth - 7) \ CellL        '上部テーブルの１ページの科目数
        If UpKomaCols < 1 Then UpKomaCols = 1
        ' Room is left for ColND + 1 cells so the partly visible column ColC fits. For example,
        ' FixL 6, KomaL 8, ColND 11 and CharWidth 6 give (6 + 96) * 6 + 5 = 617 px.
        Graphics1.Dispose()
        ' The previous drawing surfaces are released before the bitmaps are recreated at the new
        ' page size.
        Graphics2.Dispose()
        Bitmap1.Dispose()
        Bitmap2.Dispose()
        Bitmap1 = New System.Drawing.Bitmap((FixL + KomaL * (ColND + 1)) * CharWidth + 5, (1 + 2 * (RowND + 1)) * CharHeight + 5)
        ' The strip bitmap holds the seven-character label column plus one slot more than
        ' UpKomaCols, so a partly visible entry fits, and it is three text rows high.
        Bitmap2 = New System.Drawing.Bitmap((7 + KomaL * (UpKomaCols + 1)) * CharWidth + 5, 3 * CharHeight + 5)
        Graphics1 = System.Drawing.Graphics.FromImage(Bitmap1)
        Graphics2 = System.Drawing.Graphics.FromImage(Bitmap2)

            ' A scroll bar can only reach Maximum - LargeChange + 1. With ColN 20 and ColND 8, the
            ' last reachable value is 13, which shows columns 13 to 20. When everything fits on
            ' one page, Maximum 1 keeps the bar at its first value.
            If ColN < ColND Then
                HScroll1.Maximum = 1
            Else
                HScroll1.Maximum = ColN
            End If
            If RowN < RowND Then
                VScroll1.Maximum = 1
            Else
                VScroll1.Maximum = RowN
            End If
            ' One page click moves the view by exactly one page of cells.
            HScroll1.LargeChange = ColND
            VScroll1.LargeChange = RowND
            VScroll2.LargeChange = UpKomaCols

            ' The grid is drawn before the strip. SetUpKoma may redraw the strip by itself or
            ' through VScroll2's ValueChanged.
            Call DisplayTable()     '教師のデータ表示
            Call SetUpKoma()
    End Sub
    '*********************************************************************************
    'KeyDownイベント(FormModifyT)
    '　引　数 : Sender : イベントの発生源
    '　　　　　KeyCode : キーコード
    '　機　能 : 押されたキーによって処理を分岐
    '*********************************************************************************
    Private Sub FormModifyT_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Integer = eventArgs.KeyCode

        ' F1 opens the help topic for this view in the application's help file, using the main
        ' form as owner.
        If KeyCode = System.Windows.Forms.Keys.F1 Then
            Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, "教師一覧表の表示.htm")
        End If
    End Sub
    '*********************************************************************************
    'フォームの消去
    '　引　数 : eventSender As System.Object
    '　　　　　　イベントを起こしたオブジェクト
    '　　　　　eventArgs As System.Windows.Forms.FormClosedEventArgs
    '　　　　　　イベントデータ
    '　機　能 : ファイナライズ前
    '*********************************************************************************
    Private Sub FormModifyMT_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Mono closes at exit also an MDI child never shown, which holds no place to keep.
        If Not LoadF Then Exit Sub
        ' A form that never loaded has nothing to save. Clearing LoadF also stops a second
        ' FormClosed from saving again.
        SaveForm(Me, Nothing)
        LoadF = False
    End Sub
    '*********************************************************************************
    'picture1がクリック
    '　引　数 : sender As System.Object
    '　　　　　　イベントを起こしたオブジェクト
    '　　　　　e As System.EventArgs
    '　　　　　　イベントデータ
    '　機　能 : クリックされた時の処理
    '*********************************************************************************
    Private Sub Picture1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Picture1.Click, Picture2.Click
        ' A click on either picture asks the main form to repeat its last menu action.
        FormMain.MenuRepeat()
    End Sub
    '*********************************************************************************
    'スクロールバーのインデックスが変化した
    '　引　数 : sender As System.Object
    '　　　　　　イベントを起こしたオブジェクト
    '　　　　　e As System.EventArgs
    '　　　　　　イベントデータ
    '　機　能 : スクロールバーの値が変化した時の処理
    '*********************************************************************************
    Private Sub VScroll1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VScroll1.ValueChanged
        If Not IsHandleCreated Then Exit Sub ' Mono raises ValueChanged when InitializeComponent sets Minimum
        ' DisplayTable reads the new value back into ColA/RowA, so the value is the only thing
        ' needed to scroll the grid.
        Call DisplayTable()
    End Sub
    '*********************************************************************************
    'スクロールバーのインデックスが変化した
    '　引　数 : sender As System.Object
    '　　　　　　イベントを起こしたオブジェクト
    '　　　　　e As System.EventArgs
    '　　　　　　イベントデータ
    '　機　能 : スクロールバーの値が変化した時の処理
    '*********************************************************************************
    Private Sub HScroll1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HScroll1.ValueChanged
        If Not IsHandleCreated Then Exit Sub ' Mono raises ValueChanged when InitializeComponent sets Minimum
        Call DisplayTable()
    End Sub
    '*********************************************************************************
    'スクロールバーのインデックスが変化した
    '　引　数 : sender As System.Object
    '　　　　　　イベントを起こしたオブジェクト
    '　　　　　e As System.EventArgs
    '　　　　　　イベントデータ
    '　機　能 : スクロールバーの値が変化した時の処理
    '*********************************************************************************
    Private Sub VScroll2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VScroll2.ValueChanged
        If Not IsHandleCreated Then Exit Sub ' Mono raises ValueChanged when InitializeComponent sets Minimum
        ' DisplayUpTable takes KomaA from VScroll2.Value and pulls KomaP back into the visible
        ' range.
        Call DisplayUpTable()
    End Sub
    '*********************************************************************************
    'GotFocus(Picture1)
    '　引　数 : sender As System.Object
    '　　　　　　イベントを起こしたオブジェクト
    '　　　　　e As System.EventArgs
    '　　　　　　イベントデータ
    '　機　能 : フォーカスが当たった時に発生する
    '*********************************************************************************
    Private Sub Picture1_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Picture1.GotFocus
        ' The cursor is drawn only while the picture has focus. PicPos tells DisplayTable and
        ' DisplayUpTable whether to draw it again after a redraw.
        PicPos = 1
        Call DrawPos(ColP, RowP, PosColor)
        ActivePictureNo = 1
    End Sub
    '*********************************************************************************
    'GotFocus(Picture2)
    '　引　数 : sender As System.Object
    '　　　　　　イベントを起こしたオブジェクト
    '　　　　　e As System.EventArgs
    '　　　　　　イベントデータ
    '　機　能 : フォーカスが当たった時に発生する
    '*********************************************************************************
    Private Sub Picture2_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Picture2.GotFocus
        PicPos = 2
        Call DrawPosK(KomaP, PosColor)
        ActivePictureNo = 2
    End Sub
    '*********************************************************************************
    'LostFocus(Picture1)
    '　引　数 : sender As System.Object
    '　　　　　　イベントを起こしたオブジェクト
    '　　　　　e As System.EventArgs
    '　　　　　　イベントデータ
    '　機　能 : フォーカスを失った時に発生する
    '*********************************************************************************
    Private Sub Picture1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Picture1.LostFocus
        ' Drawing the cursor rectangle in the background colour erases it from both the bitmap and
        ' the control.
        PicPos = 0
        Call DrawPos(ColP, RowP, PicBackColor)
        ActivePictureNo = 0
    End Sub
    '*********************************************************************************
    'LostFocus(Picture2)
    '　引　数 : sender As System.Object
    '　　　　　　イベントを起こしたオブジェクト
    '　　　　　e As System.EventArgs
    '　　　　　　イベントデータ
    '　機　能 : フォーカスを失った時に発生する
    '*********************************************************************************
    Private Sub Picture2_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Picture2.LostFocus
        PicPos = 0
        Call DrawPosK(KomaP, PicBackColor)
        ActivePictureNo = 0
    End Sub
    '*********************************************************************************
    'MouseWheel(Picture1)
    '　引　数 : sender As System.Object
    '　　　　　　イベントを起こしたオブジェクト
    '　　　　　e As System.Windows.Forms.MouseEventArgs
    '　　　　　　イベントデータ
    '　機　能 : マウスのホイールを回転し、ポインタがコントロール上にある時に発生する
    '*********************************************************************************
    Private Sub Picture1_MouseWheel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseWheel
        Dim X As Integer

        ' Moves the view one row per wheel notch. The upper limit mirrors the scroll bar's last
        ' reachable value, Maximum - RowND + 1, and the lower limit is Minimum.
        X = VScroll1.Value
        If e.Delta < 0 Then
            If X < VScroll1.Maximum - RowND + 1 Then
                X = X + 1
            End If
        Else
            If X > VScroll1.Minimum Then
                X = X - 1
            End If
        End If
        VScroll1.Value = X
    End Sub
    '*********************************************************************************
    'MouseWheel(Picture2)
    '　引　数 : sender As System.Object
    '　　　　　　イベントを起こしたオブジェクト
    '　　　　　e As System.Windows.Forms.MouseEventArgs
    '　　　　　　イベントデータ
    '　機　能 : マウスのホイールを回転し、ポインタがコントロール上にある時に発生する
    '*********************************************************************************
    Private Sub Picture2_MouseWheel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture2.MouseWheel
        Dim X As Integer

        ' Same one-step wheel scrolling for the strip, limited by UpKomaCols instead of RowND.
        X = VScroll2.Value
        If e.Delta < 0 Then
            If X < VScroll2.Maximum - UpKomaCols + 1 Then
                X = X + 1
            End If
        Else
            If X > VScroll2.Minimum Then
                X = X - 1
            End If
        End If
        VScroll2.Value = X
    End Sub
    '*********************************************************************************
    'PreviewKeyDown(Picture1)
    '　引　数 : sender As System.Object
    '　　　　　　イベントを起こしたオブジェクト
    '　　　　　e As System.Windows.Forms.PreviewKeyDownEventArgs
    '　　　　　　イベントデータ
    '　機　能 : キーが押されたときに発生するイベント（Picture1）
    '*********************************************************************************
    Private Sub Picture1_PreviewKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Picture1.PreviewKeyDown
        Dim KeyCode As Integer = e.KeyCode
        Dim ArrowF As Boolean

        Select Case KeyCode
            Case System.Windows.Forms.Keys.Up, System.Windows.Forms.Keys.Down, System.Windows.Forms.Keys.Left, System.Windows.Forms.Keys.Right
                ArrowF = True
            Case Else
                ArrowF = False
        End Select

        '矢印キーの処理
        If ArrowF Then
            ' The old cursor is erased first, because the move routines may scroll, and scrolling
            ' redraws the grid through ValueChanged.
            Call DrawPos(ColP, RowP, PicBackColor)
            Select Case KeyCode
                Case System.Windows.Forms.Keys.Up
                    ' The fields are passed ByRef, so the move routines update the real cursor.
                    Call PUp(ColP, RowP)
                Case System.Windows.Forms.Keys.Down
                    Call PDown(ColP, RowP)
                Case System.Windows.Forms.Keys.Left
                    Call PLeft(ColP, RowP)
                Case System.Windows.Forms.Keys.Right
                    Call PRight(ColP, RowP)
            End Select
            Call DrawPos(ColP, RowP, PosColor)
            ' Marking arrows and Tab as input keys makes them reach this control instead of moving
            ' focus between controls.
            e.IsInputKey = True
        ElseIf KeyCode = 9 Then
            If KomaN > 0 Then Picture2.Select()
            e.IsInputKey = True
        End If
    End Sub
    '*********************************************************************************
    'PreviewKeyDown(Picture2)
    '　引　数 : sender As System.Object
    '　　　　　　イベントを起こしたオブジェクト
    '　　　　　e As System.Windows.Forms.PreviewKeyDownEventArgs
    '　　　　　　イベントデータ
    '　機　能 : キーが押されたときに発生するイベント（Picture2）
    '*********************************************************************************
    Private Sub Picture2_PreviewKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Picture2.PreviewKeyDown
        Dim KeyCode As Integer = e.KeyCode
        Dim ArrowF As Boolean

        Select Case KeyCode
            Case System.Windows.Forms.Keys.Up, System.Windows.Forms.Keys.Down, System.Windows.Forms.Keys.Left, System.Windows.Forms.Keys.Right
                ArrowF = True
            Case Else
                ArrowF = False
        End Select

        '矢印キーの処理
        If ArrowF Then
            ' Arrow keys in the strip: Left and Right move the cursor by one entry, while Up and
            ' Down page the view without moving KomaP directly.
            Call DrawPosK(KomaP, PicBackColor)
            Select Case KeyCode
                Case System.Windows.Forms.Keys.Up
                    Call KUp()
                Case System.Windows.Forms.Keys.Down
                    Call KDown()
                Case System.Windows.Forms.Keys.Left
                    Call KLeft()
                Case System.Windows.Forms.Keys.Right
                    Call KRight()
            End Select
            Call DrawPosK(KomaP, PosColor)
            e.IsInputKey = True
        ElseIf KeyCode = 9 Then
            ' Tab from the strip always returns focus to the grid.
            Picture1.Select()
            e.IsInputKey = True
        End If
    End Sub
    '*********************************************************************************
    'MouseDown(Picture1)
    '　引　数 : eventSender As System.Object
    '　　　　　　イベントを起こしたオブジェクト
    '　　　　　eventArgs As System.Windows.Forms.MouseEventArgs
    '　　　　　　イベントデータ
    '　機　能 : マウスボタンが押された時に生じる
    '*********************************************************************************
    Private Sub Picture1_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseDown
        Dim X As Integer = eventArgs.X
        Dim Y As Integer = eventArgs.Y
        Dim Button As System.Windows.Forms.MouseButtons = eventArgs.Button
        Dim J1, J2, J5, T As Integer

        If Button = System.Windows.Forms.MouseButtons.Left Then
            ' Clicks on the header, the name column or past the last cell give 0 for a coordinate
            ' and are ignored.
            Call GetPos(X, Y, J1, J2)
            If J1 < 1 Or J2 < 1 Then Exit Sub
            ' Activates the form and focuses Picture1 before moving the cursor, so that the
            ' GotFocus drawing and the new cursor agree.
            Activate()
            Picture1.Select()
            Call DrawPos(ColP, RowP, PicBackColor)
            ColP = J1
            RowP = J2
            Call DrawPos(ColP, RowP, PosColor)
            ' A drag only starts from a cell whose value is from 1 to 9999, the band the menus
            ' treat as movable. Fixed, semi-fixed and empty cells cannot be dragged.
            T = GetTTable(ColP, RowP, J5)
            If T > 0 And T < 10000 Then
                DragF1 = True
            End If
        ElseIf Button = System.Windows.Forms.MouseButtons.Right Then
            Call GetPos(X, Y, J1, J2)
            If J1 < 1 Or J2 < 1 Then Exit Sub
            Call Activate()
            Picture1.Select()
            Call DrawPos(ColP, RowP, PicBackColor)
            ColP = J1
            RowP = J2
            Call DrawPos(ColP, RowP, PosColor)
            ' The popup items are chosen for the newly selected cell before the shared context
            ' menu is shown at the click point.
            Call PopUpMenuT()
            FormMain.ContextMenuStripM.Show(Picture1, New System.Drawing.Point(X, Y))
        End If
    End Sub
    '*********************************************************************************
    'MouseUp(Picture1)
    '　引　数 : eventSender As System.Object
    '　　　　　　イベントを起こしたオブジェクト
    '　　　　　eventArgs As System.Windows.Forms.MouseEventArgs
    '　　　　　　イベントデータ
    '　機　能 : マウスボタンが離された時に生じる
    '*********************************************************************************
    Private Sub Picture1_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseUp
        Dim X As Integer = eventArgs.X
        Dim Y As Integer = eventArgs.Y
        Dim J1, J2 As Integer

        ' The drop is handled only when the press started a drag. ColP/RowP still hold the cell
        ' where the drag began.
        If DragF1 = True Then
            DragF1 = False
            ' Releasing inside the grid on another cell runs the move (index 1). Releasing on the
            ' start cell does nothing. Releasing outside the picture runs index 3, the removal
            ' through FormModifyT.UpT.
            If X >= 0 And X <= Picture1.ClientRectangle.Width And Y >= 0 And Y <= Picture1.ClientRectangle.Height Then
                Call GetPos(X, Y, J1, J2)
                If ColP = J1 And RowP = J2 Then
                    Exit Sub
                Else
                    Call MenuModify(1)
                End If
            Else
                Call MenuModify(3)
            End If
        End If
    End Sub
    '*********************************************************************************
    'MouseDown(Picture2)
    '　引　数 : eventSender As System.Object
    '　　　　　　イベントを起こしたオブジェクト
    '　　　　　eventArgs As System.Windows.Forms.MouseEventArgs
    '　　　　　　イベントデータ
    '　機　能 : マウスボタンが押された時に生じる
    '*********************************************************************************
    Private Sub Picture2_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture2.MouseDown
        Dim X As Integer = eventArgs.X
        Dim Y As Integer = eventArgs.Y
        Dim Button As System.Windows.Forms.MouseButtons = eventArgs.Button
        Dim K1 As Integer

        If Button = System.Windows.Forms.MouseButtons.Left Then
            ' Hit-tests against the first visible entry KomaA. A result of 0 means the label
            ' column or a slot past the last entry.
            Call GetPosK(X, KomaA, K1)
            If K1 < 1 Then Exit Sub
            Call Activate()
            Picture2.Select()
            Call DrawPosK(KomaP, PicBackColor)
            KomaP = K1
            Call DrawPosK(KomaP, PosColor)
            ' Every left press on a valid strip entry arms a drag. MouseUp decides whether it ends
            ' over the grid.
            DragF2 = True
        ElseIf Button = System.Windows.Forms.MouseButtons.Right Then
            ' The right-click menu for the strip is offered only while SettingNo is 0.
            If SettingNo = 0 Then
                Call GetPosK(X, KomaA, K1)
                If K1 < 1 Then Exit Sub
                Call Activate()
                Picture2.Select()
                Call DrawPosK(KomaP, PicBackColor)
                KomaP = K1
                Call DrawPosK(KomaP, PosColor)
                Call PopUpMenuK()
                FormMain.ContextMenuStripM.Show(Picture2, New System.Drawing.Point(X, Y))
            End If
        End If
    End Sub
    '*********************************************************************************
    'MouseUp(Picture2)
    '　引　数 : eventSender As System.Object
    '　　　　　　イベントを起こしたオブジェクト
    '　　　　　eventArgs As System.Windows.Forms.MouseEventArgs
    '　　　　　　イベントデータ
    '　機　能 : マウスボタンが離された時に生じる
    '*********************************************************************************
    Private Sub Picture2_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture2.MouseUp
        Dim X As Single = eventArgs.X
        Dim Y0 As Single = eventArgs.Y
        Dim Y As Single

        If DragF2 Then
            DragF2 = False
            ' Moves the release point from Picture2's coordinates to Picture1's by adding the
            ' difference in Top, because both controls sit on the form. For example, Picture1.Top
            ' 0 and Picture2.Top 400 turn a release at Y0 = -100 into Y = 300 inside the grid.
            Y = Y0 + Picture2.Top - Picture1.Top
            If X >= 0 And X <= Picture1.ClientRectangle.Width And Y >= 0 And Y <= Picture1.ClientRectangle.Height Then
                ' A drop on the grid runs index 15, which places the selected strip entry through
                ' HDown.
                Call MenuModify(15)
            End If
        End If
    End Sub
    '*********************************************************************************
    '教師移動の有無を取得する
    '　引　数 : ColP,RowP：表のセルの座標
    '　戻り値 : －
    '　機　能 : マウスボタンが押された時に生じる
    '*********************************************************************************
    Sub SetMenuMove()
        Dim T1, D1, H1, M1, T0 As Integer

        ' Reads the cell under the cursor, its teacher, day and period, and the TKTable value for
        ' the same place. The menus depend on both values.
        T0 = GetTTable(ColP, RowP, T1, D1, H1)
        M1 = TKTable(T1, D1, H1)
        With FormMain
            .mnuFix.Text = "固定(&F)"
            .mnuFlex.Text = "半固定(&Q)"
            .mnuSuppress.Text = "禁止(&P)"
            .mnuFuzai.Text = "不在(&O)"
            .mnuKantoku.Text = "監督(&K)"
            ' Cells with a TKTable value of 0 or 1 get the teacher menu items chosen by value
            ' band. Any other value gets only the item that undoes the supervision.
            Select Case M1
                Case 0, 1       '教師移動
                    Select Case T0
                        ' Select Case takes the first matching branch, so the bands are tested
                        ' from the top down. 25000 matches only the Is > 20000 branch, and values
                        ' below -1 match none.
                        Case Is > 30000
                            ' Exit Sub leaves the whole routine, so cells above 30000 also skip
                            ' the copy, scrap and data items and leave PictureNo unchanged.
                            Exit Sub
                        Case Is > 20000     'この教師は固定
                            .mnuFix.Text = "固定解除(&F)"
                            .mnuFix.Enabled = True
                        Case Is > 10000     'この教師は半固定
                            .mnuFlex.Text = "半固定解除(&Q)"
                            .mnuFlex.Enabled = True
                        Case Is > 0         'この教師は移動中
                            .mnuMove.Enabled = True
                            .mnuPopUp.Enabled = True
                            .mnuFix.Enabled = True
                            .mnuFlex.Enabled = True
                        Case 0              '禁止後
                            .mnuSuppress.Enabled = True
                        Case -1             '禁止
                            .mnuSuppress.Text = "禁止解除(&P)"
                            .mnuSuppress.Enabled = True
                    End Select
                    ' M1 0 offers setting absence. M1 1 offers clearing it, and also supervision
                    ' when the cell holds an entry.
                    If M1 = 0 Then      '不在
                        .mnuFuzai.Enabled = True
                    Else
                        .mnuFuzai.Text = "不在解除(&O)"
                        .mnuFuzai.Enabled = True
                        If T0 > 0 Then      '監督
                            .mnuKantoku.Enabled = True
                        End If
                    End If
                Case Else        '監督
                    .mnuKantoku.Text = "監督解除(&K)"
                    .mnuKantoku.Enabled = True
            End Select
            ' Items that act on an entry are offered only when the cell holds one. PictureNo 1
            ' tells later code that the grid was the source.
            If T0 > 0 Then
                .mnuKomaCopy.Enabled = True
                .mnuKomaScrap.Enabled = True
                .mnuKomaData.Enabled = True
                PictureNo = 1
            End If
        End With
    End Sub
    '*********************************************************************************
    '教師移動の有無を取得する
    '　引　数 : －
    '　戻り値 : －
    '　機　能 : 押し出しの有無を取得する
    '*********************************************************************************
    Sub SetMenuDown()
        With FormMain
            ' Items for the strip, with PictureNo 2 marking the strip as the source.
            .mnuPushDown.Enabled = True
            .mnuPushManual.Enabled = True
            .mnuKomaRepair.Enabled = True
            .mnuKomaCopy.Enabled = True
            .mnuKomaScrap.Enabled = True
            .mnuKomaData.Enabled = True
            PictureNo = 2
        End With
    End Sub
    '*********************************************************************************
    'ポップアップメニュー表示（教師）
    '　引　数 : ColP,RowP：表のセルの座標
    '　戻り値 : －
    '　機　能 : マウスボタンが押された時に生じる
    '*********************************************************************************
    Private Sub PopUpMenuT()
        Dim T1, D1, H1, M1, T0 As Integer

        ' The popup version of SetMenuMove. It clears the shared context menu and makes items
        ' visible instead of enabling main-menu items.
        T0 = GetTTable(ColP, RowP, T1, D1, H1)
        M1 = TKTable(T1, D1, H1)
        With FormMain
            .PopUpMenuMClear()
            Select Case M1
                Case 0, 1       '教師移動
                    Select Case T0
                        Case Is > 30000
                            ' A cell above 30000 shows only the erase item and leaves at once, so
                            ' none of the entry items below are shown.
                            .pumEraseHasonKoma.Visible = True
                            Exit Sub
                        Case Is > 20000     'この教師は固定
                            .pumNonFix.Visible = True
                        Case Is > 10000     'この教師は半固定
                            .pumNonFlex.Visible = True
                        Case Is > 0         'この教師は移動中
                            .pumMove.Visible = True
                            .pumPopUp.Visible = True
                            .pumFix.Visible = True
                            .pumFlex.Visible = True
                        Case 0              '禁止後
                            .pumSuppress.Visible = True
                        Case -1             '禁止
                            .pumNonSuppress.Visible = True
                    End Select
                    If M1 = 0 Then      '不在
                        .pumFuzai.Visible = True
                    Else
                        .pumNonFuzai.Visible = True
                        If T0 > 0 Then      '監督
                            ' Unlike SetMenuMove, the supervision item appears only when DAC for
                            ' the entry (T0 Mod 10000) is positive.
                            If DAC(T0 Mod 10000) > 0 Then
                                .pumKantoku.Visible = True
                            End If
                        End If
                    End If
                Case Else        '監督
                    .pumNonKantoku.Visible = True
            End Select
            If T0 > 0 Then
                .pumSepaM2.Visible = True
                .pumKomaCopy.Visible = True
                .pumKomaScrap.Visible = True
                .pumSepaM5.Visible = True
                .pumKomaData.Visible = True
                .pumKomaData.Enabled = True
                PictureNo = 1
                ' KomaNo is set from the cell value through GetI, for the menu handlers to use.
                KomaNo = GetI(T0)
            End If
        End With
    End Sub
    '*********************************************************************************
    'ポップアップメニュー表示（講座）
    '　引　数 : X,Y：座標
    '　戻り値 : －
    '　機　能 : マウスボタンが押された時に生じる
    '*********************************************************************************
    Private Sub PopUpMenuK()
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
            ' KomaNo comes from the strip entry under the cursor.
            KomaNo = UpKoma(KomaP)
        End With
    End Sub
    '*********************************************************************************
    '教師移動メニューを実行する
    '　引　数 : Index：項目番号（変更禁止の時 Index+1 になっている）
    '　戻り値 : Integer：－
    '　機　能 :
    '*********************************************************************************
    Public Sub MenuModify(ByRef Index As Integer)
        Dim M1, T, D, H, K26, K As Integer

        ' Every index works on the cell under the grid cursor, even the strip indexes, which
        ' mostly ignore T, D and H.
        Call GetTTable(ColP, RowP, T, D, H)
        ' Moving (1) and removing (3) are refused when CheckKomaKan reports supervision for the
        ' entry. The message names which of the two was refused.
        If Index < 4 Then
            M1 = TTable(T, D, H)
            K = GetI(M1)
            K26 = FindTop(K, T, D, H)
            If CheckKomaKan(K, D, K26) = True Then
                If Index < 3 Then
                    Call MsgOkE("監督が付いているため、移動できません。")
                Else
                    Call MsgOkE("監督が付いているため、抜けません。")
                End If
                Exit Sub
            End If
        End If
        Select Case Index
            Case 1   '教師移動
                GraphicsA = Graphics1
                ' Marks the source cell with the mark colours and refreshes so the mark shows
                ' during the move. If HMove leaves OkF False, the cell is redrawn in normal
                ' colours.
                Call DisplayKoma(ColP, RowP, 2)
                Picture1.Refresh()
                Call GetPara(1)
                Call HMove(T, D, H)
                If OkF = False Then
                    GraphicsA = Graphics1
                    Call DisplayKoma(ColP, RowP, 0)
                    Picture1.Refresh()
                End If
            Case 3
                ' Absence, fixing, semi-fixing, suppression and removal are handled by the
                ' matching routines of FormModifyT, given the same teacher, day and period.
                FormModifyT.UpT(T, D, H)
            Case 4   '固定
                FormModifyT.FixT(T, D, H)
            Case 6   '半固定
                FormModifyT.FlexT(T, D, H)
            Case 8   '禁止
                FormModifyT.SuppressT(T, D, H)
            Case 10   '不在
                FormModifyT.SetFuzai(T, D, H)
            Case 12   '監督
                ' The branch follows the TKTable value. 0 does nothing, 1 sorts and runs
                ' ManualKan1, a value above 1 passes M1 - 1 in place of T (5 gives 4), and a
                ' negative value passes T itself.
                M1 = TKTable(T, D, H)
                Select Case M1
                    Case 0   '削除
                    Case 1    '手動配置
                        Call SortKan()
                        Call ManualKan1(T, D, H)
                    Case Is > 1 '監督がすでに移動済み
                        Call UpKan(M1 - 1, D, H)
                    Case Else
                        Call UpKan(T, D, H)
                End Select
            Case 14
                Call EraseHason(T, D, H)
            ' Indexes 15 and 17 differ only in the argument to GetPara (1 or 0). Both mark the
            ' strip entry, run HDown on it and remove the mark if OkF ends False.
            Case 15     'DownPush前処理
                GraphicsA = Graphics2
                Call DisplayUpKoma(KomaP, 2)
                Picture2.Refresh()
                Call GetPara(1)
                Call HDown(KomaP)
                If OkF = False Then
                    GraphicsA = Graphics2
                    Call DisplayUpKoma(KomaP, 0)
                    Picture2.Refresh()
                End If
            Case 17     'ManualPush前処理
                GraphicsA = Graphics2
                Call DisplayUpKoma(KomaP, 2)
                Picture2.Refresh()
                Call GetPara(0)
                Call HDown(KomaP)
                If OkF = False Then
                    GraphicsA = Graphics2
                    Call DisplayUpKoma(KomaP, 0)
                    Picture2.Refresh()
                End If
            Case 19     '時間割中の講座の修正
                ' The strip routines take their range from PA and PB, so both are set to the
                ' single entry under the strip cursor.
                PA = KomaP
                PB = PA
                Call RepairKoma()
            Case 20     '時間割中の講座の複写
                ' Copy and scrap act on the grid cell when PictureNo is 1 and on the strip entry
                ' otherwise. PictureNo was set when the menu was built.
                If PictureNo = 1 Then
                    Call CopyKomaA(T, D, H)
                Else
                    PA = KomaP
                    PB = PA
                    Call CopyKoma()
                End If
            Case 21     '時間割の動きのスクラップ
                If PictureNo = 1 Then
                    Call ScrapKomaA(T, D, H)
                Else
                    PA = KomaP
                    PB = PA
                    Call ScrapKoma()
                End If
        End Select
    End Sub
    '*********************************************************************************
    '教師表の表示開始列、行
    '　引　数 : －
    '　戻り値 : －
    '　機　能 : 教師表を表示する
    '*********************************************************************************
    Sub DisplayTable()
        Dim I, J As Integer

        ' The view comes from the scroll values. ColC adds one partly visible column when more
        ' remain. For example, with ColN 20, ColND 8 and value 5, columns 5 to 12 are whole and
        ' column 13 is partial, while value 15 clamps ColB and ColC to 20.
        ColA = HScroll1.Value
        ColB = ColA + ColND - 1
        If ColB > ColN Then ColB = ColN
        ColC = ColB
        If ColB < ColN Then ColC = ColB + 1
        RowA = VScroll1.Value
        RowB = RowA + RowND - 1
        If RowB > RowN Then RowB = RowN
        RowC = RowB
        If RowB < RowN Then RowC = RowB + 1

        GraphicsA = Graphics1
        ' The whole bitmap is cleared before the frame and cells are drawn, so nothing from an
        ' earlier scroll position is left behind.
        Call FillBox(0, 0, Bitmap1.Width, Bitmap1.Height, PicBackColor)
        ' DrawFrame must run before DisplayKoma because it sets the pixel sizes DisplayKoma uses.
        Call DrawFrame()
        For I = ColA To ColC
            For J = RowA To RowC
                Call DisplayKoma(I, J, 0)
            Next J
        Next I
        ' The cursor is only drawn again while the grid has focus, matching the GotFocus and
        ' LostFocus handlers.
        If PicPos = 1 Then
            Call DrawPos(ColP, RowP, PosColor)
        End If
        Picture1.Refresh()
    End Sub
    '*********************************************************************************
    '講座表示
    '　引　数 : I,J：表のセルの座標
    '　　　　　P：＝0（通常）、＝1（品切れ）、＝2（仮指定）
    '　戻り値 : －
    '　機　能 : 与えられた座標に講座を表示する
    '*********************************************************************************
    Private Sub DisplayKoma(ByVal I As Integer, ByVal J As Integer, ByVal P As Integer)
        Dim color1, color2, color3, color4 As Integer
        Dim S As String
        Dim X1, XI, Y1, YI, X2, Y2, K, T1, D1, H1, N As Integer

        ' DrawPosK leaves GraphicsA on the strip bitmap, so it is reset to the grid
        ' bitmap here.
        GraphicsA = Graphics1
        ' P selects the colours: 0 uses the value band of the cell, and 2 uses the mark colours
        ' for an entry being moved. The TKTable value can then override them.
        N = GetTTable(I, J, T1, D1, H1)
        S = ""
        Select Case P
            Case 0
                Select Case N
                    ' Bands: above 30000, above 20000 fixed, above 10000 semi-fixed, 1 to 9999
                    ' movable. Within a band, the value Mod 10000 is the entry itself, so 20345 is
                    ' entry 345, fixed.
                    Case Is > 30000
                        color2 = RGB(0, 0, 0)
                        color3 = RGB(0, 0, 0)
                        color4 = RGB(240, 0, 0)
                    Case Is > 20000       'この教師は固定
                        color2 = FixForeColor
                        color3 = FixForeColor2
                        color4 = FixBackColor
                    Case Is > 10000       'この教師は半固定
                        color2 = FlexForeColor
                        color3 = FlexForeColor2
                        color4 = FlexBackColor
                    Case Is > 0           'この教師は移動中
                        ' A movable entry gets the free colours when it equals, Mod 10000, the
                        ' TTableA value reached through FileA, WeekA and HourA for this slot.
                        ' Otherwise it gets the moved colours.
                        If N = TTableA(FileA(D1, H1), T1, WeekA(D1, H1), HourA(D1, H1)) Mod 10000 Then
                            color2 = FreeForeColor
                            color3 = FreeForeColor2
                            color4 = FreeBackColor
                        Else
                            color2 = MovedForeColor
                            color3 = MovedForeColor2
                            color4 = MovedBackColor
                        End If
                    Case -1, 0            '削除後または禁止
                        color2 = PicForeColor
                        color3 = PicForeColor
                        color4 = PicBackColor
                End Select
            Case 2
                color2 = MarkForeColor
                color3 = MarkForeColor2
                color4 = MarkBackColor
        End Select
        ' The TKTable value changes the frame colour: 1 frames in JishuuColor, above 1 also fills
        ' with it, and a negative value blanks the cell and writes the text in JishuuColor.
        K = TKTable(T1, D1, H1)
        Select Case K
            Case 0      '削除
                color1 = color4
            Case 1       '手動配置
                color1 = JishuuColor
            Case Is > 1 '監督がすでに移動済み
                color4 = JishuuColor
                color1 = JishuuColor
            Case Is < 0
                color4 = PicBackColor
                color1 = PicBackColor
                color2 = JishuuColor
        End Select
        ' X1/Y1 are text positions in characters, with one character of padding. XI/YI are pixel
        ' positions. Both count from the first visible column and row.
        X1 = 1 + FixL + (I - ColA) * CellL
        Y1 = FixH + (J - RowA) * CellH
        XI = LineLeft + FixWidth + (I - ColA) * CellWidth
        YI = LineTop + FixHeight + (J - RowA) * CellHeight
        X2 = XI + 2
        Y2 = YI + 2
        ' Fills and frames the cell two pixels inside its grid lines, so the lines and the cursor
        ' rectangle one pixel inside stay visible.
        FillBox(X2, Y2, XI + CellWidth - 2, YI + CellHeight - 2, color4)
        Dim Pn1 As New Drawing.Pen(System.Drawing.ColorTranslator.FromOle(color1))
        GraphicsA.DrawRectangle(Pn1, X2, Y2, XI + CellWidth - X2 - 2, YI + CellHeight - Y2 - 2)
        Pn1.Dispose()
        Select Case N
            Case Is > 0
                ' For an entry, the first line shows SName of DAS for the entry number and the
                ' second line shows GetCName.
                N = N Mod 10000
                PrintD(X1, Y1, color2, UStr(SName(DAS(N)), LenK))
                S = GetCName(N)
            Case -1          '禁止
                PrintD(X1, Y1, color2, New String("*"c, LenK))
            Case -3          '科目削除
                ' For -3, the negated TKTable value is used as the first TTable index, the place T
                ' takes elsewhere, to find the entry whose names are shown.
                N = TTable(-K, D1, H1)
                N = N Mod 10000
                PrintD(X1, Y1, color2, UStr(GetCName(N), LenK))
                PrintD(X1, Y1 + 1, color2, UStr(SName(DAS(N)), LenK))
            Case 0          '削除
                PrintD(X1, Y1, color2, New String(" "c, LenK))
        End Select
        ' S stays empty except for entries, so this line clears the second text row of empty,
        ' suppressed and deleted cells.
        PrintD(X1, Y1 + 1, color3, UStr(S, LenK))
    End Sub
    '*********************************************************************************
    '教師を取得
    '　引　数 : Col1,Row1：表のセルの座標
    '　戻り値 : 教師（移動可だが不在の時は負）
    '　機　能 : 与えられた座標の教師を取得する
    '*********************************************************************************
    Private Function GetTTable(ByVal Col1 As Integer, ByVal Row1 As Integer, Optional ByRef T As Integer = 0, Optional ByRef D As Integer = 0, Optional ByRef H As Integer = 0) As Integer
        ' Maps a grid cell to teacher, day and period according to orientation. The teacher comes
        ' through TNo from the row or the column, and the slot through DayP and HourP. The
        ' optional ByRef parameters return them to the caller.
        If DHYokoF = True Then
            T = TNo(Row1)
            D = DayP(Col1)
            H = HourP(Col1)
        Else
            T = TNo(Col1)
            D = DayP(Row1)
            H = HourP(Row1)
        End If
        GetTTable = TTable(T, D, H)
    End Function
    '*********************************************************************************
    '上部のテーブルのセットアップ
    '　引　数 : －
    '　戻り値 : －
    '　機　能 : 上部の科目表（講座）を設定する
    '*********************************************************************************
    Sub SetUpKoma()
        Dim I, N As Integer

        ' Sizes VScroll2 for NUpKoma entries. When they all fit, Maximum is one page and the value
        ' resets to 1. Otherwise the value is clamped so the last page is full: 30 entries with 8
        ' per page allow at most 23.
        KomaN = NUpKoma
        I = VScroll2.Value
        If KomaN <= UpKomaCols Then
            VScroll2.Maximum = UpKomaCols
            VScroll2.Value = 1
        Else
            VScroll2.Maximum = KomaN
            N = KomaN - UpKomaCols + 1
            If VScroll2.Value > N Then
                VScroll2.Value = N
            End If
        End If
        ' Changing the value already redraws through ValueChanged, so the strip is drawn here only
        ' when the value stayed the same. This avoids drawing it twice.
        If VScroll2.Value = I Then
            Call DisplayUpTable()
        End If
    End Sub
    '*********************************************************************************
    '上部のテーブルの表示
    '　引　数 : －
    '　戻り値 : －
    '　機　能 : 上部の科目表を設定する
    '*********************************************************************************
    Private Sub DisplayUpTable()
        Dim I As Integer

        ' Visible strip range works like the grid columns. KomaC adds one partly visible entry
        ' after KomaB when more remain.
        KomaA = VScroll2.Value
        KomaB = KomaA + UpKomaCols - 1
        If KomaB > KomaN Then KomaB = KomaN
        KomaC = KomaB
        If KomaB < KomaN Then KomaC = KomaB + 1

        GraphicsA = Graphics2
        Call FillBox(0, 0, Bitmap2.Width, Bitmap2.Height, PicBackColor)
        Call DrawFrameK()
        PrintD(1, 0, TitleColor, "科  目")
        PrintD(1, 1, TitleColor, "教  師")
        PrintD(1, 2, TitleColor, "クラス")
        For I = KomaA To KomaC
            Call DisplayUpKoma(I, 0)
        Next I
        ' With no entries, focus goes back to the grid and Picture2 is disabled, which also stops
        ' Tab from entering it.
        If KomaN = 0 Then
            If PicPos = 2 Then
                Picture1.Select()
            End If
            Picture2.Enabled = False
        Else
            Picture2.Enabled = True
            ' Page moves do not touch KomaP, so here it is pulled into the visible range. After
            ' paging to 23–30, a cursor at 20 becomes 23.
            If KomaP < KomaA Then
                KomaP = KomaA
            ElseIf KomaP > KomaB Then
                KomaP = KomaB
            End If
            If PicPos = 2 Then
                Call DrawPosK(KomaP, PosColor)
            End If
        End If
        Picture2.Refresh()
    End Sub
    '*********************************************************************************
    '上部に講座を表示
    '　引　数 : R:講座番号、P=0:空、=1:品切れ、=2:手動配置
    '　戻り値 : －
    '　機　能 :
    '*********************************************************************************
    Private Sub DisplayUpKoma(ByVal R As Integer, ByVal P As Integer)
        Dim color1, color2, K, X1, XL, YT, XR, YB, I As Integer

        ' Slot position relative to the first visible entry. Text starts one character after the
        ' seven-character label column, at 8 + I * KomaL.
        I = R - KomaA
        X1 = 8 + I * KomaL
        If P = 0 Then
            color1 = FreeForeColor
            color2 = FreeBackColor
        Else
            color1 = MarkForeColor
            color2 = MarkBackColor
        End If
        ' Fill rectangle in pixels, two pixels inside the slot lines, covering all three text
        ' rows.
        XL = LineLeft + (7 + I * KomaL) * CharWidth + 2
        YT = LineTop + 2
        XR = LineLeft + (7 + (I + 1) * KomaL) * CharWidth - 2
        YB = LineTop + 3 * CharHeight - 2
        FillBox(XL, YT, XR, YB, color2)
        ' The three rows show the subject, teacher and class names of the UpKoma entry, under the
        ' labels printed by DisplayUpTable.
        K = UpKoma(R)
        PrintD(X1, 0, color1, UStr(GetSBName(K), LenK))
        PrintD(X1, 1, color1, UStr(GetTBName(K), LenK))
        PrintD(X1, 2, color1, UStr(GetCName(K), LenK))
    End Sub
    '*********************************************************************************
    '講座配置の講座番号を求める
    '　引　数 : P：場所（＝1：講座配置中、＝2：上部の講座）
    '　戻り値 : －
    '　機　能 : ポップアップメニュー用の、コマ番号を設定する
    '*********************************************************************************
    Sub GetKomaNo()
        Dim N, T1, D1, H1 As Integer

        ' Picks the source by the focused control. KomaNo is left as it was when the grid cell
        ' holds no entry or when neither picture is active.
        Select Case Me.ActiveControl.Name
            Case "Picture1"
                N = GetTTable(ColP, RowP, T1, D1, H1)
                If N > 0 Then
                    KomaNo = GetI(N)
                End If
            Case "Picture2"
                KomaNo = UpKoma(KomaP)
        End Select
    End Sub
    '*********************************************************************************
    '配置表の枠を表示する
    '　引　数 : －
    '　戻り値 : －
    '　機　能 : 配置表の枠を表示する
    '*********************************************************************************
    Private Sub DrawFrame()
        Dim I, J, J1, J6, K, X1, XI, Y1, YI, X2, Y2, JH As Integer
        Dim S1 As String
        Dim PenP As New System.Drawing.Pen(System.Drawing.ColorTranslator.FromOle(LineColor))

        GraphicsA = Graphics1

        ' These pixel sizes are shared with DisplayKoma, DrawPos, GetPos and GetPosK, so this
        ' routine must run before any of them.
        CellWidth = CellL * CharWidth
        CellHeight = CellH * CharHeight
        FixWidth = FixL * CharWidth
        FixHeight = FixH * CharHeight
        XI = LineLeft
        YI = LineTop
        ' The outer frame covers the header plus every drawn column and row, including the partly
        ' visible ones.
        X1 = FixWidth + (ColC - ColA + 1) * CellWidth
        Y1 = FixHeight + (RowC - RowA + 1) * CellHeight
        X2 = XI + X1
        Y2 = YI + Y1
        GraphicsA.DrawRectangle(PenP, XI, YI, X1, Y1)
        ' Slots running across: a solid full-height line starts each day, a dashed line follows
        ' the period after LunchP, and dotted lines separate the others. Only day starts cross the
        ' date row.
        If DHYokoF = True Then
            I = XI + FixWidth
            For J = ColA To ColC
                J6 = HourP(J)
                If J6 = 1 Then
                    PenP.DashStyle = Drawing2D.DashStyle.Solid  '１日の始まり
                    GraphicsA.DrawLine(PenP, I, YI, I, Y2)
                ElseIf J6 = LunchP + 1 Then
                    PenP.DashStyle = Drawing2D.DashStyle.Dash   '昼休み
                    GraphicsA.DrawLine(PenP, I, YI + CharHeight, I, Y2)
                Else
                    PenP.DashStyle = Drawing2D.DashStyle.Dot
                    GraphicsA.DrawLine(PenP, I, YI + CharHeight, I, Y2)
                End If
                I = I + CellWidth
            Next J
            JH = YI + CharHeight
            PenP.DashStyle = Drawing2D.DashStyle.Solid
            GraphicsA.DrawLine(PenP, XI + FixWidth, JH, X2, JH)
            JH = YI + FixHeight
            For J = RowA To RowC
                GraphicsA.DrawLine(PenP, XI, JH, X2, JH)
                JH = JH + CellHeight
            Next J

            ' The date is printed only above the first period of each day. The period names come
            ' from HourName.
            I = FixL + 1
            For J = ColA To ColC
                If HourP(J) = 1 Then
                    PrintD(I, 0, TitleColor, MakeDate(DayP(J)))
                End If
                PrintD(I, 1, TitleColor, HourName(HourP(J)))
                I = I + CellL
            Next J
            J = FixH
            For J6 = RowA To RowC
                PrintD(1, J, TitleColor, UStr(TName(TNo(J6)), LenK))
                J = J + CellH
            Next J6
        Else
            ' Slots running down: a solid line three characters in separates the date column from
            ' the period-name column, and only day starts cross it.
            J1 = 3 * CharWidth
            I = XI + J1
            PenP.DashStyle = Drawing2D.DashStyle.Solid
            GraphicsA.DrawLine(PenP, I, YI + FixHeight, I, Y2)
            I = XI + FixWidth
            For J = ColA To ColC
                GraphicsA.DrawLine(PenP, I, YI, I, Y2)
                I = I + CellWidth
            Next J
            JH = YI + FixHeight
            For J6 = RowA To RowC
                K = HourP(J6)
                If K = 1 Then
                    PenP.DashStyle = Drawing2D.DashStyle.Solid  '１日の始まり
                    GraphicsA.DrawLine(PenP, XI, JH, X2, JH)
                ElseIf K = LunchP + 1 Then
                    PenP.DashStyle = Drawing2D.DashStyle.Dash   '昼休み
                    GraphicsA.DrawLine(PenP, XI + J1, JH, X2, JH)
                Else
                    PenP.DashStyle = Drawing2D.DashStyle.Dot
                    GraphicsA.DrawLine(PenP, XI + J1, JH, X2, JH)
                End If
                JH = JH + CellHeight
            Next J6

            I = FixL + 1
            For J = ColA To ColC
                PrintD(I, 0, TitleColor, UStr(TName(TNo(J)), LenK))
                I = I + CellL
            Next J
            J = FixH
            For J6 = RowA To RowC
                ' At the first period of a day, the date is written down the date column from
                ' pieces of MakeDateF, one per text row. Rows J to J+5 span three cells of height
                ' 2.
                If HourP(J6) = 1 Then
                    S1 = MakeDateF(DayP(J6))
                    PrintD(1, J, TitleColor, Mid(S1, 1, 2))
                    PrintD(1, J + 1, TitleColor, "月")
                    PrintD(1, J + 2, TitleColor, Mid(S1, 4, 2))
                    PrintD(1, J + 3, TitleColor, "日")
                    PrintD(1, J + 5, TitleColor, Mid(S1, 8, 1))
                End If
                PrintD(4, J, TitleColor, HourName(HourP(J6)))
                J = J + CellH
            Next J6
        End If
        PenP.Dispose()
    End Sub
    '*********************************************************************************
    '上部科目表の枠を表示する
    '　引　数 : －
    '　戻り値 : －
    '　機　能 : 上部科目表の枠を表示する
    '*********************************************************************************
    Private Sub DrawFrameK()
        Dim I, J, XI, YI, X1, Y1, X2, Y2, N As Integer
        Dim PenP As New System.Drawing.Pen(System.Drawing.ColorTranslator.FromOle(LineColor))

        ' One line more than UpKomaCols, so the partly visible last entry is closed on the right.
        N = UpKomaCols + 1

        XI = LineLeft
        YI = LineTop
        X1 = (7 + KomaL * N) * CharWidth
        Y1 = 3 * CharHeight
        X2 = XI + X1
        Y2 = YI + Y1
        GraphicsA.DrawRectangle(PenP, XI, YI, X1, Y1)
        J = XI + 7 * CharWidth
        For I = 1 To N
            GraphicsA.DrawLine(PenP, J, YI, J, Y2)
            J = J + KomaL * CharWidth
        Next I
        PenP.Dispose()
    End Sub
    '*********************************************************************************
    '位置座標を書く
    '　引　数 : I, J：座標
    '　　　　　Color1：描画色
    '　戻り値 : －
    '　機　能 : 現在位置を表示するために蛍光色のカーソルを書く、消す
    '*********************************************************************************
    Private Sub DrawPos(ByVal I As Integer, ByVal J As Integer, ByVal Color1 As Integer)
        Dim Pn1 As New Drawing.Pen(System.Drawing.ColorTranslator.FromOle(Color1))
        Dim I1, J1 As Integer
        Dim X2, Y2, X3, Y3 As Integer

        If (ColP < ColA Or ColP > ColC) Then Exit Sub
        If (RowP < RowA Or RowP > RowC) Then Exit Sub

        I1 = I - ColA
        J1 = J - RowA
        X2 = LineLeft + FixWidth + I1 * CellWidth + 1
        Y2 = LineTop + FixHeight + J1 * CellHeight + 1
        X3 = CellWidth - 2
        Y3 = CellHeight - 2
        ' Drawn into the bitmap so it survives repaints, and straight onto the control so it shows
        ' without a full refresh.
        GraphicsA = Graphics1
        GraphicsA.DrawRectangle(Pn1, X2, Y2, X3, Y3)

        ' The control surface is released after drawing and GraphicsA returns to the grid bitmap.
        ' Every routine that draws into a bitmap still assigns GraphicsA again before drawing.
        GraphicsA = Picture1.CreateGraphics
        GraphicsA.DrawRectangle(Pn1, X2, Y2, X3, Y3)
        GraphicsA.Dispose()
        GraphicsA = Graphics1
        Pn1.Dispose()
    End Sub
    '*********************************************************************************
    'マウスのX,Y座標を配置表のセル座標に変換する
    '　引　数 : X, Y：座標
    '　　　　　I, J：変換されたセル座標
    '　戻り値 : －
    '　機　能 :
    '*********************************************************************************
    Private Sub GetPos(ByVal X As Integer, ByVal Y As Integer, ByRef I As Integer, ByRef J As Integer)
        Dim X1, Y1 As Integer

        ' Turns pixels into cell indexes. With CharWidth 6, FixL 6 and CellWidth 48, a point 136
        ' pixels past LineLeft leaves 100, and 100 \ 48 = 2 gives column ColA + 2. A point past
        ' ColN gives 0.
        X1 = X - LineLeft - CharWidth * FixL
        If X1 < 0 Then
            I = 0
        Else
            I = X1 \ CellWidth + ColA
            If I > ColN Then
                I = 0
            End If
        End If
        Y1 = Y - LineTop - CharHeight * FixH
        ' A point in the header row just above the cells keeps its column but gets row 0. A point
        ' higher up gets 0 for both.
        If Y1 < 0 Then
            If Y1 < -CharHeight Then
                I = 0
                J = 0
            Else
                J = 0
            End If
        Else
            J = Y1 \ CellHeight + RowA
            If J > RowN Then
                I = 0
                J = 0
            End If
        End If
    End Sub
    '*********************************************************************************
    '座標を右へ１つ移動する
    '　引　数 : ColP, RowP：移動前座標
    '　戻り値 : ColP, RowP：移動後座標
    '　機　能 : カーソルを右へ１つ移動する
    '*********************************************************************************
    Private Sub PRight(ByRef ColP As Integer, ByRef RowP As Integer)
        ' Stops at the last column. Moving past ColB scrolls by one column, and the new scroll
        ' value redraws the grid through ValueChanged.
        If ColP >= ColN Then Exit Sub

        ColP = ColP + 1
        If ColP > ColB Then
            ColA = ColA + 1
            HScroll1.Value = ColA
        End If
    End Sub
    '*********************************************************************************
    '座標を左へ１つ移動する
    '　引　数 : ColP, RowP：移動前座標
    '　戻り値 : ColP, RowP：移動後座標
    '　機　能 : カーソルを左へ１つ移動する
    '*********************************************************************************
    Private Sub PLeft(ByRef ColP As Integer, ByRef RowP As Integer)
        ' Stops at column 1. Moving before ColA scrolls back by one column.
        If ColP <= 1 Then Exit Sub

        ColP = ColP - 1
        If ColP < ColA Then
            ColA = ColA - 1
            HScroll1.Value = ColA
        End If
    End Sub
    '*********************************************************************************
    '座標を下へ１つ移動する
    '　引　数 : ColP, RowP：移動前座標
    '　戻り値 : ColP, RowP：移動後座標
    '　機　能 : カーソルを下へ１つ移動する
    '*********************************************************************************
    Private Sub PDown(ByRef ColP As Integer, ByRef RowP As Integer)
        ' Row moves mirror the column moves, limited by RowN and bounded by RowB and RowA.
        If RowP >= RowN Then Exit Sub

        RowP = RowP + 1
        If RowP > RowB Then
            RowA = RowA + 1
            VScroll1.Value = RowA
        End If
    End Sub
    '*********************************************************************************
    '座標を上へ１つ移動する
    '　引　数 : ColP, RowP：移動前座標
    '　戻り値 : ColP, RowP：移動後座標
    '　機　能 : カーソルを上へ１つ移動する
    '*********************************************************************************
    Private Sub PUp(ByRef ColP As Integer, ByRef RowP As Integer)
        If RowP <= 1 Then Exit Sub

        RowP = RowP - 1
        If RowP < RowA Then
            RowA = RowA - 1
            VScroll1.Value = RowA
        End If
    End Sub
    '*********************************************************************************
    '上部表の講座位置を書く
    '　引　数 : R:講座番号
    '　　　　　Color1：描画色
    '　戻り値 : －
    '　機　能 : 現在位置を表示するために蛍光色のカーソルを書く、消す
    '*********************************************************************************
    Private Sub DrawPosK(ByVal R As Integer, ByVal Color1 As Integer)
        Dim Pn1 As New Drawing.Pen(System.Drawing.ColorTranslator.FromOle(Color1))
        Dim I, X1, Y1, X2, Y2 As Integer

        ' The strip cursor rectangle sits one pixel inside the slot and is drawn both into Bitmap2
        ' and onto Picture2, like DrawPos.
        I = R - KomaA
        X1 = LineLeft + (7 + I * KomaL) * CharWidth + 1
        Y1 = LineTop + 1
        X2 = KomaL * CharWidth - 2
        Y2 = 3 * CharHeight - 2

        GraphicsA = Graphics2
        GraphicsA.DrawRectangle(Pn1, X1, Y1, X2, Y2)
        GraphicsA = Picture2.CreateGraphics
        GraphicsA.DrawRectangle(Pn1, X1, Y1, X2, Y2)
        GraphicsA.Dispose()
        ' GraphicsA is left on the strip bitmap, which is why DisplayKoma assigns Graphics1 before
        ' drawing.
        GraphicsA = Graphics2
        Pn1.Dispose()
    End Sub
    '*********************************************************************************
    'マウスのX座標を上部の表の科目座標に変換する
    '　引　数 : X：マウスのX座標
    '　　　　　KomaA：表示される最初の科目座標
    '　戻り値 : K1：科目座標
    '　機　能 :
    '*********************************************************************************
    Private Sub GetPosK(ByVal X As Integer, ByVal KomaA As Integer, ByRef K1 As Integer)
        Dim X1 As Integer

            ' The KomaA parameter hides the field of the same name. CellWidth equals KomaL *
            ' CharWidth because CellL is set to KomaL, so slot width matches the strip.
            X1 = X - LineLeft - CharWidth * 7
            If X1 < 0 Then
                K1 = 0
            Else
                K1 = X1 \ CellWidth + KomaA
                If K1 > KomaN Then
                    K1 = 0
                End If
            End If
    End Sub
    '*********************************************************************************
    '上部の表の座標を右へ１つ移動する
    '　引　数 : KomaP：移動前座標
    '　戻り値 : KomaP：移動後座標
    '　機　能 : 上部の表のカーソルを右へ１つ移動する
    '*********************************************************************************
    Private Sub KRight()
        ' Stops at the last entry. Moving past KomaB scrolls the strip by one.
        If KomaP >= KomaN Then Exit Sub

        KomaP = KomaP + 1
        If KomaP > KomaB Then
            KomaA = KomaA + 1
            VScroll2.Value = KomaA
        End If
    End Sub
    '*********************************************************************************
    '上部の表の座標を左へ１つ移動する
    '　引　数 : KomaP：移動前座標
    '　戻り値 : KomaP：移動後座標
    '　機　能 :上部の表のカーソルを左へ１つ移動する
    '*********************************************************************************
    Private Sub KLeft()
        If KomaP <= 1 Then Exit Sub

        KomaP = KomaP - 1
        If KomaP < KomaA Then
            KomaA = KomaA - 1
            VScroll2.Value = KomaA
        End If
    End Sub
    '*********************************************************************************
    '上部の表の座標を下へ１つ移動する
    '　引　数 : KomaP：移動前座標
    '　戻り値 : KomaP：移動後座標
    '　機　能 :
    '*********************************************************************************
    Private Sub KDown()
        ' Pages forward by one page, clamped to the last full page. With KomaN 30, UpKomaCols 8
        ' and KomaA 17, the target 25 becomes 23.
        If KomaB >= KomaN Then Exit Sub

        KomaA = KomaA + UpKomaCols
        If KomaA > VScroll2.Maximum - UpKomaCols + 1 Then
            KomaA = VScroll2.Maximum - UpKomaCols + 1
        End If
        VScroll2.Value = KomaA
    End Sub
    '*********************************************************************************
    '上部の表の座標を上へ１つ移動する
    '　引　数 : KomaP：移動前座標
    '　戻り値 : KomaP：移動後座標
    '　機　能 :
    '*********************************************************************************
    Private Sub KUp()
        ' Pages back by one page, never before entry 1. KomaA 5 with 8 per page gives 1.
        If KomaA <= 1 Then Exit Sub

        KomaA = KomaA - UpKomaCols
        If KomaA < 1 Then
            KomaA = 1
        End If
        VScroll2.Value = KomaA
    End Sub
    '*********************************************************************************
    '部分画面の修正
    '　引　数 : Sender：イベントの発生元
    '　　　　　e：イベントデータ
    '　戻り値 : －
    '　機　能 :  部分画面を修正する
    '*********************************************************************************
    Private Sub Picture1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture1.Paint
        ' Painting only copies the finished bitmap, so all drawing happens in the bitmap routines.
        If Bitmap1 Is Nothing = False Then
            e.Graphics.DrawImage(Bitmap1, 0, 0)
        End If
    End Sub
    '*********************************************************************************
    '部分画面の修正
    '　引　数 : Sender：イベントの発生元
    '　　　　　e：イベントデータ
    '　戻り値 : －
    '　機　能 :  部分画面を修正する
    '*********************************************************************************
    Private Sub Picture2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture2.Paint
        If Bitmap2 Is Nothing = False Then
            e.Graphics.DrawImage(Bitmap2, 0, 0)
        End If
    End Sub
End Class
