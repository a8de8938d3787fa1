' Shows a dialog for editing the timetable cell width and the twenty display colors, with a live
' preview drawn into an off-screen bitmap. Load copies the shared color globals into the local
' KomaColor array. The color picker, the preset button and the width combo all change only that
' local copy, then call DisplayKoma to redraw. OK writes the width and every color back to the
' globals and refreshes the main view. Cancel simply closes, so the globals stay untouched.
' DisplayKoma must run before DrawKoma or DrawPos, because it sets KomaL1, which both of them
' read.
Option Strict Off
Option Explicit On
Friend Class FormDesignKoma
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Last index of KomaColor and of List1; the constants below index both of them in the same
    ''' order, so there are 20 entries, 0 to 19.
    ''' </summary>
    Const ListN As Integer = 19

    Const FreeF As Integer = 0
    Const FreeT As Integer = 1
    Const FreeB As Integer = 2

    Const FixF As Integer = 3
    Const FixT As Integer = 4
    Const FixB As Integer = 5

    Const FlexF As Integer = 6
    Const FlexT As Integer = 7
    Const FlexB As Integer = 8

    Const MarkF As Integer = 9
    Const MarkT As Integer = 10
    Const MarkB As Integer = 11

    Const MovedF As Integer = 12
    Const MovedT As Integer = 13
    Const MovedB As Integer = 14

    Const PicF As Integer = 15
    Const PicB As Integer = 16

    Const TitleF As Integer = 17

    Const LineF As Integer = 18

    Const PosF As Integer = 19

    ''' <summary>
    ''' Preview grid size: ND day columns and NH period rows, each row two text lines tall.
    ''' </summary>
    Const ND As Integer = 5
    Const NH As Integer = 6

    ''' <summary>
    ''' Number of sample columns filled with the repeating cell styles.
    ''' </summary>
    Const KomaH1 As Integer = 2

    ''' <summary>
    ''' Preview column width in characters, equal to the combo value plus one. DisplayKoma sets it,
    ''' and DrawKoma and DrawPos depend on it.
    ''' </summary>
    Dim KomaL1 As Integer
    ''' <summary>
    ''' Selects which preset the next btnVal click applies. The presets cycle 1, 2, 3, then back to
    ''' 1.
    ''' </summary>
    Dim NormalColor As Integer
    ''' <summary>
    ''' Working colors in the same integer format that RGB() and ColorTranslator.ToOle produce. They
    ''' only reach the globals when OK is pressed.
    ''' </summary>
    Dim KomaColor(ListN) As Integer

    ''' <summary>
    ''' Sized for the widest allowed setting (combo value MovedF, so KomaL1 = 13): 3 + 13 × 5 = 68
    ''' character widths. It is 13 rows tall: one header row plus six two-line period rows. Narrower
    ''' settings shrink only Picture1, never the bitmap.
    ''' </summary>
    Dim Bitmap1 As New Bitmap((3 + (MovedF + 1) * ND) * CharWidth + 5, MovedT * CharHeight + 5)
    ''' <summary>
    ''' Draws into Bitmap1 for the whole life of the form, and is released in the Disposed handler.
    ''' </summary>
    Dim Graphics1 As Graphics = Graphics.FromImage(Bitmap1)

    Private Sub FormDesignKoma_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadForm(Me, Nothing)

        ' Matches the bitmap height without the 5-pixel margin being added twice.
        Picture1.Height = MovedT * CharHeight + 5

        Combo1.Items.Clear()
        ' Offers widths 4 to MovedF (12). MovedF is reused here as the upper width limit, and the
        ' same bounds appear in the TextChanged and Leave handlers.
        For i As Integer = 4 To MovedF
            Combo1.Items.Add(CStr(i))
        Next i
        ' Setting Text can raise TextChanged and draw before KomaColor is filled. The DisplayKoma
        ' call further down redraws with the real colors.
        Combo1.Text = CStr(LenK)


        Dim S As String

        List1.Items.Clear()

        ' Twenty comma-separated labels whose order matches the index constants, so a list
        ' position equals a KomaColor index.
        S = "自由コマ科目,自由コマ教師,自由コマ背景,固定コマ科目,固定コマ教師,固定コマ背景,半固定コマ科目,半固定コマ教師,半固定コマ背景,目印コマ科目,目印コマ教師,目印コマ背景,移動コマ科目,移動コマ教師,移動コマ背景,ボード文字,ボード背景,曜日･時限,罫線,カーソル"

        For i As Integer = 0 To ListN
            List1.Items.Add(ReadStr(S))
        Next i

        KomaColor(FreeF) = FreeForeColor
        KomaColor(FreeT) = FreeForeColor2
        KomaColor(FreeB) = FreeBackColor

        KomaColor(FixF) = FixForeColor
        KomaColor(FixT) = FixForeColor2
        KomaColor(FixB) = FixBackColor

        KomaColor(FlexF) = FlexForeColor
        KomaColor(FlexT) = FlexForeColor2
        KomaColor(FlexB) = FlexBackColor

        KomaColor(MarkF) = MarkForeColor
        KomaColor(MarkT) = MarkForeColor2
        KomaColor(MarkB) = MarkBackColor

        KomaColor(MovedF) = MovedForeColor
        KomaColor(MovedT) = MovedForeColor2
        KomaColor(MovedB) = MovedBackColor

        KomaColor(PicF) = PicForeColor
        KomaColor(PicB) = PicBackColor

        KomaColor(TitleF) = TitleColor

        KomaColor(LineF) = LineColor

        KomaColor(PosF) = PosColor

        DisplayKoma()
        ' Set after the first draw, so the first preset click applies preset 1.
        NormalColor = 1

        List1.SelectedIndex = 0
        Combo1.Select()
    End Sub

    Private Sub FormDesignKoma_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            System.Windows.Forms.Help.ShowHelp(FormMain, HelpFile, System.Windows.Forms.HelpNavigator.Topic, Text & ".htm")
        End If
    End Sub

    Private Sub FormDesignKoma_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveForm(Me, Nothing)
    End Sub

    Private Sub FormDesignKoma_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' The Graphics object is disposed before the bitmap it was created from.
        Graphics1.Dispose()
        Bitmap1.Dispose()
    End Sub
    'コマの幅の変更

    Private Sub Combo1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo1.TextChanged
        Dim N As Integer = IVal(Combo1.Text)
        ' Redraws only for a complete value within range, so partial typing such as "1" on the way
        ' to "12" does not lay out an invalid grid.
        If N >= 4 And N <= MovedF Then
            DisplayKoma()
        End If
    End Sub
    'エンター入力時のエラーチェック
    Private Sub Combo1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo1.Leave
        With Combo1
            ' Passes the same bounds, 4 and MovedF, as the item list.
            CheckTextLeave(.Text, 4, MovedF, 0)
        End With
        DisplayKoma()
    End Sub

    '色設定の変更

    Private Sub List1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles List1.DoubleClick
        SetColor()
    End Sub

    Private Sub List1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles List1.KeyDown

        If e.KeyCode = Keys.Space Then
            SetColor()
        End If

    End Sub

    Private Sub btnColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnColor.Click

        SetColor()

    End Sub

    Private Sub SetColor()

        ' Nothing is selected, so there is no KomaColor entry to assign.
        If List1.SelectedIndex < 0 Then Exit Sub

        With FormMain.ColorDialog1
            ' CustomColor receives the dialog's sixteen custom slots, indices 0 to PicF (15). C is
            ' white, which marks a slot as free.
            Dim CustomColor(), C As Integer
            C = RGB(255, 255, 255)

            CustomColor = .CustomColors
            Dim N As Integer = 0
            For i As Integer = 0 To ListN
                Dim B As Boolean
                ' Black (0) and white are never copied into the custom palette.
                If KomaColor(i) <> 0 And KomaColor(i) <> C Then
                    B = False
                    For j As Integer = 0 To PicF
                        If KomaColor(i) = CustomColor(j) Then
                            B = True
                            Exit For
                        End If
                    Next j

                    If Not B Then
                        ' Each color not yet present goes into the first white slot at or after N.
                        ' For example, if slots 0 and 1 are white, the first new color fills slot
                        ' 0 and the next one fills slot 1. If no white slot remains, the color is
                        ' skipped.
                        For j As Integer = N To PicF
                            If CustomColor(j) = C Then
                                CustomColor(j) = KomaColor(i)
                                N = N + 1
                                Exit For
                            End If
                        Next j
                    End If
                End If
            Next i
            ' The array is assigned back because changes to the local array do not reach the
            ' dialog otherwise.
            .CustomColors = CustomColor
            .FullOpen = True
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Converts the chosen color to the integer format used by KomaColor. The selected
                ' list index is the KomaColor index.
                KomaColor(List1.SelectedIndex) = ColorTranslator.ToOle(.Color)
            End If
        End With

        DisplayKoma()
    End Sub

    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click

        ' If OK is triggered while the combo still has focus, Leave has not run yet, so validation
        ' runs here before the value is read.
        If Combo1.Focused Then Call Combo1_Leave(Combo1, System.EventArgs.Empty)
        LenK = IVal(Combo1.Text)
        ' Uses the same plus-one rule as KomaL1 in DisplayKoma.
        KomaL = LenK + 1

        FreeForeColor = KomaColor(FreeF)
        FreeForeColor2 = KomaColor(FreeT)
        FreeBackColor = KomaColor(FreeB)

        FixForeColor = KomaColor(FixF)
        FixForeColor2 = KomaColor(FixT)
        FixBackColor = KomaColor(FixB)

        FlexForeColor = KomaColor(FlexF)
        FlexForeColor2 = KomaColor(FlexT)
        FlexBackColor = KomaColor(FlexB)

        MarkForeColor = KomaColor(MarkF)
        MarkForeColor2 = KomaColor(MarkT)
        MarkBackColor = KomaColor(MarkB)

        MovedForeColor = KomaColor(MovedF)
        MovedForeColor2 = KomaColor(MovedT)
        MovedBackColor = KomaColor(MovedB)

        PicForeColor = KomaColor(PicF)
        PicBackColor = KomaColor(PicB)
        TitleColor = KomaColor(TitleF)
        LineColor = KomaColor(LineF)
        PosColor = KomaColor(PosF)

        ' The globals must be updated before the main view is refreshed.
        RefreshFormM()
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    '標準設定１，２の表示

    Private Sub btnVal_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnVal.Click
        Select Case NormalColor
            Case 1

                KomaColor(FreeF) = RGB(255, 255, 255)
                KomaColor(FreeT) = RGB(0, 255, 0)
                KomaColor(FreeB) = RGB(0, 128, 128)

                KomaColor(FixF) = RGB(0, 0, 0)
                KomaColor(FixT) = RGB(0, 255, 0)
                KomaColor(FixB) = RGB(159, 159, 159)

                KomaColor(FlexF) = RGB(255, 255, 255)
                KomaColor(FlexT) = RGB(0, 255, 0)
                KomaColor(FlexB) = RGB(0, 50, 50)

                KomaColor(MarkF) = RGB(255, 255, 255)
                KomaColor(MarkT) = RGB(0, 255, 0)
                KomaColor(MarkB) = RGB(255, 128, 64)

                KomaColor(MovedF) = RGB(255, 255, 255)
                KomaColor(MovedT) = RGB(0, 255, 0)
                KomaColor(MovedB) = RGB(255, 64, 64)

                KomaColor(PicF) = RGB(255, 255, 255)
                KomaColor(PicB) = RGB(0, 0, 0)
                KomaColor(TitleF) = RGB(255, 255, 255)
                KomaColor(LineF) = RGB(0, 255, 0)
                KomaColor(PosF) = RGB(255, 255, 0)

                NormalColor = 2
                ' The button caption names the preset that the next click will apply.
                btnVal.Text = "標準設定 ２"
            Case 2

                KomaColor(FreeF) = RGB(0, 0, 0)
                KomaColor(FreeT) = RGB(0, 0, 255)
                KomaColor(FreeB) = RGB(255, 255, 255)

                KomaColor(FixF) = RGB(0, 0, 0)
                KomaColor(FixT) = RGB(0, 0, 255)
                KomaColor(FixB) = RGB(175, 175, 175)

                KomaColor(FlexF) = RGB(0, 0, 0)
                KomaColor(FlexT) = RGB(0, 0, 255)
                KomaColor(FlexB) = RGB(223, 223, 223)

                KomaColor(MarkF) = RGB(0, 0, 0)
                KomaColor(MarkT) = RGB(0, 0, 255)
                KomaColor(MarkB) = RGB(255, 255, 0)

                KomaColor(MovedF) = RGB(0, 0, 0)
                KomaColor(MovedT) = RGB(0, 0, 255)
                KomaColor(MovedB) = RGB(255, 174, 94)

                KomaColor(PicF) = RGB(0, 0, 0)
                KomaColor(PicB) = RGB(153, 255, 153)

                KomaColor(TitleF) = RGB(0, 0, 0)
                KomaColor(LineF) = RGB(0, 0, 0)
                KomaColor(PosF) = RGB(0, 0, 255)

                NormalColor = 3
                btnVal.Text = "標準設定 ３"
            Case 3

                ' Preset three is given as raw integers in the same format as the RGB() values
                ' above.
                KomaColor(FreeF) = 0
                KomaColor(FreeT) = 16711680
                KomaColor(FreeB) = 10944422

                KomaColor(FixF) = 0
                KomaColor(FixT) = 16711680
                KomaColor(FixB) = 11513775

                KomaColor(FlexF) = 0
                KomaColor(FlexT) = 16711680
                KomaColor(FlexB) = 14671839

                KomaColor(MarkF) = 0
                KomaColor(MarkT) = 16711680
                KomaColor(MarkB) = 65535

                KomaColor(MovedF) = 0
                KomaColor(MovedT) = 16711680
                KomaColor(MovedB) = 4899071

                KomaColor(PicF) = 0
                KomaColor(PicB) = 16777215

                KomaColor(TitleF) = 0
                KomaColor(LineF) = 11513775

                KomaColor(PosF) = 16711680


                NormalColor = 1
                btnVal.Text = "標準設定 １"
        End Select
        DisplayKoma()
    End Sub
    'コマの表示

    Private Sub DisplayKoma()
        Dim I, J, D, A, H, J1, J2 As Integer
        Dim StrA, StrB As String
        ' The grid pen takes the LineF color. It is disposed at the end of this method.
        Dim Pen1 As New Pen(ColorTranslator.FromOle(KomaColor(LineF)))
        KomaL1 = IVal(Combo1.Text) + 1
        ' Only the visible width follows the setting. The bitmap stays at maximum size and is
        ' clipped by the picture box.
        Picture1.Width = (3 + KomaL1 * ND) * CharWidth + 5
        ' The drawing helpers here draw through GraphicsA, so it has to point at the preview
        ' bitmap before the background is filled.
        GraphicsA = Graphics1
        FillBox(0, 0, Bitmap1.Width, Bitmap1.Height, KomaColor(PicB))

        Dim X1 As Integer = LineLeft
        Dim X2 As Integer = LineLeft + (3 + KomaL1 * ND) * CharWidth
        Dim Y1 As Integer = LineTop
        Dim Y2 As Integer = LineTop + MovedT * CharHeight

        D = X1
        GraphicsA.DrawLine(Pen1, D, Y1, D, Y2)

        ' Skips the three-character period label column before the first day line.
        D = D + 3 * CharWidth

        ' ND + 1 lines, each KomaL1 characters apart, bound the five day columns. With KomaL1 = 7,
        ' the last line sits 3 + 35 = 38 characters from X1, which equals X2.
        For I = 0 To ND
            GraphicsA.DrawLine(Pen1, D, Y1, D, Y2)
            D = D + KomaL1 * CharWidth
        Next I

        H = Y1
        GraphicsA.DrawLine(Pen1, X1, H, X2, H)

        ' Skips the one-line day header. Seven lines spaced two rows apart then end at 1 + 12 = 13
        ' rows, which equals Y2.
        H = H + CharHeight

        For I = 0 To NH
            GraphicsA.DrawLine(Pen1, X1, H, X2, H)
            H = H + 2 * CharHeight
        Next I

        ' Day names are placed in the same character-cell coordinates that DrawKoma uses. Each
        ' name starts two characters into its column.
        D = 5
        For I = 1 To ND
            PrintD(D, 0, KomaColor(TitleF), DayName(I))
            D = D + KomaL1
        Next I

        A = 1
        For I = 1 To NH
            PrintD(1, A, KomaColor(TitleF), HourName(I))
            A = A + 2
        Next I

        ' Columns 1 and 2 get the free, fixed, flex and mark styles in rows 1 to 4, and the empty
        ' style in row 6. Row 5 gets the moved style in column 1 only.
        For I = 1 To KomaH1
            DrawKoma(I, 1, KomaColor(FreeF), KomaColor(FreeT), KomaColor(FreeB), "自由", "教師")
            DrawKoma(I, 2, KomaColor(FixF), KomaColor(FixT), KomaColor(FixB), "固定", "教師")
            DrawKoma(I, 3, KomaColor(FlexF), KomaColor(FlexT), KomaColor(FlexB), "半固定", "教師")
            DrawKoma(I, 4, KomaColor(MarkF), KomaColor(MarkT), KomaColor(MarkB), "目印", "教師")
            DrawKoma(I, 6, KomaColor(PicF), KomaColor(PicF), KomaColor(PicB), "空き", "")
        Next I

        DrawKoma(1, 5, KomaColor(MovedF), KomaColor(MovedT), KomaColor(MovedB), "移動", "教師")

        ' The cursor frames column 2 in rows 1 to 5, including row 5, which has no cell fill.
        DrawPos(2, 1)
        DrawPos(2, 2)
        DrawPos(2, 3)
        DrawPos(2, 4)
        DrawPos(2, 5)

        Pen1.Dispose()
        ' Forces Paint to copy the updated bitmap to the screen.
        Picture1.Refresh()

    End Sub
    '座標D,Hにコマの描画
    Private Sub DrawKoma(ByRef K1 As Integer, ByRef K2 As Integer, ByRef ColorF As Integer, ByRef ColorT As Integer, ByRef ColorB As Integer, ByRef A As String, ByRef B As String)
        Dim X1, X2, Y1, Y2 As Integer
        ' K1 is the day column and K2 is the period row. The fill is inset 2 pixels inside the
        ' grid lines. For example, with K1 = 2, K2 = 3 and KomaL1 = 7, the cell spans characters
        ' 10 to 17 across and text rows 5 to 7 down.
        X1 = LineLeft + (3 + (K1 - 1) * KomaL1) * CharWidth + 2
        Y1 = LineTop + (K2 * 2 - 1) * CharHeight + 2
        X2 = LineLeft + (3 + K1 * KomaL1) * CharWidth - 2
        Y2 = LineTop + (K2 * 2 + 1) * CharHeight - 2

        FillBox(X1, Y1, X2, Y2, ColorB)

        Dim P1, P2 As Integer

        ' Text starts one character past the cell's left edge and on the cell's first line. The
        ' teacher label goes on the line below.
        P1 = (4 + (K1 - 1) * KomaL1)
        P2 = (1 + (K2 - 1) * 2)

        ' Both labels get a width of KomaL1 - 1, keeping them inside the column.
        PrintD(P1, P2, ColorF, UStr(A, KomaL1 - 1))
        PrintD(P1, P2 + 1, ColorT, UStr(B, KomaL1 - 1))
    End Sub
    '座標D,Hにカーソルの描画

    Private Sub DrawPos(ByVal D As Integer, ByVal H As Integer)
        Dim Pen1 As New Pen(ColorTranslator.FromOle(KomaColor(PosF)))
        Dim X0, Y0, W, H0 As Integer
        ' Uses the same cell geometry as DrawKoma, but inset only 1 pixel, so the frame sits just
        ' outside the filled area.
        X0 = LineLeft + (3 + (D - 1) * KomaL1) * CharWidth + 1
        Y0 = LineTop + (H * 2 - 1) * CharHeight + 1
        W = KomaL1 * CharWidth - 2
        H0 = 2 * CharHeight - 2
        GraphicsA.DrawRectangle(Pen1, X0, Y0, W, H0)
        Pen1.Dispose()
    End Sub

    Private Sub Picture1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture1.Paint
        ' Paint copies the prepared bitmap. All actual drawing happens in DisplayKoma.
        If Not Bitmap1 Is Nothing Then
            e.Graphics.DrawImage(Bitmap1, 0, 0)
        End If
    End Sub
End Class
