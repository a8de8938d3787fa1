''' <summary>
''' Helpers for a DataGridView and for print layout. SetTopRow scrolls a grid so that a 1-based row
''' is visible, and SetSelectDGV sends a selection either to cell selection or to row selection.
''' SetPage writes the shared paper size, orientation and millimetre margins into the shared page
''' settings. SetPrint reads a PrintDocument's settings and derives shared layout values: margins
''' measured inside the printer's hard margins, character width, line height, columns per line, rows
''' per page, title height and the head offset. SetPrint measures text through
''' PrinterObject.Graphics, so that object must exist before SetPrint is called.
''' </summary>
Module TCommon

    Public Sub SetTopRow(ByRef dgv As DataGridView, ByVal I As Integer)
        Dim ViewRowMin As Integer
        Dim ViewRowMax As Integer
        Dim ViewRowCount As Integer
        Dim NY As Integer

        With dgv
            ' The index is made 1-based. FirstDisplayedScrollingRowIndex is -1 when no row is
            ' shown, which gives 0 here and skips the scroll.
            ViewRowMin = .FirstDisplayedScrollingRowIndex + 1
            If ViewRowMin > 0 Then
                ' Visible rows are estimated from the first row's height, less one. For example, a
                ' 200 px grid with 20 px rows gives 9, so with row 1 on top, rows 1 to 8 count as
                ' visible.
                ViewRowCount = Int(.Height / .Rows(0).Height) - 1
                ViewRowMax = ViewRowMin + ViewRowCount - 2
                If I < ViewRowMin Or I > ViewRowMax Then
                    If ViewRowCount > 3 Then
                        ' The target row is placed three rows below the top, clamped to the first
                        ' row. For example, I = 15 puts row 12 on top, which is index 11.
                        NY = I - 3
                        If NY < 1 Then NY = 1
                    Else
                        NY = I
                    End If
                    .FirstDisplayedScrollingRowIndex = NY - 1
                End If
            End If
        End With
    End Sub

    Public Sub SetSelectDGV(ByRef dgv As DataGridView, ByVal Row1 As Integer, _
    ByVal Col1 As Integer, ByVal Row2 As Integer, ByVal Col2 As Integer, ByVal RowF As Boolean)
        If RowF = False Then
            Call SetSelectCells(dgv, Row1, Col1, Row2, Col2)
        Else
            Call SetSelectRows(dgv, Row1, Row2)
        End If
    End Sub

    Public Sub SetPage()
        Dim UnitMM As Single 'mm
        ' This is 100 / 25.4, which converts millimetres to the hundredths of an inch that Margins
        ' use; 10 mm becomes 39.
        UnitMM = 3.937008 '1mm=0.03937008inch 
        With PageSetting
            .PaperSize = PaperSize
            .Landscape = Landscape '縦向きFalse横向きTrue
            .Margins.Top = CInt(MarginTopM * UnitMM)
            .Margins.Bottom = CInt(MarginBottomM * UnitMM)
            .Margins.Left = CInt(MarginLeftM * UnitMM)
            .Margins.Right = CInt(MarginRightM * UnitMM)
        End With
    End Sub

    Public Sub SetPrint(ByVal PrintDocument1 As System.Drawing.Printing.PrintDocument, ByVal PreviewF As Boolean)
        Dim H As Single
        Dim MMTitleFont As System.Drawing.Font = New Font(TitleFontName, TitleFontSize)
        Dim MMPrintFont As System.Drawing.Font = New Font(PrinterFontName, PrinterFontSize)

        ' Display units give printer measurements in hundredths of an inch, which matches the
        ' PageSettings values.
        PrinterObject.Graphics.PageUnit = GraphicsUnit.Display

        Dim TextH As Single '文字Hight
        Dim PageW As Integer '用紙の幅 Width
        Dim PageH As Integer '用紙の高さ hight
        Dim PrintH As Single '印刷可能な高さ hight
        Dim PrintW As Single '印刷可能な幅 Width
        Dim RigthOffset As Single '右余白
        Dim LeftOffset As Single '左余白

        Dim SpaceH As Single 'TOP制限位置/上部制限位置/端数の縦幅 Spaceは余り、ハードマージンの制限

        Dim TextSize As System.Drawing.SizeF '文字サイズ

        Dim PageSetting As System.Drawing.Printing.PageSettings
        PageSetting = PrintDocument1.DefaultPageSettings

        '用紙サイズの取得
        PageW = PageSetting.PaperSize.Width
        PageH = PageSetting.PaperSize.Height

        '印刷可能領域の大きさ
        PrintW = PageSetting.PrintableArea.Width
        PrintH = PageSetting.PrintableArea.Height

        '用紙方向
        If PageSetting.Landscape = True Then
            ' Width and height are swapped so that they follow the landscape page.
            Call Swap(PageH, PageW)
            Call Swap(PrintW, PrintH)
        End If
        '余白
        LeftOffset = PageSetting.HardMarginX
        ' This is the unprintable strip on the right: the paper width less the left hard margin
        ' and the printable width.
        RigthOffset = PageW - LeftOffset - PrintW


        SpaceH = PageSetting.HardMarginY
        H = PageH - SpaceH - PrintH

        '実際にセットされている余白を取得する
        MarginLeft = PageSetting.Margins.Left - LeftOffset
        MarginRight = PageSetting.Margins.Right - RigthOffset
        MarginTop = PageSetting.Margins.Top - SpaceH
        MarginBottom = PageSetting.Margins.Bottom - H
        PageSetting = Nothing

        If MarginLeft < 0 Then MarginLeft = 0
        If MarginRight < 0 Then MarginRight = 0
        If MarginTop < 0 Then MarginTop = 0
        If MarginBottom < 0 Then MarginBottom = 0


        '印刷可能領域の高さと幅 垂直幅/用紙の幅→余り
        PrintH = PrintH - MarginTop - MarginBottom
        PrintW = PrintW - MarginLeft - MarginRight

        '文字の幅と高さ
        TextSize = PrinterObject.Graphics.MeasureString("AA", MMPrintFont)
        ' The width of "AA" minus the width of "A" cancels the padding that MeasureString adds,
        ' leaving the advance of one character.
        PrintCharW = TextSize.Width

        TextSize = PrinterObject.Graphics.MeasureString("A", MMPrintFont)
        PrintCharW = PrintCharW - TextSize.Width '文字間のスペース
        TextSize = PrinterObject.Graphics.MeasureString("A", MMPrintFont)
        TextH = TextSize.Height '1行目とTITLEの間 P用紙

        'タイトル文字の高さを取得する
        TextSize = PrinterObject.Graphics.MeasureString("A", MMTitleFont)
        ' The fonts are disposed only after the last measurement that needs them.
        MMTitleFont.Dispose()
        MMPrintFont.Dispose()
        ' The title gets a quarter of a print line as extra spacing.
        TitleHeight = TextSize.Height + TextH * 0.25

        PrintCharH = TextH * 1.25 'Vertical D用紙P用紙

        PrintColN = Int(PrintW / PrintCharW) '１行印刷カラム数
        ' A title takes at least one print line. Without a title, HeaderF or KeisenF still
        ' reserves one line; otherwise no line is reserved.
        If HTitleF = True Then
            If TitleHeight < PrintCharH Then
                TitleHeight = PrintCharH
            End If
        Else
            If HeaderF = True Then
                TitleHeight = PrintCharH
            Else
                If KeisenF = True Then
                    TitleHeight = PrintCharH
                Else
                    TitleHeight = 0
                End If
            End If
        End If

        MarginHead = MarginTop + TitleHeight

        ' When KeisenF is set, the head moves up by one line.
        If KeisenF = True Then
            MarginHead = MarginHead - PrintCharH
        Else
        End If

        ' This is the number of whole rows that fit below the title. For example, PrintH 1000,
        ' TitleHeight 25 and PrintCharH 20 give 48.
        PrintRowN = Int((PrintH - TitleHeight) / PrintCharH)

        ' Preview uses the configured left and top margins without the hard-margin adjustment. The
        ' right and bottom margins, PrintColN and PrintRowN keep the adjusted values.
        If PreviewF = True Then
            MarginLeft = PrintDocument1.DefaultPageSettings.Margins.Left
            MarginTop = PrintDocument1.DefaultPageSettings.Margins.Top
            MarginHead = MarginTop + TitleHeight
            If KeisenF = True Then
                MarginHead = MarginHead - PrintCharH
            End If
        End If
    End Sub

End Module
