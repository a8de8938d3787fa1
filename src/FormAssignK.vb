' Shows a scrollable grid for one day (S1): one column per entry of TKan, one row per hour, and
' lets the user pick a column, returning the choice through the shared KanReturn and PA values.
' All drawing goes into the off-screen Bitmap1 through the shared GraphicsA, and the Paint handler
' copies that bitmap to Picture1. RefreshForm sizes the bitmap and scroll bar, DisplayTable
' redraws the visible columns from HScroll1.Value, and DrawPos draws or erases the cursor on both
' the bitmap and the screen. Arrow keys and clicks move ColP; Enter, double-click, a menu item or
' Escape close the form.
Option Strict Off
Option Explicit On
Friend Class FormAssignK
    Inherits System.Windows.Forms.Form
    Public LoadF As Boolean
    ''' <summary>
    ''' ColA is the first scrolled column shown, ColB the last column that fully fits, ColC is ColB
    ''' plus one partly visible column when more remain, ColN the total and ColND how many fit; ColP
    ''' is the selected column, always kept between ColA and ColB.
    ''' </summary>
    Dim RowP, ColP As Integer
    Dim ColB As Integer
    Dim ColND, ColN As Integer
    Dim ColA As Integer
    Dim ColC As Integer
    Dim RowB As Integer
    Dim RowND, RowN As Integer
    Dim RowA As Integer
    Dim RowC As Integer
    Dim DataL, DataH As Integer
    Dim FixL As Integer
    Dim CellL As Integer
    Dim CellH As Integer
    Dim FixH As Integer
    Dim FixWidth As Integer
    Dim CellWidth As Integer
    Dim CellHeight As Integer
    Dim FixHeight As Integer
    Public S2, S1 As Integer
    ''' <summary>
    ''' A 1x1 bitmap exists from the start so RefreshForm can always dispose the old bitmap and
    ''' graphics before making new ones.
    ''' </summary>
    Dim Bitmap1 As New Bitmap(1, 1)
    Dim Graphics1 As Graphics = Graphics.FromImage(Bitmap1)
    Private Sub FormAssignK_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Text = "自習監督の割付：" & DALVORIA.MakeDate(S1)
        Call LoadForm(Me)
        ColN = NKan
        ColN = NKan
        RowN = NHour
        ' Fixed width in characters: a 5-character hour-label column plus the pinned column for
        ' TKan(0).
        FixL = 5 + KomaL
        FixH = 2
        ColP = 1
        RowP = 1
        ColA = 1
        RowA = 1
        RefreshForm()
        Picture1.Select()
        ' Set only after the first refresh so Resize events during loading do not draw before the
        ' counts above are set.
        LoadF = True
        ' Defaults to 3, the same code as Escape, so closing the window with no choice reports a
        ' cancel.
        KanReturn = 3
    End Sub

    Private Sub FormModifyTT_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        If LoadF = True Then
            RefreshForm()
        End If
    End Sub
    Public Sub RefreshForm()
        DataL = KomaL
        DataH = 2
        CellL = DataL
        CellH = DataH
        Picture1.Width = Me.ClientRectangle.Width
        Picture1.Height = (2 + 2 * NHour) * CharHeight + 5
        HScroll1.Left = Picture1.Left
        HScroll1.Top = Picture1.Top + Picture1.Height
        HScroll1.Width = Picture1.Width
        Picture1.BackColor = System.Drawing.ColorTranslator.FromOle(PicBackColor)
        ' Counts how many whole columns fit beside the fixed part, e.g. 800 px at CharWidth 10 is
        ' 80 chars; with KomaL 6, FixL is 11, so (80 - 11) \ 6 = 11 columns.
        ColND = (Picture1.ClientRectangle.Width \ CharWidth - FixL) \ CellL
        If ColND < 1 Then ColND = 1
        RowND = NHour
        Graphics1.Dispose()
        Bitmap1.Dispose()
        ' Wide enough for the fixed part plus ColND + 1 columns, so the extra partial column ColC
        ' also fits; tall enough for two header rows plus two text rows per hour.
        Bitmap1 = New Bitmap((3 + KomaL + KomaL * (ColND + 1)) * CharWidth + 5, (1 + 2 * (RowND + 1)) * CharHeight + 5)
        Graphics1 = Graphics.FromImage(Bitmap1)
        If ColND < 1 Then ColND = 1
        ' When every column fits, the scroll range is capped at 1; otherwise the scroll value can
        ' reach any column number.
        If ColN < ColND Then
            HScroll1.Maximum = 1
        Else
            HScroll1.Maximum = ColN
        End If
        DisplayTable()
        SettingNo = 0
    End Sub

    Private Sub FormAssignK_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            System.Windows.Forms.Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, Text & "監督の手動割付.htm")
        End If
    End Sub

    Private Sub FormAssignK_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveForm(Me)
        LoadF = False
    End Sub
    Public Sub MenuK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuKanTry.Click, mnuKanCancel.Click, mnuKanPass.Click
        ' Each of the three menu items carries its return code in Tag, so one handler serves all
        ' of them.
        Dim Index As Integer = CInt(CType(eventSender, System.Windows.Forms.ToolStripMenuItem).Tag)
        KanReturn = Index
        ' The selected column is passed back even for the cancel item; the caller reads KanReturn
        ' to decide whether PA matters.
        PA = ColP
        Me.Close()
    End Sub

    Private Sub HScroll1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScroll1.ValueChanged
        DisplayTable()
    End Sub

    Private Sub Picture1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture1.GotFocus
        DrawPos(ColP, PosColor)
    End Sub
    Private Sub Picture1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture1.LostFocus
        DrawPos(ColP, PicBackColor)
    End Sub
    Private Sub Picture1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Picture1.DoubleClick
        KanReturn = 1
        PA = ColP
        Me.Close()
    End Sub

    Private Sub Picture1_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Picture1.PreviewKeyDown
        Dim KeyCode As Integer = e.KeyCode
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Left
                DrawPos(ColP, PicBackColor)
                PLeft(ColP)
                DrawPos(ColP, PosColor)
                e.IsInputKey = True
            Case System.Windows.Forms.Keys.Right
                DrawPos(ColP, PicBackColor)
                PRight(ColP)
                DrawPos(ColP, PosColor)
                e.IsInputKey = True
            Case System.Windows.Forms.Keys.Return
                KanReturn = 1
                PA = ColP
                e.IsInputKey = True
                Me.Close()
            Case System.Windows.Forms.Keys.Escape
                KanReturn = 3
                e.IsInputKey = True
                Me.Close()
            Case Else
                ' Marking every key as an input key keeps arrow keys and Enter from being used for
                ' focus movement, so they reach this control.
                e.IsInputKey = True
        End Select
    End Sub

    Private Sub Picture1_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseDown
        Dim K1 As Integer
        Dim X As Integer = eventArgs.X
        Dim Y As Integer = eventArgs.Y
        Select Case eventArgs.Button
            Case System.Windows.Forms.MouseButtons.Left
                GetPos(X, ColA, K1)
                ' Rejects clicks on the hour labels or the pinned column (K1 = 0) and on the
                ' partial column past ColB.
                If K1 < ColA Or K1 > ColB Then Exit Sub
                DrawPos(ColP, PicBackColor)
                ColP = K1
                DrawPos(ColP, PosColor)
        End Select
    End Sub
    Private Sub GetPos(ByRef X As Integer, ByRef ColA As Integer, ByRef K1 As Integer)
        Dim X1 As Integer
        ' Removes the 5-character label area and the pinned column, e.g. with LineLeft 0,
        ' CharWidth 10 and KomaL 6, X = 200 gives X1 = 90 and K1 = 90 \ 60 + ColA = ColA + 1.
        X1 = X - LineLeft - CharWidth * (5 + KomaL)
        If X1 < 0 Then
            K1 = 0
        Else
            K1 = X1 \ (CharWidth * KomaL) + ColA
        End If
    End Sub
    Private Sub DisplayTable()
        Dim D As Integer
        Dim StartX, StartY As Integer
        ' FillBox and PrintD draw through the shared GraphicsA, so it must point at the bitmap
        ' before any drawing.
        GraphicsA = Graphics1

        ColA = HScroll1.Value
        ColB = ColA + ColND - 1
        If ColB > ColN Then ColB = ColN
        ColC = ColB
        If ColB < ColN Then ColC = ColB + 1

        FillBox(0, 0, Bitmap1.Width, Bitmap1.Height, PicBackColor)
        Call DrawFrame(ColND, NHour, KomaL, 2)

        PrintD(1, 0, TitleColor, "教師")
        PrintD(1, 1, TitleColor, "回数")

        StartY = 2
        For D = 1 To NHour
            PrintD(2, StartY, TitleColor, HourName(D))
            StartY = StartY + 2
        Next D
        StartX = 6
        ' Column TKan(0) is always drawn first at character 6, whatever the scroll position;
        ' scrolled columns follow one KomaL step apart.
        DisplayT(TKan(0), S1, StartX)

        For D = ColA To ColC
            StartX = StartX + KomaL
            DisplayT(TKan(D), S1, StartX)
        Next D

        ' After scrolling, the cursor is pulled back into the visible range so it never sits on a
        ' hidden or partial column.
        If ColP < ColA Then
            ColP = ColA
        ElseIf ColP > ColB Then
            ColP = ColB
        End If
        DrawPos(ColP, PosColor)

        Picture1.Refresh()
    End Sub
    Private Sub DisplayT(ByVal T As Integer, ByVal D As Integer, ByVal X As Integer)
        PrintD(X, 0, TitleColor, UStr(TName(T), LenK))
        PrintD(X, 1, TitleColor, UInt(TK(T), LenK))
        Dim I As Integer
        For I = 1 To NHour
            DisplayKoma(T, D, I, X)
        Next I

    End Sub

    Public Sub DisplayKoma(ByVal T As Integer, ByVal D As Integer, ByVal H As Integer, ByVal X As Integer)
        Dim X1, Y1, X2, Y2 As Integer
        Dim Y As Integer
        Dim FC, FC2, BC, LC As Integer
        Dim SC As Integer
        Dim CR As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.ColorTranslator.FromOle(PicBackColor))
        GraphicsA = Graphics1
        Y = 2 + (H - 1) * 2
        ' The hundreds of thousands range picks the colour scheme: above 20000, above 10000 and
        ' any other positive value each get their own colours, while 0 and -1 use the plain
        ' picture colours.
        Select Case TTable(T, D, H)
            Case Is > 20000
                FC = FixForeColor
                FC2 = FixForeColor2
                BC = FixBackColor
            Case Is > 10000
                FC = FlexForeColor
                FC2 = FlexForeColor2
                BC = FlexBackColor
            Case Is > 0
                FC = FreeForeColor
                FC2 = FreeForeColor2
                BC = FreeBackColor
            Case -1, 0
                FC = PicForeColor
                FC2 = PicForeColor
                BC = PicBackColor
        End Select

        ' A TKTable of 0 hides the cell border, 1 highlights only the border, above 1 fills the
        ' whole cell with the highlight, and a negative value blanks the cell and draws its text
        ' in the highlight colour.
        Select Case TKTable(T, D, H)
            Case 0
                LC = BC
            Case 1
                LC = JishuuColor
            Case Is > 1
                BC = JishuuColor
                LC = JishuuColor
            Case Is < 0
                BC = PicBackColor
                LC = PicBackColor
                FC = JishuuColor
        End Select

        'セル内の塗り潰し
        X1 = LineLeft + (X - 1) * CharWidth + 2
        Y1 = LineTop + H * 2 * CharHeight + 2
        X2 = LineLeft + (X - 1 + KomaL) * CharWidth - 2
        Y2 = LineTop + (H * 2 + 2) * CharHeight - 2
        FillBox(X1, Y1, X2, Y2, BC)

        'セル枠を描く。
        Dim PN As New System.Drawing.Pen(System.Drawing.ColorTranslator.FromOle(LC))
        GraphicsA.DrawRectangle(PN, X1, Y1, X2 - X1, Y2 - Y1)

        'セル内容
        Select Case TTable(T, D, H)
            Case Is > 0
                ' The value Mod 10000 is the index used for both text lines, e.g. 20345 and 10345
                ' both give 345.
                SC = TTable(T, D, H) Mod 10000
                PrintD(X, Y, FC, UStr(SName(DAS(SC)), LenK))
                PrintD(X, Y + 1, FC2, UStr(GetCName(SC), LenK))
            Case -1
                PrintD(X, Y, FC, New String("*"c, LenK))
            Case -3
                ' For -3 the text comes from the row whose index is the negated TKTable value, and
                ' the two text lines are drawn in reverse order.
                SC = TTable(-TKTable(T, D, H), D, H)
                SC = SC Mod 10000
                PrintD(X, Y, FC, UStr(GetCName(SC), LenK))
                PrintD(X, Y + 1, FC, UStr(SName(DAS(SC)), LenK))
        End Select
        PN.Dispose()
        CR.Dispose()
    End Sub
    Private Sub DrawFrame(ByRef ColND As Integer, ByRef NHour As Integer, ByRef KomaL As Integer, ByRef KomaH As Integer)
        Dim CR As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.ColorTranslator.FromOle(LineColor))
        Dim I As Integer
        Dim x1, y1, x2, y2 As Integer
        Dim W, H As Integer
        x1 = LineLeft
        y1 = LineTop
        W = (FixL + (ColC - ColA + 1) * KomaL) * CharWidth
        H = (FixH + KomaH * NHour) * CharHeight
        x2 = x1 + W
        y2 = y1 + H
        GraphicsA.DrawRectangle(CR, x1, y1, W, H)
        x1 = LineLeft + 5 * CharWidth
        ' Draws ColC - ColA + 2 vertical lines: the left edge of the pinned column and the right
        ' edge of each column after it.
        For I = ColA - 1 To ColC
            GraphicsA.DrawLine(CR, x1, y1, x1, y2)
            x1 = x1 + KomaL * CharWidth
        Next I

        y1 = LineTop + 2 * CharHeight
        ' The first horizontal line sits under the two header rows; each later one is two rows
        ' lower, so every hour gets a two-row band.
        For I = 1 To NHour
            GraphicsA.DrawLine(CR, LineLeft, y1, x2, y1)
            y1 = y1 + KomaH * CharHeight
        Next I
        CR.Dispose()
    End Sub
    Private Sub DrawPos(ByVal R As Integer, ByVal C1 As Integer)
        Dim X1, Y1, W, H As Integer
        Dim R1 As Integer
        Dim CR As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.ColorTranslator.FromOle(C1))

        R1 = R - ColA + 1
        ' Uses the same layout as GetPos: R = ColA gives R1 = 1, the first column after the pinned
        ' one; the rectangle sits one pixel inside the grid lines, so redrawing it in the
        ' background colour erases it.
        X1 = LineLeft + (5 + R1 * KomaL) * CharWidth + 1
        ' S2 chooses the highlighted hour row; the cursor covers that row's two text lines.
        Y1 = LineTop + S2 * 2 * CharHeight + 1
        W = KomaL * CharWidth - 2
        H = 2 * CharHeight - 2
        GraphicsA = Graphics1
        GraphicsA.DrawRectangle(CR, X1, Y1, W, H)
        ' Also drawing straight on the screen shows the cursor at once without a full repaint;
        ' GraphicsA is then pointed back at the bitmap for later drawing.
        GraphicsA = Picture1.CreateGraphics
        GraphicsA.DrawRectangle(CR, X1, Y1, W, H)
        GraphicsA.Dispose()
        GraphicsA = Graphics1
        CR.Dispose()
    End Sub
    Private Sub PRight(ByRef ColP As Integer)
        '十字カーソルを一つ右へ動かす
        If ColP < ColN Then
            ColP = ColP + 1
            If ColP > ColB Then
                ColA = ColA + 1
                ' Changing the scroll value raises ValueChanged, which redraws the table and takes
                ' ColA again from the scroll bar.
                HScroll1.Value = ColA
            End If
        End If
    End Sub
    Private Sub PLeft(ByRef ColP As Integer)
        '十字カーソルを一つ左へ動かす
        If ColP > 1 Then
            ColP = ColP - 1
            If ColP < ColA Then
                ColA = ColA - 1
                HScroll1.Value = ColA
            End If
        End If
    End Sub

    Private Sub Picture1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture1.Paint
        If Bitmap1 IsNot Nothing Then e.Graphics.DrawImage(Bitmap1, 0, 0)
    End Sub
End Class
