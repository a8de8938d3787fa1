''' <summary>
''' Shows one table at a time as two grids of days by hours. The upper grid (Picture1) shows each
''' cell's class label or block mark, and the lower grid (Picture2) shows one number per cell; both
''' are drawn into off-screen bitmaps that the Paint handlers copy out. The combo box, the vertical
''' scroll bar and Shift+Up/Down choose the table, while the horizontal scroll bar and
''' Shift+Left/Right choose which DispDays days are shown, and that day scroll is passed on to
''' FormModifyT and FormModifyC. One FTable value drives both grids: its remainder modulo 100 is
''' positive for a class, 0 for free and -1 for blocked, and its magnitude divided by 100 is the
''' number, with 100 meaning blank. Numbers are typed into the floating Text2 box, and GetText must
''' run before the cursor or table changes so the pending edit is written back and the grids are
''' redrawn.
''' </summary>
Friend Class FormModifyF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set True only at the end of Load and cleared after SaveForm on close; Text1_TextChanged and
    ''' FormClosed do nothing while it is False, so text set during loading is not counted as an
    ''' edit.
    ''' </summary>
    Public LoadF As Boolean

    ''' <summary>
    ''' Characters given to a class label in the upper grid, used for padding, blanks and the run of
    ''' asterisks.
    ''' </summary>
    Const LenK As Integer = 5
    ''' <summary>
    ''' Width of one day column in character cells; it must equal the 6 in the hit-test divisor
    ''' CharWidth * 6 so mouse clicks land on the drawn column.
    ''' </summary>
    Const KomaL As Integer = 6

    Private PD, PH As Integer   '位置
    ''' <summary>
    ''' Cell where Text2 was opened; GetText writes here rather than to PD/PH, because the arrow
    ''' handlers move PD/PH between GetText and SetText.
    ''' </summary>
    Private SD, SH As Integer   '入力位置　　移動表示にも使用
    ''' <summary>
    ''' Set by DisplayTable on every redraw; GetText, SetText and Text1_TextChanged read and write
    ''' the FTable and FKyoyou entries through it.
    ''' </summary>
    Private CurrentF As Integer '画面に表示されている教室の基本コード

    ''' <summary>
    ''' Set by the GotFocus and LostFocus handlers; HScroll1_ValueChanged redraws the cursor only
    ''' while it is 1.
    ''' </summary>
    Private PicPos As Integer   'Picture1.Focus=True ? 1 : 0

    ''' <summary>
    ''' Set by DisplayTable when it draws any cell whose MovedF is 3; CancelMarkedKoma redraws only
    ''' while this is True.
    ''' </summary>
    Private MarkedKomaF As Boolean  '移動表示中にTrueとなる。

    ''' <summary>
    ''' Starts at 1x1 so RefreshForm always has a bitmap and graphics object to dispose before
    ''' making full-size ones.
    ''' </summary>
    Private Bitmap1 As New Bitmap(1, 1)
    Private Bitmap2 As New Bitmap(1, 1)
    Private Graphics1 As Graphics = Graphics.FromImage(Bitmap1)
    Private Graphics2 As Graphics = Graphics.FromImage(Bitmap2)

    Public Sub New()

        InitializeComponent()

        ' The form is made an MDI child of FormMain, and FormMain is shown so the child has a
        ' visible parent.
        Me.MdiParent = FormMain
        FormMain.Show()
    End Sub

    Private Sub FormModifyF_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Size is given in character cells: for example, DispDays 7 gives (10 + 42) * CharWidth.
        Width = (10 + 6 * DispDays) * CharWidth
        Height = (10 + 2 * NHour) * CharHeight

        ' Saved placement is restored before RefreshForm lays out the controls and builds the
        ' combo list.
        Call LoadForm(Me, Nothing)

        PD = 1
        PH = 1

        RefreshForm()

        Picture1.Select()

        LoadF = True
    End Sub
    ''' <summary>
    ''' Lays out every control from the font metrics, rebuilds both bitmaps and the combo list, and
    ''' sets the scroll ranges; filling the combo moves its selection, which runs
    ''' Combo1_SelectedIndexChanged and draws the table.
    ''' </summary>
    Public Sub RefreshForm()
        Dim I As Integer

        Combo1.Font = ScreenFont
        Label1.Font = ScreenFont
        Label2.Font = ScreenFont
        Text1.Font = ScreenFont
        Text2.Font = ScreenFont
        Combo1.Width = (LenF + 1) * CharWidth + 1.5 * VScroll1.Width
        Picture1.Top = Combo1.Top + Combo1.Height
        Picture1.Width = (3 + 6 * DispDays) * CharWidth + 5
        Picture1.Height = (2 + NHour) * CharHeight + 5
        VScroll1.Top = Picture1.Top
        VScroll1.Left = Picture1.Left + Picture1.Width
        VScroll1.Height = Picture1.Height
        HScroll1.Top = Picture1.Top + Picture1.Height
        HScroll1.Left = Picture1.Left
        HScroll1.Width = Picture1.Width
        Label1.Top = HScroll1.Bottom + 4
        Label2.Top = Label1.Top

        Text1.Top = HScroll1.Bottom
        Text1.Width = 5 * CharWidth
        Text2.Width = 6 * CharWidth + 1

        Picture2.Top = Text1.Top + Text1.Height
        Picture2.Width = Picture1.Width
        Picture2.Height = Picture1.Height

        ' Old graphics objects are released before the bitmaps they draw on, and then both are
        ' replaced at the current size.
        Graphics1.Dispose()
        Graphics2.Dispose()
        Bitmap1.Dispose()
        Bitmap2.Dispose()
        Bitmap1 = New Bitmap((3 + 6 * DispDays) * CharWidth + 5, 12 * CharHeight + 5)
        Bitmap2 = New Bitmap((3 + 6 * DispDays) * CharWidth + 5, 12 * CharHeight + 5)
        Graphics1 = Graphics.FromImage(Bitmap1)
        Graphics2 = Graphics.FromImage(Bitmap2)
        GraphicsA = Graphics1
        FillBox(0, 0, Bitmap1.Width, Bitmap1.Height, PicBackColor)
        GraphicsA = Graphics2
        FillBox(0, 0, Bitmap2.Width, Bitmap2.Height, PicBackColor)

        Combo1.Items.Clear()
        For I = 1 To NF
            Combo1.Items.Add(FName(FNo(I)))
        Next I
        ' Items.Clear resets the index to -1, so this assignment always changes the selection and
        ' raises SelectedIndexChanged, which draws the table for PosF.
        Combo1.SelectedIndex = PosF - 1
        VScroll1.Maximum = NF
        ' With LargeChange set to DispDays, the highest value the scroll bar can reach is Maximum
        ' - DispDays + 1; for example, NDay 20 and DispDays 5 give a DayTop of at most 16, which
        ' shows days 16 to 20.
        If NDay < DispDays Then
            HScroll1.Maximum = 1
        Else
            HScroll1.Maximum = NDay
        End If
        HScroll1.LargeChange = DispDays

        ' Setting the combo index may already have run GetText; clearing the flag here stops a
        ' later GetText from writing text from a box that is not open.
        TextF = False
    End Sub

    Private Sub FormModifyF_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        SetFormOrder(3)

        ActiveFormModifyNo = 3
    End Sub

    Private Sub FormModifyF_Deactivate(sender As Object, e As EventArgs) Handles MyBase.Deactivate
        ActiveFormModifyNo = 0
    End Sub
    Private Sub FormModifyF_KeyDown(eventSender As Object, eventArgs As KeyEventArgs) Handles Me.KeyDown
        If eventArgs.KeyCode = Keys.F1 Then
            ' The help topic is chosen from the form caption, with "の表示.htm" appended.
            Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, Me.Text + "の表示.htm")
        End If
    End Sub
    Private Sub FormModifyF_MouseClick(sender As Object, e As MouseEventArgs) Handles MyBase.MouseClick
        ' A click on the form background removes the highlight of cells with MovedF 3 by redrawing
        ' the table.
        Call CancelMarkedKoma(FNo(PosF))
    End Sub

    Private Sub FormModifyF_FormClosed(eventSender As Object, eventArgs As FormClosedEventArgs) Handles MyBase.FormClosed
        ' Mono closes at exit also an MDI child never shown, which holds no place to keep.
        If Not LoadF Then Exit Sub
        ' Only a form that finished Load saves its placement; LoadF is then cleared so the other
        ' handlers see it as closed.
        Call SaveForm(Me, Nothing)

        LoadF = False
    End Sub

    Private Sub Combo1_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles Combo1.SelectedIndexChanged
        ' A pending edit is written to the old table before PosF changes, because GetText uses
        ' CurrentF, and that still names the old table.
        Call GetText()
        Text2.Visible = False
        PosF = Combo1.SelectedIndex + 1
        ' This handler and VScroll1_ValueChanged set each other, and the loop stops because
        ' setting a control to its current value raises no event.
        VScroll1.Value = PosF
        Call DisplayTable(FNo(PosF))
    End Sub

    Private Sub VScroll1_ValueChanged(sender As Object, e As EventArgs) Handles VScroll1.ValueChanged
        If Not IsHandleCreated Then Exit Sub ' Mono raises ValueChanged when InitializeComponent sets Minimum
        Call GetText()
        TextF = False
        Text2.Visible = False
        ' The new table is drawn by Combo1_SelectedIndexChanged, which runs when the combo index
        ' is set below.
        PosF = VScroll1.Value
        Combo1.SelectedIndex = PosF - 1
    End Sub

    Private Sub HScroll1_ValueChanged(sender As Object, e As EventArgs) Handles HScroll1.ValueChanged
        If Not IsHandleCreated Then Exit Sub ' Mono raises ValueChanged when InitializeComponent sets Minimum
        Call GetText()
        TextF = False
        Text2.Visible = False
        ' DayBottom is clamped to NDay, so a range that runs past the last day shows fewer
        ' columns.
        DayTop = HScroll1.Value
        DayBottom = DayTop + DispDays - 1
        If DayBottom > NDay Then DayBottom = NDay
        GraphicsA = Graphics1
        FillBox(0, 0, Bitmap1.Width, Bitmap1.Height, PicBackColor)
        Call DisplayTable(FNo(PosF))
        ' The cursor is moved into the visible day range so DrawPos never draws outside the grid.
        If PD < DayTop Then
            PD = DayTop
        ElseIf PD > DayBottom Then
            PD = DayBottom
        End If
        If PicPos = 1 Then
            Call DrawPos(PD, PH, PosColor)
        End If
        ' The other two forms get the same first day when they are loaded; their own handlers set
        ' this bar back to the same value, and that raises no event.
        If FormModifyT.LoadF Then FormModifyT.HScroll1.Value = HScroll1.Value
        If FormModifyC.LoadF Then FormModifyC.HScroll1.Value = HScroll1.Value
    End Sub

    Private Sub Picture1_GotFocus(sender As Object, e As EventArgs) Handles Picture1.GotFocus
        PicPos = 1
        ' The cursor frame is drawn only while Picture1 has focus, and LostFocus erases it by
        ' drawing it again in the background colour.
        Call DrawPos(PD, PH, PosColor)

        ActivePictureNo = 1
    End Sub

    Private Sub Picture1_LostFocus(sender As Object, e As EventArgs) Handles Picture1.LostFocus
        PicPos = 0
        Call DrawPos(PD, PH, PicBackColor)

        ActivePictureNo = 0
    End Sub

    Private Sub Picture1_MouseWheel(sender As Object, e As MouseEventArgs) Handles Picture1.MouseWheel
        Dim N As Integer = VScroll1.Value

        ' Turning the wheel away from the user (negative Delta) goes to the next table and turning
        ' it the other way goes to the previous one, kept within the scroll bar's limits.
        If e.Delta < 0 Then
            If N < VScroll1.Maximum Then
                N = N + 1
            End If
        Else
            If N > VScroll1.Minimum Then
                N = N - 1
            End If
        End If
        VScroll1.Value = N
    End Sub

    ''' <summary>
    ''' Tab moves focus in the order Combo1, Picture1, Text1, Text2, and Shift+Tab goes the other
    ''' way; IsInputKey keeps the default focus change from running so these Select calls decide
    ''' where focus goes.
    ''' </summary>
    Private Sub Combo1_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) Handles Combo1.PreviewKeyDown
        If e.KeyCode = Keys.Tab Then
            If e.Shift Then
                Call SetText()

                Text2.Visible = True
                Text2.Select()
                TextF = True
            Else
                Picture1.Select()
            End If
            ' The key is marked as input so the default Tab focus change does not run as well.
            e.IsInputKey = True
        End If
    End Sub

    Private Sub Text1_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) Handles Text1.PreviewKeyDown
        If e.KeyCode = Keys.Tab Then
            If e.Shift Then
                Picture1.Select()
            Else
                Call SetText()

                Text2.Visible = True
                Text2.Select()
                TextF = True
            End If
            e.IsInputKey = True
        End If
    End Sub

    Private Sub Picture1_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) Handles Picture1.PreviewKeyDown
        Select Case e.KeyCode
            Case Keys.Left, Keys.Up, Keys.Right, Keys.Down
                ' The old frame is erased before PD/PH change, and a new frame is drawn after the
                ' move.
                Call DrawPos(PD, PH, PicBackColor)

                If e.Shift Then
                    Select Case e.KeyCode
                        Case Keys.Up
                            If PosF > 1 Then
                                PosF = PosF - 1
                                VScroll1.Value = PosF
                            End If
                        Case Keys.Down
                            If PosF < NF Then
                                PosF = PosF + 1
                                VScroll1.Value = PosF
                            End If
                        Case Keys.Right
                            If DayBottom < NDay Then
                                HScroll1.Value = HScroll1.Value + 1
                            End If
                            ' Shift+Left/Right scroll the days, and the HScroll1 handler clamps PD
                            ' into the new range.
                            e.IsInputKey = True
                        Case Keys.Left
                            If DayTop > 1 Then
                                HScroll1.Value = HScroll1.Value - 1
                            End If
                            e.IsInputKey = True
                    End Select
                Else
                    Select Case e.KeyCode
                        Case Keys.Up
                            Call PUp(PD, PH)
                        Case Keys.Down
                            Call PDown(PD, PH)
                        Case Keys.Left
                            Call PLeft(PD, PH)
                        Case Keys.Right
                            Call PRight(PD, PH)
                    End Select
                End If
                Call DrawPos(PD, PH, PosColor)
                e.IsInputKey = True
            Case Keys.Escape
                Call CancelMarkedKoma(FNo(PosF))
                e.IsInputKey = True
            Case Keys.Tab
                If e.Shift Then
                    Combo1.Select()
                Else
                    Text1.Select()
                End If
                e.IsInputKey = True
        End Select
    End Sub

    Private Sub Picture1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Picture1.DoubleClick
        ' MouseDown has already moved PD/PH to the clicked cell, so this toggles blocking on that
        ' cell.
        Call ProtectF(FNo(PosF), PD, PH)
    End Sub

    Private Sub Picture1_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseDown
        Dim D, H, X, Y As Integer

        X = eventArgs.X
        Y = eventArgs.Y
        ' Pixel to cell: for example, with CharWidth 8 and LineLeft 0, X = 100 gives (100 - 24) \
        ' 48 = 1, which is column DayTop + 1; with CharHeight 16 and LineTop 0, Y = 40 gives (40 -
        ' 32) \ 16 + 1 = hour 1.
        D = (X - LineLeft - CharWidth * 3) \ (CharWidth * 6) + DayTop
        H = (Y - LineTop - CharHeight * 2) \ CharHeight + 1
        If D < DayTop Or DayBottom < D Then
            Exit Sub
        End If
        If H < 1 Or NHour < H Then
            Exit Sub
        End If

        '現在の入力をTextに反映する
        Call GetText()

        TextF = False
        Text2.Visible = False

        ' Activating the form first makes this form the active MDI child before Picture1 takes
        ' focus.
        Activate()      'マウスによってフォーカスが切り替わった時用
        Picture1.Select()
        Call DrawPos(PD, PH, PicBackColor)
        PD = D
        PH = H
        Call DrawPos(PD, PH, PosColor)

        If eventArgs.Button = Windows.Forms.MouseButtons.Right Then
            ' The menu is shown only for hours that exist on that day, because PopUpMenuF reads
            ' FTable at PD/PH.
            If PH <= DayHour(PD) Then
                Call PopUpMenuF()
                FormMain.ContextMenuStripM.Show(Picture1, New Point(X, Y))
            End If
        End If
    End Sub

    Private Sub Text1_MouseDown(sender As Object, e As MouseEventArgs) Handles Text1.MouseDown
        Text1.SelectionStart = 0
        Text1.SelectionLength = Len(Text1.Text)
    End Sub
    Private Sub Text1_TextChanged(sender As Object, e As EventArgs) Handles Text1.TextChanged
        Dim N As Integer

        ' DisplayTable writes FKyoyou into Text1 on every redraw; during loading that must not set
        ' ChangedBaseDataF.
        If LoadF = False Then Exit Sub

        With Text1
            ' CheckTextLeave is given the limits 1 and 99 and puts the resulting value in N, which
            ' is then compared with the stored value.
            Call CheckTextLeave(.Text, 1, 99, N)
        End With

        If FKyoyou(CurrentF) <> N Then
            FKyoyou(CurrentF) = N
            ChangedBaseDataF = True
        End If
    End Sub

    ''' <summary>
    ''' Up, Down and Enter, and Shift+Left and Shift+Right, each write the edit back, move the cell,
    ''' and reopen the box on the new cell; plain Left and Right still move the caret inside the
    ''' text.
    ''' </summary>
    Private Sub Text2_KeyDown(eventSender As Object, eventArgs As KeyEventArgs) Handles Text2.KeyDown
        Dim KeyCode As Integer = eventArgs.KeyCode

        Select Case KeyCode
            Case Keys.Up
                Call GetText()
                Call PUp(PD, PH)
                Call SetText()
                eventArgs.SuppressKeyPress = True
            Case Keys.Down
                Call GetText()
                Call PDown(PD, PH)
                Call SetText()
                eventArgs.SuppressKeyPress = True
            Case Keys.Return
                Call GetText()
                Call PRight(PD, PH)
                Call SetText()
                eventArgs.SuppressKeyPress = True
        End Select
        If eventArgs.Shift Then
            Select Case KeyCode
                Case Keys.Left
                    Call GetText()
                    Call PLeft(PD, PH)
                    Call SetText()
                    eventArgs.SuppressKeyPress = True
                Case Keys.Right
                    Call GetText()
                    Call PRight(PD, PH)
                    Call SetText()
                    eventArgs.SuppressKeyPress = True
            End Select
        End If
    End Sub

    Private Sub Text_KeyPress(eventSender As Object, eventArgs As KeyPressEventArgs) Handles Text2.KeyPress, Text1.KeyPress
        Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)

        ' The Tab character is turned into Chr(0) and marked handled, so focus moves on Tab but no
        ' tab is typed into Text1 or Text2.
        If KeyAscii = Keys.Tab Then
            KeyAscii = 0
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Text2_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text2.Leave
        ' Leaving the box by any route writes the typed number back before the box is hidden.
        Call GetText()

        TextF = False
        Text2.Visible = False
    End Sub

    ''' <summary>
    ''' A left click opens the editor on the clicked cell of the lower grid, but only if that hour
    ''' exists on that day.
    ''' </summary>
    Private Sub Picture2_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture2.MouseDown
        Dim D, H, X, Y As Integer


        X = eventArgs.X
        Y = eventArgs.Y
        Select Case eventArgs.Button
            Case Windows.Forms.MouseButtons.Left

                D = (X - LineLeft - CharWidth * 3) \ (CharWidth * 6) + DayTop
                H = (Y - LineTop - CharHeight * 2) \ CharHeight + 1
                If D < DayTop Or DayBottom < D Then
                    Exit Sub
                End If
                If H < 1 Or NHour < H Then
                    Exit Sub
                End If
                Activate()      'マウスによってフォーカスが切り替わった時用
                Picture2.Select()

                '現在の入力をTextに反映する
                Call GetText()

                PD = D
                PH = H
                If PH <= DayHour(PD) Then
                    Call SetText()

                    Text2.Visible = True
                    Text2.Select()
                    TextF = True
                End If
        End Select
    End Sub

    Public Sub SetMenu()
        Dim M As Integer

        ' In VB, Mod keeps the sign of the dividend, so a blocked value such as -301 gives -1
        ' here.
        M = FTable(FNo(PosF), PD, PH) Mod 100

        With FormMain
            .mnuFix.Text = "固定(&F)"
            .mnuFlex.Text = "半固定(&Q)"
            .mnuSuppress.Text = "禁止(&P)"

            ' The captions are reset first, so for an hour that the day does not have the menu
            ' keeps its default text and no item is enabled.
            If PH > DayHour(PD) Then Exit Sub

            Select Case M
                Case 0
                    .mnuSuppress.Enabled = True
                Case -1
                    .mnuSuppress.Text = "禁止解除(&P)"
                    .mnuSuppress.Enabled = True
            End Select
        End With
    End Sub
    Private Sub PopUpMenuF()
        Dim M As Integer

        M = FTable(FNo(PosF), PD, PH) Mod 100
        With FormMain
            .PopUpMenuMClear()

            ' A cell with a class shows the table items, a free cell offers blocking, and a
            ' blocked cell offers unblocking.
            Select Case M
                Case Is > 0
                    .pumTableT.Visible = True
                    .pumTableC.Visible = True
                Case 0
                    .pumSuppress.Visible = True
                Case -1
                    .pumNonSuppress.Visible = True
            End Select
            If M > 0 Then
                .pumTableT.Enabled = True
                .pumTableC.Enabled = True
                Call .SetMenuF(FNo(PosF), PD, PH)
            End If
        End With
    End Sub
    Public Sub MenuModify(ByRef Index As Integer)
        Select Case Index
            Case 8
                Call ProtectF(FNo(PosF), PD, PH)
        End Select
    End Sub
    ''' <summary>
    ''' The parameter PosF hides the field of the same name and holds the FNo code, not the list
    ''' position; a cell with a class is refused with a message.
    ''' </summary>
    Private Sub ProtectF(PosF As Integer, D As Integer, H As Integer)
        Dim I, M, X1, X2, Y1, Y2, DoNo As Integer

        Call CancelMarkedKoma(PosF)

        If H > DayHour(D) Then Exit Sub

        I = FTable(PosF, D, H)

        M = I Mod 100

        If M > 0 Then
            MsgOkE("コマがあります。")
            Exit Sub
        End If

        ' -I - 1 swaps between free and blocked and keeps the number: 300 (number 3, free) becomes
        ' -301 (remainder -1), and -301 becomes 300 again.
        FTable(PosF, D, H) = -I - 1

        GraphicsA = Graphics1

        If M = 0 Then
            ' Only the one changed cell is drawn, at the same character column and row that
            ' DisplayTable uses for day D and hour H.
            Call PrintD((D - DayTop) * KomaL + 4, H + 1, PicForeColor, "****")

            DoNo = 9
        Else
            X1 = LineLeft + ((D - DayTop) * KomaL + 3) * CharWidth + 2
            Y1 = LineTop + (H + 1) * CharHeight + 2
            X2 = LineLeft + ((D - DayTop + 1) * KomaL + 3) * CharWidth - 2
            Y2 = LineTop + (H + 2) * CharHeight - 2
            Call FillBox(X1, Y1, X2, Y2, PicBackColor)

            DoNo = 10
        End If

        Picture1.Refresh()

        ' The log entry is SetInt(3), then the count of changed cells (1 here), then one SetInt3
        ' triple per cell, the same layout GChangeSuppress builds for many cells.
        Call SetDoM(DoNo, SetInt(3) + SetInt(1) + SetInt3(PosF, D, H))
    End Sub

    Public Sub GMenu(Index As Integer)
        Select Case Index
            Case 6
                ' 6 blocks every free cell in the selected range, and 7 unblocks every blocked
                ' one.
                Call GChangeSuppress(9, 0, -1)
            Case 7
                Call GChangeSuppress(10, -1, 0)
        End Select
    End Sub
    Private Sub GChangeSuppress(DoNo As Integer, M1 As Integer, M2 As Integer)
        ' The local PD and PH hide the cursor fields, so this loop leaves the cursor where it was.
        Dim I, J, PD, PH, M As Integer
        Dim S1 As String

        GNOk = 0

        S1 = ""
        For I = 1 To LabelSelectedN
            J = FNo(LabelSelectedNo(I))

            For PD = GDayS To GDayE
                For PH = GHourS To GHourE
                    If PH <= DayHour(PD) Then
                        M = FTable(J, PD, PH)
                        If M Mod 100 = M1 Then
                            GNOk = GNOk + 1
                            ' The same -M - 1 swap as in ProtectF; only cells whose remainder
                            ' equals M1 are changed and added to S1.
                            FTable(J, PD, PH) = -M - 1
                            S1 = S1 + SetInt3(J, PD, PH)
                        End If
                    End If
                Next PH
            Next PD
        Next I

        ' Nothing is logged or redrawn when no cell matched.
        If GNOk > 0 Then
            Call SetDoM(DoNo, SetInt(3) + SetInt(GNOk) + S1)

            Call DisplayAllTable()
        End If
    End Sub
    Public Sub CancelMarkedKoma(F As Integer)
        If MarkedKomaF Then
            Call DisplayTable(F)
        End If
    End Sub

    ''' <summary>
    ''' Draws both bitmaps from scratch for table F. Each is cleared completely, so the Picture1
    ''' cursor frame disappears until DrawPos runs again; hours past DayHour(D) show "※" in both
    ''' grids.
    ''' </summary>
    Public Sub DisplayTable(F As Integer)
        Dim I, J, Color1, D, H As Integer

        CurrentF = F
        MarkedKomaF = False

        GraphicsA = Graphics1
        FillBox(0, 0, Bitmap1.Width, Bitmap1.Height, PicBackColor)
        Call DrawFrame(KomaL, 1)

        I = 4
        For D = DayTop To DayBottom
            J = 2
            For H = 1 To NHour
                If DayHour(D) < H Then
                    Call PrintD(I, J, PicForeColor, "※")
                Else
                    Select Case FTable(F, D, H) Mod 100
                        Case Is > 0
                            ' A moved class is coloured with MovedBackColor, and MovedF 3 also
                            ' sets MarkedKomaF so that CancelMarkedKoma will redraw it later.
                            Select Case MovedF(D, H)
                                Case 0
                                    Color1 = PicForeColor

                                Case 1
                                    Color1 = MovedBackColor

                                Case 3
                                    Color1 = MovedBackColor

                                    MarkedKomaF = True
                            End Select
                            Call PrintD(I, J, Color1, UStr(GetClass(F, D, H), LenK))
                        Case 0
                            Call PrintD(I, J, PicForeColor, Space(LenK))
                        Case Else
                            Call PrintD(I, J, PicForeColor, StrDup(LenK, "*"c))
                    End Select
                End If
                J = J + 1
            Next H
            I = I + KomaL
        Next D

        Picture1.Refresh()

        Text1.Text = CStr(FKyoyou(F))

        GraphicsA = Graphics2
        FillBox(0, 0, Bitmap2.Width, Bitmap2.Height, PicBackColor)
        Call DrawFrame(KomaL, 1)

        I = 4
        For D = DayTop To DayBottom
            J = 2
            For H = 1 To NHour
                If DayHour(D) < H Then
                    Call PrintD(I, J, PicForeColor, "※")
                Else
                    ' Magnitude divided by 100 is the number: -1207 and 1207 both show 12, and 100
                    ' (blank) shows spaces. Mid(..., 2) removes the leading blank that Str adds to
                    ' a positive number.
                    Select Case Math.Abs(FTable(F, D, H)) \ 100
                        Case Is < 100
                            Call PrintD(I, J, PicForeColor, UStr(Mid(Str(Math.Abs(FTable(F, D, H)) \ 100), 2), 4))
                        Case Else
                            Call PrintD(I, J, PicForeColor, "    ")
                    End Select
                End If
                J = J + 1
            Next H
            I = I + KomaL
        Next D

        Picture2.Refresh()
    End Sub
    ''' <summary>
    ''' A remainder above 1 is shown as that number. For 1, each positive CTable entry for D and H
    ''' is used modulo 10000 as a base K, and K to K + DBQ(base) are searched for one whose DAF
    ''' equals F; if none is found, "  *" is returned.
    ''' </summary>
    Private Function GetClass(F As Integer, D As Integer, H As Integer) As String
        Dim K, M, J, K1, N As Integer

        M = FTable(F, D, H) Mod 100
        If M > 1 Then
            Return UInt(M, 3)
        Else
            For J = 1 To NC
                M = CTable(J, D, H)
                If M > 0 Then
                    N = M Mod 10000
                    For K1 = 0 To DBQ(N)
                        K = N + K1
                        If F = DAF(K) Then
                            Return GetCName(K)
                        End If
                    Next K1
                End If
            Next J
            Return "  *"
        End If
    End Function
    ''' <summary>
    ''' Draws a one-cell frame on the bitmap, so it survives a repaint, and on the control, so it
    ''' shows at once; for example, D = DayTop gives X = LineLeft + 3 * CharWidth + 1.
    ''' </summary>
    Private Sub DrawPos(D As Integer, H As Integer, Color1 As Integer)
        Dim W, L, X, Y As Integer
        Dim P As New Pen(ColorTranslator.FromOle(Color1))

        X = LineLeft + (3 + (D - DayTop) * KomaL) * CharWidth + 1
        Y = LineTop + (H + 1) * CharHeight + 1
        W = KomaL * CharWidth - 2
        L = CharHeight - 2

        GraphicsA = Graphics1
        GraphicsA.DrawRectangle(P, X, Y, W, L)

        GraphicsA = Picture1.CreateGraphics()
        GraphicsA.DrawRectangle(P, X, Y, W, L)
        GraphicsA.Dispose()
        ' GraphicsA is set back to the bitmap so later drawing does not use the graphics that was
        ' just disposed.
        GraphicsA = Graphics1
        P.Dispose()
    End Sub
    Private Sub SetText()

        SD = PD
        SH = PH

        ' The box is placed over the cell of the lower grid using the same formula as DrawPos,
        ' offset by Picture2's position.
        Text2.Left = Picture2.Left + LineLeft + (3 + (PD - DayTop) * KomaL) * CharWidth + 1
        Text2.Top = Picture2.Top + LineTop + (PH + 1) * CharHeight + 1

        Dim N As Integer = FTable(CurrentF, PD, PH)
        Dim AN As Integer = Math.Abs(N) \ 100
        Dim S As String

        ' Stored 100 means blank, so the box opens empty; otherwise the number is shown with Str's
        ' leading blank removed and is fully selected, so typing replaces it.
        If AN = 100 Then
            S = ""
        Else
            S = Mid(Str(AN), 2)
        End If
        Text2.Text = S
        Text2.SelectionStart = 0
        Text2.SelectionLength = Len(S)
    End Sub

    ''' <summary>
    ''' Writes the open box back into the cell at SD/SH and always redraws. Empty text, or an hour
    ''' the day does not have, stores 100 (blank); any other value is clamped to 0..99.
    ''' </summary>
    Private Sub GetText()
        Dim N, M, L As Integer

        If TextF = False Then Exit Sub

        If DayHour(SD) < SH Then
            N = 100
        Else
            With Text2
                If .Text = "" Then
                    N = 100
                Else
                    N = IVal(.Text)
                    If N < 0 Then
                        N = 0
                    ElseIf N > 99 Then
                        N = 99
                    End If
                End If
            End With
        End If

        M = FTable(CurrentF, SD, SH)
        ' The block state is kept while the number changes: with the old value 507 and input 12
        ' the result is 1207, and with the old value -501 and input 12 the result is -1201.
        If M >= 0 Then
            L = N * 100 + (M Mod 100)
        Else
            L = -N * 100 - 1
        End If

        If M <> L Then
            FTable(CurrentF, SD, SH) = L
            ' The changed flag is set only when the stored value actually differs.
            ChangedNikkaF = True
        End If

        Call DisplayTable(CurrentF)
    End Sub
    Private Sub DispNextFTable(ByRef PosF As Integer)
        If PosF < NF Then
            PosF = PosF + 1
            ' Setting the scroll bar runs VScroll1_ValueChanged, which moves the combo selection
            ' and redraws.
            VScroll1.Value = PosF
        End If
    End Sub

    Private Sub DispBackFTable(ByRef PosF As Integer)
        If PosF > 1 Then
            PosF = PosF - 1
            VScroll1.Value = PosF
        End If
    End Sub


    ''' <summary>
    ''' Both grids are repainted only by copying their bitmap, so all drawing must go to Bitmap1 or
    ''' Bitmap2 first.
    ''' </summary>
    Private Sub Picture1_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Picture1.Paint
        If Bitmap1 IsNot Nothing Then e.Graphics.DrawImage(Bitmap1, 0, 0)
    End Sub

    Private Sub Picture2_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Picture2.Paint
        If Bitmap2 IsNot Nothing Then e.Graphics.DrawImage(Bitmap2, 0, 0)
    End Sub
End Class
