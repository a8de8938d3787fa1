''' <summary>
''' Print and clipboard helpers for grid data. SetPage copies the saved paper, orientation and
''' margins into PageSetting. SetPrint turns page settings and font metrics into shared layout
''' values: margins, character width and height, columns and rows per page, and MarginHead.
''' GetHeader must run before SetPrint, because SetPrint reads HeaderF. PrintData, PrintHeader,
''' PrintG and PrintOut then draw with those values. ClipData appends quoted, tab-separated lines to
''' ClipT through the Joint helpers.
''' </summary>
Module VBBan
    ''' <summary>
    ''' Shared font for PrintG and PrintOut. PrintHeader disposes and replaces it, and leaves it
    ''' holding the body font, so rows drawn after PrintHeader use that font.
    ''' </summary>
    Dim FontA As Font
    Dim BrushA As Brush = Brushes.Black
    Sub SetSelectDGV(ByRef dgv As DataGridView, Row1 As Integer, Col1 As Integer, Row2 As Integer, Col2 As Integer, RowF As Boolean)
        If RowF = False Then
            SetSelectCells(dgv, Row1, Col1, Row2, Col2)
        Else
            SetSelectRows(dgv, Row1, Row2)
        End If

    End Sub

    ''' <summary>
    ''' When no printer is installed, an error is shown and the combo stays empty with no selection.
    ''' </summary>
    Sub SetPrinterName(ByRef cmb As ComboBox)
        With cmb
            .Items.Clear()

            For Each S As String In Printing.PrinterSettings.InstalledPrinters
                .Items.Add(S)
            Next

            If .Items.Count = 0 Then
                MsgOkE("使用できるプリンターがありません。")
                Exit Sub
            End If

            Dim N As Integer
            For N = 0 To .Items.Count - 1
                If .Items(N).ToString = PrinterName Then
                    .SelectedIndex = N
                    Exit For
                End If
            Next

            ' Falls back to the first printer when PrinterName is not in the list.
            If .SelectedIndex < 0 Then .SelectedIndex = 0

        End With

    End Sub

    Sub SetPage()

        ' 10/2.54 is about 3.937, which turns a millimetre value into the hundredths of an inch
        ' that Margins use: 20 * 3.937 = 78.74, which CInt makes 79.
        Const Cent2Inch As Single = 10 / 2.54

        '  ページ設定を変更
        PageSetting.PaperSize = PaperSize
        PageSetting.Landscape = Landscape
        PageSetting.Margins.Top = CInt(MarginTopM * Cent2Inch)
        PageSetting.Margins.Bottom = CInt(MarginBottomM * Cent2Inch)
        PageSetting.Margins.Left = CInt(MarginLeftM * Cent2Inch)
        PageSetting.Margins.Right = CInt(MarginRightM * Cent2Inch)

    End Sub

    Sub SetPrint(PrintDocument1 As Printing.PrintDocument, PreviewF As Boolean)

        '  base font
        Dim TitleFont As New Font(TitleFontName, TitleFontSize)
        Dim PrintFont As New Font(PrinterFontName, PrinterFontSize)

        '  page size
        PrinterObject.Graphics.PageUnit = GraphicsUnit.Display

        Dim Dfy1 As Single
        Dim Dfy2 As Single
        Dim ZWid As Single
        Dim YWid As Single
        With PrintDocument1.DefaultPageSettings

            ' Dfz1 and Dfz2 are the unprintable strips at the left and right, and Dfy1 and Dfy2 at
            ' the top and bottom. Subtracting them makes each margin count from the printable
            ' area's corner. Example: paper 827 wide, printable 787, HardMarginX 20 gives Dfz2 =
            ' 20, so a left margin of 100 becomes 80.
            Dim ZLen As Integer = .PaperSize.Width
            Dim YLen As Integer = .PaperSize.Height
            ZWid = .PrintableArea.Width
            YWid = .PrintableArea.Height
            ' Mono leaves PrintableArea empty, so the whole paper stands in for it.
            If ZWid = 0 Then ZWid = ZLen : YWid = YLen
            ' Both pairs are swapped so that the width values run across the landscape page.
            If .Landscape = True Then
                Swap(YLen, ZLen)
                Swap(ZWid, YWid)
            End If
            Dim Dfz1 As Single = .HardMarginX
            Dim Dfz2 As Single = ZLen - Dfz1 - ZWid
            Dfy1 = .HardMarginY
            Dfy2 = YLen - Dfy1 - YWid
            MarginLeft = .Margins.Left - Dfz1
            MarginRight = .Margins.Right - Dfz2
            MarginTop = .Margins.Top - Dfy1
            MarginBottom = .Margins.Bottom - Dfy2

        End With
        ' A margin smaller than the hardware strip would go negative, so it is clamped to the
        ' printable edge.
        If MarginLeft < 0 Then MarginLeft = 0
        If MarginRight < 0 Then MarginRight = 0
        If MarginTop < 0 Then MarginTop = 0
        If MarginBottom < 0 Then MarginBottom = 0

        Dim Width0 As Single = ZWid - MarginLeft - MarginRight
        Dim Height0 As Single = YWid - MarginTop - MarginBottom

        ' The width of "AA" minus the width of "A" cancels the padding that MeasureString adds: 30
        ' - 18 gives 12 per character.
        Dim S2 As SizeF = PrinterObject.Graphics.MeasureString("AA", PrintFont)
        Dim DfWA As Single = S2.Width
        S2 = PrinterObject.Graphics.MeasureString("A", PrintFont)
        PrintCharW = DfWA - S2.Width

        S2 = PrinterObject.Graphics.MeasureString("A", PrintFont)
        Dim DCharHA As Single = S2.Height
        S2 = PrinterObject.Graphics.MeasureString("A", TitleFont)
        ' The title band is the title font's height plus a quarter of a body line, and a body row
        ' is 1.25 times the body font's height.
        TitleHeight = CSng(S2.Height + DCharHA * 0.25)
        PrintCharH = DCharHA * 1.25
        TitleFont.Dispose()
        PrintFont.Dispose()

        ' Whole characters per line: 700 / 12 = 58.3 gives 58.
        PrintColN = CInt(Int(Width0 / PrintCharW))

        '  header
        If HTitleF = True Then
            If TitleHeight < PrintCharH Then TitleHeight = PrintCharH
        ElseIf HeaderF = True Then
            TitleHeight = PrintCharH
        ElseIf KeisenF = True Then
            TitleHeight = PrintCharH
        Else
            TitleHeight = 0
        End If
        ' MarginHead is the top of the body area used by PrintOut. With KeisenF it is moved up one
        ' row.
        MarginHead = MarginTop + TitleHeight
        If KeisenF = True Then
            MarginHead = MarginHead - PrintCharH
        Else

        End If

        ' Whole rows that fit below the title band.
        PrintRowN = CInt(Int((Height0 - TitleHeight) / PrintCharH))

        '  preview from monitor
        If PreviewF = True Then
            ' The preview uses the page margins as set, without the hardware strips taken off.
            MarginLeft = PrintDocument1.DefaultPageSettings.Margins.Left
            MarginTop = PrintDocument1.DefaultPageSettings.Margins.Top
            MarginHead = MarginTop + TitleHeight
            If KeisenF = True Then
                MarginHead = MarginHead - PrintCharH
            End If
        End If

        ' Mono's printer graphics draw text as if one unit were a point, whatever PageUnit says, so
        ' for a real print there every unit is made a point and scaled to a hundredth of an inch.
        If PreviewF = False And Type.GetType("Mono.Runtime") IsNot Nothing Then
            PrinterObject.Graphics.PageUnit = GraphicsUnit.Point
            PrinterObject.Graphics.Transform = New Drawing2D.Matrix(0.72F, 0, 0, 0.72F, 0, 0)
        End If

    End Sub

    ''' <summary>
    ''' HeaderF is True when any header option is on. PageNo is reset to 0, so each page must raise
    ''' it before PrintData runs. Each part is added with two leading spaces, and Mid(HText, 2)
    ''' drops the first of them: "  a.txt  date" becomes " a.txt  date".
    ''' </summary>
    Sub GetHeader()

        HText = ""
        If HTitleF = False And HNameF = False And HDateF = False And HTimeF = False And HPageF = False Then
            HeaderF = False
        Else
            HeaderF = True

            If HNameF = True And FileName > "" Then HText = HText & "  " & FileName
            If HDateF = True Then HText = HText & "  " & DateString
            If HTimeF = True Then HText = HText & "  " & Left(TimeString, 5)
            If HText > "" Then HText = Mid(HText, 2) Else HText = ""
        End If
        PageNo = 0

    End Sub

    ''' <summary>
    ''' Prints page PageNo of the 1-based grid rows PA to PB. Two rows are kept for the title and
    ''' the column headings. Column widths are converted to characters through CharWidth.
    ''' </summary>
    Sub PrintData(Title As String, dgv As DataGridView, NoF As Boolean)

        With dgv
            Dim ColLenA(.ColumnCount) As Integer
            Dim YPosA(.ColumnCount) As Single
            YPosA(0) = MarginLeft
            If NoF = True Then
                ColLenA(0) = 5
            Else
                ColLenA(0) = CInt(.RowHeadersWidth / CharWidth)
            End If
            Dim N As Integer
            For N = 1 To .ColumnCount
                ColLenA(N) = CInt(.Columns(N - 1).Width / CharWidth)
            Next
            For N = 1 To .ColumnCount
                ' YPosA holds horizontal positions. Each column starts after the previous one's
                ' width plus a 2-character gap: 80 + (5 + 2) * 12 = 164.
                YPosA(N) = YPosA(N - 1) + (ColLenA(N - 1) + 2) * PrintCharW
            Next

            Dim RowN As Integer = PrintRowN - 2
            If RowN < 1 Then RowN = 1
            ' This is the page count rounded up. For PA=1, PB=100 and RowN=48, (99 + 48) \ 48 = 3.
            ' Page 2 covers rows 49 to 96, and page 3 covers 97 to 144, which is cut to 100.
            PageN = ((PB - PA) + RowN) \ RowN
            Dim Ryy1 As Integer = PA + (PageNo - 1) * RowN
            Dim Ryy2 As Integer = Ryy1 + RowN - 1
            If Ryy2 > PB Then Ryy2 = PB

            '  print header
            Dim YPos As Single = MarginTop
            ' PrintHeader also switches FontA to the body font that the title and rows below are
            ' drawn in.
            PrintHeader()

            '  title
            YPos = MarginTop + TitleHeight
            PrintG(YPosA(0), YPos, "■" & Title)
            YPos = YPos + PrintCharH

            If NoF = True Then
                ' ColLenA(0) - 2 spaces plus "NO." is 6 characters for a width of 5, matching a
                ' row number of width 5 followed by ".".
                PrintG(YPosA(0), YPos, Space(ColLenA(0) - 2) & "NO.")
            Else
                PrintG(YPosA(0), YPos, GetPrintData(.TopLeftHeaderCell.Value, ColLenA(0)))
            End If

            For N = 1 To .ColumnCount
                PrintG(YPosA(N), YPos, GetPrintData(CStr(.Columns(N - 1).HeaderCell.Value), ColLenA(N)))
            Next

            For ROW As Integer = Ryy1 To Ryy2
                YPos = YPos + PrintCharH
                If NoF = True Then
                    PrintG(YPosA(0), YPos, UInt(ROW, ColLenA(0)) & ".")
                Else
                    PrintG(YPosA(0), YPos, GetPrintData(CStr(.Rows(ROW - 1).HeaderCell.Value), ColLenA(0)))
                End If
                For N = 1 To .ColumnCount
                    PrintG(YPosA(N), YPos, GetPrintData(CStr(.Rows(ROW - 1).Cells(N - 1).Value), ColLenA(N)))
                Next

            Next

        End With

    End Sub

    ''' <summary>
    ''' Cuts WA to L display columns. Asc is negative for characters that take two bytes in the
    ''' system code page, and these count as 2. When the text is cut, ".." is added, so the result
    ''' can be up to L+2 columns. With L=4, "ABCDEF" becomes "ABCD..". Empty input returns "".
    ''' </summary>
    Private Function GetPrintData(WA As String, L As Integer) As String

        Dim S3Flag As Boolean = False
        Dim S As Integer = Len(WA)
        Dim ZWA As String
        Dim DF As String = ""
        Dim M As Integer = 0
        For N As Integer = 1 To S
            ZWA = Mid(WA, N, 1)
            If Asc(ZWA) >= 0 Then M += 1 Else M += 2
            If M > L Then
                S3Flag = True
                Exit For
            End If
            DF &= ZWA
        Next
        If S3Flag = True Then DF &= ".."
        Return DF

    End Function

    ''' <summary>
    ''' The title is drawn 2 characters in from the left margin in the title font. The page and
    ''' header text is right-aligned, leaving 2 columns free.
    ''' </summary>
    Sub PrintHeader()

        If HTitleF = True Then
            If FontA IsNot Nothing Then FontA.Dispose()
            FontA = New Font(TitleFontName, TitleFontSize)
            PrintG(MarginLeft + 2 * PrintCharW, MarginTop, HTitle)
        End If

        Dim AAA As String
        If HPageF = True Then
            ' Mid(..., 2) removes the leading space that Str puts before a positive number.
            AAA = Mid(Str(PageNo), 2) & "/" & Mid(Str(PageN), 2) & " ページ"
            If HText > "" Then
                AAA = HText & "  " & AAA
            End If
        Else
            AAA = HText
        End If
        ' With PrintColN 58 and a 20-column text, drawing starts at 36 characters from MarginLeft.
        Dim Dfx As Single = MarginLeft + (PrintColN - NLen(AAA) - 2) * PrintCharW
        If Dfx < 0 Then Dfx = 0
        Dim Dfy As Single = MarginTop
        ' When the title band is taller than a row, the text moves down to the band's last row.
        If TitleHeight > PrintCharH Then Dfy = Dfy + TitleHeight - PrintCharH

        If FontA IsNot Nothing Then FontA.Dispose()
        FontA = New Font(PrinterFontName, PrinterFontSize)
        PrintG(Dfx, Dfy, AAA)

    End Sub

    ''' <summary>
    ''' X and Y are counted in characters and rows from MarginLeft and MarginHead.
    ''' </summary>
    Sub PrintOut(X As Integer, Y As Integer, A As String)
        PrinterObject.Graphics.DrawString(A, FontA, BrushA, MarginLeft + X * PrintCharW, MarginHead + Y * PrintCharH)
    End Sub

    Sub PrintG(GX As Single, GY As Single, A As String)
        PrinterObject.Graphics.DrawString(A, FontA, BrushA, GX, GY)
    End Sub

    ''' <summary>
    ''' Reads the active FormData child and appends to ClipT, without clearing it. The lines are a
    ''' title line, a heading line and then rows PA to PB, each with JN columns.
    ''' </summary>
    Sub ClipData()

        Dim MF As FormData = FormMain.ActiveMdiChild
        Dim M As Integer
        Dim AA As String = ""
        With MF
            Dim N2 As Integer = .JN
            Dim NoF As Boolean = .NoF
            Dim DAA As String = "■" & .Text
            With .DataGridView1
                JointLine(DAA)

                If NoF = True Then
                    AA = JointTop("NO")
                Else
                    AA = JointTop(.TopLeftHeaderCell.Value)
                End If

                Dim N As Integer
                For N = 1 To N2
                    JointCell(AA, .Columns(N - 1).HeaderCell.Value)
                Next

                JointLine(AA)

                For M = PA To PB

                    If NoF = True Then
                        AA = JointTop(M.ToString)
                    Else
                        AA = JointTop(.Rows(M - 1).HeaderCell.Value)
                    End If

                    For N = 1 To N2
                        JointCell(AA, .Rows(M - 1).Cells(N - 1).Value)
                    Next

                    JointLine(AA)

                Next
            End With
        End With

    End Sub

    ''' <summary>
    ''' Each field is wrapped in double quotes with inner quotes doubled. Fields are joined by tabs,
    ''' and JointCell2 and JointCell3 put Chr(10) between the parts of a multi-line field.
    ''' </summary>
    Function JointTop(B As String) As String
        Return Chr(34) & SetQuot(B) & Chr(34)
    End Function

    Sub JointCell(ByRef A As String, B As String)
        A = A & Chr(9) & Chr(34) & SetQuot(B) & Chr(34)
    End Sub

    Sub JointCell2(ByRef A As String, B1 As String, B2 As String)
        A = A & Chr(9) & Chr(34) & SetQuot(B1) & Chr(10) & SetQuot(B2) & Chr(34)
    End Sub

    Sub JointCell3(ByRef A As String, B1 As String, B2 As String, B3 As String)
        A = A & Chr(9) & Chr(34) & SetQuot(B1) & Chr(10) & SetQuot(B2) & Chr(10) & SetQuot(B3) & Chr(34)
    End Sub

    Private Function SetQuot(A As String) As String

        ' Len of Nothing is 0, so a Nothing cell value becomes "".
        If Len(A) = 0 Then
            Return ""
        Else
            Return A.Replace(Chr(34), Chr(34) & Chr(34))
        End If

    End Function

    ''' <summary>
    ''' Each line ends with CRLF.
    ''' </summary>
    Sub JointLine(ByRef A As String)
        ClipT = ClipT & A & vbCrLf
    End Sub

End Module
