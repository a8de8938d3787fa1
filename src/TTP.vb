' Produces the printed pages and clipboard text for the timetable, change-list and tally reports
' selected by MenuNo. SetPrintData prepares each report's data first. PrintTTM then renders one
' page per call, and the PageN set by the chosen renderer decides whether another page follows.
' PrintClip runs the matching Clip builder and then calls SetClipData. Cell text flows through the
' shared KomaItem array: GetTKoma, GetCKoma or GetFKoma fill it, and PrintKoma or ClipKoma consume
' it. Page 1 of each renderer computes slicing into module fields or Static locals that later
' pages reuse, so pages must be rendered in order starting from 1.
Imports VBMy
Imports VBAll

Module TTP
    ''' <summary>
    ''' Cell geometry shared by the timetable renderers. KomaW is a cell's width in character
    ''' columns, KomaH its height in lines, and LenW the width passed to UStr for each text line.
    ''' ItemN is how many KomaItem lines each cell prints or copies. ItemN comes from SetPrintData
    ''' and the others from PrintTTM, so SetPrintData has to run first.
    ''' </summary>
    Private KomaW, KomaH, LenW, ItemN As Integer
    ''' <summary>
    ''' Layout of the tally tables and of DrawFrame1. TopL/TopW describe the label column and
    ''' DataL/DataW a data column, each W being its L plus one separator character. TopH is the
    ''' number of header lines above the grid.
    ''' </summary>
    Private TopL, DataL, BottomL, TopH, DataH, BottomH, TopW, DataW, BottomW As Integer
    ''' <summary>
    ''' Top-left corner of every drawn frame in device units: the margins shifted right by 0.48 and
    ''' down by 0.84 of a character cell. PrintTTM sets it before any frame is drawn.
    ''' </summary>
    Private GXH, GYH As Single
    ''' <summary>
    ''' LabelL is the width of the name column in the day-across layouts, and KomaN is how many
    ''' names fit on one page. SepN is the index of the last day slice, so there are SepN + 1
    ''' slices. All three are computed on page 1 and reused by later pages.
    ''' </summary>
    Private LabelL, KomaN, SepN As Integer
    ''' <summary>
    ''' True when cells that differ from the base tables are drawn through PrintOutBold;
    ''' SetPrintData sets it per report.
    ''' </summary>
    Private PrintBoldF As Boolean
    ''' <summary>
    ''' Entry counts of the PT1, PC1 and PS1 ordering lists, each including the trailing total entry
    ''' 0.
    ''' </summary>
    Private NT1, NC1, NS1 As Integer
    ''' <summary>
    ''' Bold font used by PrintOutBold; it is recreated at the start of every PrintTTM call.
    ''' </summary>
    Private FontB As Font
    ''' <summary>
    ''' Up to three text lines of the cell currently being built, indexed from 1. The Get*Koma
    ''' routines clear and refill them for each cell.
    ''' </summary>
    Private KomaItem(3) As String
    ''' <summary>
    ''' Per-slice tables for the day-sliced layouts, indexed by slice 0..SepN. They hold the first
    ''' and last day index of each slice, and the right column (ColN) or bottom line (RowN) where
    ''' its frame ends.
    ''' </summary>
    Private ColN(30), RowN(30), DayS(30), DayE(30) As Integer
    ''' <summary>
    ''' Reference copies of the class and teacher tables, compared against CTable and TTable by
    ''' PrintChangedR and ClipChangedR. They are filled from the base tables or by LoadReferTable.
    ''' </summary>
    Private CTable1(100, 30, 10) As Integer
    Private TTable1(200, 30, 10) As Integer
    ''' <summary>
    ''' Per-row separator flags read by DrawFrameA, DrawFrameB and DrawFrameA1; a nonzero entry
    ''' draws a thick line after that row or column. Renderers copy TSepa, CSepa or FSepa into it,
    ''' and the frame routines also set the last entry to 1.
    ''' </summary>
    Private Sepa(300) As Integer
    ''' <summary>
    ''' Weekly tally: AW(file, day, hour) counts how many dates in PA..PB map to that base slot.
    ''' SetPlanJisuuWeek fills it.
    ''' </summary>
    Private AW(4, 7, 10) As Integer
    ''' <summary>
    ''' Teacher-by-column tally built by SetPlanJisuuT; row 0 and column 0 hold totals.
    ''' </summary>
    Private AT(200, 300) As Integer
    ''' <summary>
    ''' Class-by-column tally shared by SetPlanJisuuC and SetRealJisuu, with totals in row 0 and
    ''' column 0.
    ''' </summary>
    Private AC(100, 500) As Integer
    ''' <summary>
    ''' Ordering lists that map a printed row or column position (from 1) to an index into AT, AC or
    ''' KanN. The last entry is 0, so the totals row or column prints last.
    ''' </summary>
    Private PT1(201), PC1(301), PS1(501) As Integer
    ''' <summary>
    ''' Column captions for AC: the S names first, the B names after offset NS, and the total
    ''' caption at 0.
    ''' </summary>
    Private SBName(500) As String
    ''' <summary>
    ''' KanN(teacher, k) holds the three values captioned by KanW(k); row 0 holds the sums.
    ''' </summary>
    Private KanN(200, 3) As Integer
    ''' <summary>
    ''' Captions for the KanN columns, indexed 1 to 3; index 0 is a placeholder so the indexes
    ''' match.
    ''' </summary>
    Private KanW() As String = {"", "確定", "予定", "合計"}
    ''' <summary>
    ''' Brush for emphasised cells drawn by PrintOutBold.
    ''' </summary>
    Private BrushB As Brush = Brushes.Red
    ''' <summary>
    ''' Pen1 draws thin grid lines and Pen2 thick outlines; PrintTTM sets their widths on each page.
    ''' </summary>
    Private Pen1 As New Pen(Color.Black)
    Private Pen2 As New Pen(Color.Black)

    '印刷データのセット
    Public Sub SetPrintData()
        ' ItemN decides how many lines PrintKoma prints and which JointCell variant ClipKoma uses.
        ' For the class reports it is 1 plus one line for each optional name option. For example,
        ' both name options on gives 3, matching the KomaItem slots GetCKoma can fill.
        Select Case MenuNo
            Case 1, 4, 7  '時間割表データのセット
                ItemN = TKomaN
                ' Emphasis is on only when every cell is printed and the emphasis option is also
                ' set.
                PrintBoldF = PrintAllKomaTF And PrintStrongTF
            Case 2, 5, 8  '時間割表データのセット
                ItemN = 1
                If PrintTNameCF Then ItemN += 1
                If PrintFNameCF Then ItemN += 1
                PrintBoldF = PrintAllKomaCF And PrintStrongCF
            ' The F reports leave PrintBoldF unchanged; PrintTableFA and PrintTableF1 pass False
            ' to PrintKoma explicitly.
            Case 6, 9 '時間割表データのセット
                ItemN = 1
                If PrintTNameFF Then ItemN += 1
                If PrintSNameFF Then ItemN += 1
            ' Reports 12 to 16 build their tallies here, so these arrays are filled before
            ' PrintTTM or PrintClip reads them.
            Case 12 : SetPlanJisuuWeek() '時数集計表のセット
            Case 13 : SetPlanJisuuT() '時数集計表のセット
            Case 14 : SetPlanJisuuC() '時数集計表のセット
            Case 15 : SetRealJisuu()
            Case 16 : SetKansuu() 'データのセット
        End Select

    End Sub

    '印刷の実施
    Public Sub PrintTTM()
        ' Renders one page per call. It scales the pens, builds the bold font and sets the cell
        ' geometry for the timetable reports. It then lets the report's renderer draw page PageNo
        ' and set PageN, and finally advances PageNo and sets HasMorePages.
        Dim Ratio As Single
        ' Pen widths scale with the character height: with PrintCharH 25, Pen1 is 1 unit wide and
        ' Pen2 2 units.
        Ratio = PrintCharH / 25 '１：89p 0,6mm
        Pen1.Width = Ratio
        Pen2.Width = Ratio * 2
        GXH = CSng(MarginLeft + PrintCharW * 0.48)
        GYH = CSng(MarginHead + PrintCharH * 0.84)
        ' The previous page's bold font is disposed before a new one is created, so repeated page
        ' calls do not accumulate font handles.
        If FontB IsNot Nothing Then FontB.Dispose()
        FontB = New Font(PrinterFontName, PrinterFontSize, FontStyle.Bold)

        '　KomaL->KomaW,KomaH,ItemNを設定、LenK->LenW
        Select Case MenuNo
            ' With the self-study marks on, two extra character columns are added to each cell and
            ' line. This keeps room for the mark prefix that GetTKoma or GetCKoma puts before the
            ' text.
            Case 1, 4, 7  '時間割表データのセット
                If PrintJishuuTF Then
                    LenW = LenK + 2
                    KomaW = KomaL + 2
                Else
                    LenW = LenK
                    KomaW = KomaL
                End If
                KomaH = ItemN

            Case 2, 5, 8  '時間割表データのセット
                If PrintJishuuCF Then
                    LenW = LenK + 2
                    KomaW = KomaL + 2
                Else
                    LenW = LenK
                    KomaW = KomaL
                End If
                KomaH = ItemN

            Case 6, 9  '教師－曜日－時限
                LenW = LenK
                KomaW = KomaL
                KomaH = ItemN

        End Select

        ' TopL and TopH feed DrawFrame1: a 3-character hour column, and one header line (the name
        ' row) for the change lists or two (date and weekday rows) for the per-week tables.
        Select Case MenuNo '画面の印刷
            Case 1
                TopL = 3
                TopH = 1
                PrintChangedT() '変更箇所一覧表
            Case 2
                TopL = 3
                TopH = 1
                PrintChangedC() '変更箇所一覧表
            Case 3
                ' The reference comparison is a running list, not a grid, so no frame sizes are
                ' set here.
                PrintChangedR() '参照テーブル間の変更箇所一覧表

            Case 4
                If DHYokoF Then PrintTableTA() Else PrintTableTB() '教師－日付－時限
            Case 5
                If DHYokoF Then PrintTableCA() Else PrintTableCB() '教師－日付－時限
            Case 6
                If DHYokoF Then PrintTableFA() Else PrintTableFB() '教師－日付－時限
            Case 7
                TopL = 3
                TopH = 2
                PrintTableT1()
            Case 8
                TopL = 3
                TopH = 2
                PrintTableC1()
            Case 9
                TopL = 3
                TopH = 2
                PrintTableF1()
            Case 11
                ' Menu 11 prints the grid of the active data form through PrintData.
                With FormDataA(ActiveFormDataNo)
                    PrintData(.Text, .DataGridView1, .NoF)
                End With
            Case 12 : PrintPlanJisuuWeek() '予定時数集計表
            Case 13 : PrintPlanJisuuT() '年間指導計画時数集計表
            Case 14 : PrintPlanJisuuC() '年間指導計画時数集計表
            Case 15 : PrintRealJisuu()
            Case 16 : PrintKansuu()
        End Select

        ' Each renderer sets PageN either to the total page count or to PageNo + 1 while more
        ' remains. For example, PageN 3 yields pages 1, 2 and 3, with HasMorePages True after the
        ' first two.
        If PageNo < PageN Then
            PageNo += 1
            PrinterObject.HasMorePages = True
        Else
            PrinterObject.HasMorePages = False
        End If
    End Sub
    '
    'クリップの実施
    Public Sub PrintClip()

        ' ClipT is emptied before the selected builder runs, and SetClipData is called only after
        ' the builder returns.
        ClipT = ""
        Select Case MenuNo
            Case 1
                ClipChangedT() '変更箇所一覧表
            Case 2
                ClipChangedC() '変更箇所一覧表
            Case 3
                ClipChangedR() '参照テーブル間の変更箇所一覧表

            Case 4
                If DHYokoF Then ClipTableTA() Else ClipTableTB() '教師－日付－時限
            Case 5
                If DHYokoF Then ClipTableCA() Else ClipTableCB() '教師－日付－時限
            Case 6
                If DHYokoF Then ClipTableFA() Else ClipTableFB() '教師－日付－時限
            Case 7 : ClipTableT1()
            Case 8 : ClipTableC1()
            Case 9 : ClipTableF1()
            Case 11 : ClipData()
            Case 12 : ClipPlanJisuuWeek() '予定時数集計表
            Case 13 : ClipPlanJisuuT() '年間指導計画時数集計表
            Case 14 : ClipPlanJisuuC() '年間指導計画時数集計表
            Case 15 : ClipRealJisuu()
            Case 16 : ClipKansuu()
        End Select

        SetClipData()
        MsgOkI("クリップボードにデータをコピーしました。")
    End Sub

    '変更箇所一覧表を印刷、プレビュー
    Private Sub PrintChangedT()
        '変更箇所一覧表を印刷、プレビュー、実施前に番号をセット
        Static ChgTNo(200) As Integer '教師番号
        ' These Static values survive between page calls. PP1 is the position in PP of the date
        ' being printed and DT1 that date. N1 and ChgTNo hold the changed teachers found for it,
        ' and Fig is the number of columns per page. S1..E1 is the slice on this page, and DataF1
        ' says whether the next page starts a new date.
        Static PP1, DT1, N1, Fig, S1, E1 As Integer
        Static DataF1 As Boolean
        Dim T, B0, B1, A, B, X, Y As Integer
        Dim BoldF1 As Boolean

        ' PageN starts at the current page, meaning "last page", and is raised to PageNo + 1 below
        ' only when another slice or date remains.
        PageN = PageNo
        If PageNo = 1 Then
            PP1 = 1
            DataF1 = True
        End If
        ' A new date: rebuild the list of teachers with at least one changed hour on it.
        If DataF1 Then
            DT1 = PP(PP1) : N1 = 0
            For T = 1 To NT
                B0 = TNo(T)
                ' Exit For stops at the first changed hour, so each teacher is listed once per
                ' date.
                For B1 = 1 To DayHour(DT1)
                    If GetChangedT(B0, DT1, B1) Then
                        N1 += 1 : ChgTNo(N1) = B0
                        Exit For
                    End If
                Next B1
            Next T
            ' Columns per page, keeping 7 characters for the hour labels. For example, PrintColN
            ' 80 and KomaW 8 give (80 - 7) \ 8 = 9 teachers. The minimum of 1 keeps the slicing
            ' moving forward.
            Fig = (PrintColN - 7) \ KomaW : If Fig < 1 Then Fig = 1
            S1 = 1
        Else
            ' Continuing the same date with the next Fig teachers.
            S1 = S1 + Fig
        End If
        E1 = S1 + Fig - 1
        ' With 20 changed teachers and Fig 9, the slices 1-9 and 10-18 each leave more, and 19-20
        ' finishes the date. PP1 then moves to the next date while PP1 <= PN.
        If E1 < N1 Then
            DataF1 = False
            PageN = PageNo + 1
        Else
            ' A date with no changed teacher gives E1 = 0, so its page shows only the date and an
            ' empty frame.
            E1 = N1
            PP1 += 1
            If PP1 <= PN Then
                DataF1 = True
                PageN = PageNo + 1
            Else
                DataF1 = False
            End If
        End If

        Y = 0 '行番号、最初は先頭行
        PrintHeader()
        PrintOut(2, Y, MakeDate(DT1))
        X = 4 : Y += 1
        ' Each teacher is one column: the name on the first line, then NHour cells of KomaH lines
        ' each.
        For B0 = S1 To E1
            A = ChgTNo(B0) : B = Y
            PrintOut(X, B, UStr(TName(A), LenW))
            B += 1
            For B1 = 1 To NHour
                ' GetTKoma fills KomaItem and reports whether the cell is emphasised; PrintKoma
                ' then prints it.
                GetTKoma(A, DT1, B1, BoldF1)
                PrintKoma(X, B, BoldF1)
                B += KomaH
            Next
            X += KomaW
        Next B0
        ' B is left just below the last column's cells, so the legend goes under the grid.
        PrintHosokuT(2, B)
        DrawFrame1(E1 - S1 + 1, NHour)
    End Sub

    '変更箇所一覧表を印刷、プレビュー
    Private Sub PrintChangedC()
        '変更箇所一覧表を印刷、プレビュー、実施前に番号をセット
        Static ChgCNo(100) As Integer
        ' Same page-by-page walk as PrintChangedT, over classes. PPC, DTC and NCH play the roles
        ' of PP1, DT1 and N1, with their own Static copies, so the two reports keep separate
        ' state.
        Static PPC, DTC, NCH, Fig, SC, EC As Integer
        Static DataFC As Boolean
        Dim T, B0, B1, A, B, X, Y As Integer
        Dim BoldF1 As Boolean

        PageN = PageNo
        If PageNo = 1 Then
            PPC = 1
            DataFC = True
        End If
        If DataFC Then
            DTC = PP(PPC) : NCH = 0
            For T = 1 To NC
                B0 = CNo(T)
                For B1 = 1 To DayHour(DTC)
                    ' GetChangedC also counts a slot as changed when a member of a grouped lesson
                    ' has a TKTable entry, not only when the lesson itself differs.
                    If GetChangedC(B0, DTC, B1) Then
                        NCH += 1 : ChgCNo(NCH) = B0
                        Exit For
                    End If
                Next B1
            Next T
            Fig = (PrintColN - 7) \ KomaW : If Fig < 1 Then Fig = 1
            SC = 1
        Else
            SC = SC + Fig
        End If
        EC = SC + Fig - 1
        If EC < NCH Then
            DataFC = False
            PageN = PageNo + 1
        Else
            EC = NCH
            PPC += 1
            If PPC <= PN Then
                DataFC = True
                PageN = PageNo + 1
            Else
                DataFC = False
            End If
        End If

        Y = 0 '行番号、最初は先頭行
        PrintHeader()
        PrintOut(2, Y, MakeDate(DTC))
        X = 4 : Y += 1
        For B0 = SC To EC
            A = ChgCNo(B0) : B = Y
            PrintOut(X, B, UStr(CName(A), LenW))
            B += 1
            For B1 = 1 To NHour
                GetCKoma(A, DTC, B1, BoldF1)
                PrintKoma(X, B, BoldF1)
                B += KomaH
            Next
            X += KomaW
        Next B0
        PrintHosokuC(2, B)
        DrawFrame1(EC - SC + 1, NHour)
    End Sub

    '教師－日付－時限表（教師横）
    Private Sub PrintTableTA()
        ' Days run across and teachers down. On page 1 the day range PA..PB is cut into horizontal
        ' slices that fit PrintColN, and KomaN is set to the number of teacher rows per page.
        ' Later pages reuse these module fields.
        Dim L1, T, D1, D2, TOC, H, B, K1, KK, K0, S0, W1, NE As Integer
        Dim BoldF1 As Boolean

        If PageNo = 1 Then
            LabelL = LenT + 1 '横名称の幅、「＊」
            ' KK here is the number of lines reserved around the rows: 3, or 4 when the self-study
            ' legend is printed.
            If PrintJishuuTF Then KK = 4 Else KK = 3
            ' For example, PrintRowN 60, KK 4 and KomaH 3 give (60 - 4) \ 3 = 18 teacher rows per
            ' page.
            KomaN = (PrintRowN - KK) \ KomaH '１ページのコマ数にkoma-Hを乗じた行数
            If KomaN < 1 Then KomaN = 1
            SepN = -1 : S0 = PA
            Do
                'SepN:前から年月日@を何個目かを@で、それまでのへ余白から印刷@を決めその数を@へセット
                'DaySep,DayEに初日～末日の前半と後半の番号(日にちindex)を@に印刷するDayIndex(日にちindex)
                'ColN:は、印刷、初日からの各行末の段数
                'K0から下に印刷
                K1 = LabelL + 1 : D2 = PB
                ' K1 accumulates the right edge in characters, starting after the name column. For
                ' example, with LabelL 9, KomaW 6 and six hours a day, the first day ends at 46
                ' and the second would reach 82. With PrintColN 80 the slice therefore stops after
                ' one day, and ColN is 46.
                For D1 = S0 To PB
                    L1 = DayHour(D1) * KomaW : K1 = K1 + L1
                    If K1 > PrintColN Then
                        ' A single day wider than the page still becomes its own slice, so S0
                        ' always advances and the loop ends.
                        If D1 = S0 Then D2 = D1 Else K1 = K1 - L1 : D2 = D1 - 1
                        Exit For
                    End If
                Next D1
                SepN += 1 : DayS(SepN) = S0 : DayE(SepN) = D2 : ColN(SepN) = K1
                S0 = D2 + 1
            Loop While S0 <= PB
            ' Pages = row blocks × slices. For example, PN 40 and KomaN 18 give 3 row blocks; with
            ' 2 slices, PageN is 6.
            PageN = ((PN - 1 + KomaN) \ KomaN) * (SepN + 1)
        End If

        ' Slices vary fastest: page p uses row block (p - 1) \ (SepN + 1) and slice (p - 1) Mod
        ' (SepN + 1). For example, with 2 slices and KomaN 18, page 4 shows rows 19-36 in slice 1.
        W1 = ((PageNo - 1) \ (SepN + 1)) * KomaN + 1 '印刷開始コマ
        NE = W1 + KomaN - 1 : If NE > PN Then NE = PN
        KK = (PageNo - 1) Mod (SepN + 1)
        S0 = DayS(KK) : D2 = DayE(KK) : K1 = ColN(KK) '印刷終了コマ
        ' Rows start three lines down, below the header line and the date and hour label lines
        ' drawn by PrintHeader and DrawFrameA.
        K0 = 0 : PrintHeader() : K0 += 3
        For TOC = W1 To NE
            ' Sepa is indexed by list position, so DrawFrameA can draw a thick line under teachers
            ' whose TSepa flag is set.
            T = TNo(PP(TOC)) : Sepa(TOC) = TSepa(PP(TOC))
            B = 1 : PrintOut(B, K0, UStr(TName(T), LenT))
            B += LabelL
            For D1 = S0 To D2
                For H = 1 To DayHour(D1)
                    GetTKoma(T, D1, H, BoldF1) : PrintKoma(B, K0, BoldF1)
                    B += KomaW
                Next
            Next D1
            K0 += KomaH
        Next TOC
        PrintHosokuT(2, K0)
        ' K1 is the slice's right edge taken from ColN, so the frame matches the printed width.
        DrawFrameA(S0, D2, W1, NE, K1, False)
    End Sub

    '教師－日付－時限表（教師横）
    Private Sub PrintTableCA()
        ' Class version of PrintTableTA with the same slicing and paging, using LenC, CSepa and
        ' the class legend.
        Dim L1, C, D1, D2, COC, H, B, K1, KK, K0, S0, W1, NE As Integer
        Dim BoldF1 As Boolean

        If PageNo = 1 Then
            LabelL = LenC + 1 '横名称の幅、「＊」
            If PrintJishuuCF Then KK = 4 Else KK = 3
            KomaN = (PrintRowN - KK) \ KomaH '１ページのコマ数にkoma-Hを乗じた行数
            If KomaN < 1 Then KomaN = 1
            SepN = -1 : S0 = PA
            Do
                'SepN:前から年月日@を何個目かを@で、それまでのへ余白から印刷@を決めその数を@へセット
                'DaySep,DayEに初日～末日の前半と後半の番号(日にちindex)を@に印刷するDayIndex(日にちindex)
                'ColN:は、印刷、初日からの各行末の段数
                'K0から下に印刷
                K1 = LabelL + 1 : D2 = PB
                For D1 = S0 To PB
                    L1 = DayHour(D1) * KomaW : K1 = K1 + L1
                    If K1 > PrintColN Then
                        If D1 = S0 Then D2 = D1 Else K1 = K1 - L1 : D2 = D1 - 1
                        Exit For
                    End If
                Next D1
                SepN += 1 : DayS(SepN) = S0 : DayE(SepN) = D2 : ColN(SepN) = K1
                S0 = D2 + 1
            Loop While S0 <= PB
            PageN = ((PN - 1 + KomaN) \ KomaN) * (SepN + 1)
        End If

        W1 = ((PageNo - 1) \ (SepN + 1)) * KomaN + 1 '印刷開始コマ
        NE = W1 + KomaN - 1 : If NE >= PN Then NE = PN
        KK = (PageNo - 1) Mod (SepN + 1)
        S0 = DayS(KK) : D2 = DayE(KK) : K1 = ColN(KK) '印刷終了コマ
        K0 = 0 : PrintHeader() : K0 += 3
        For COC = W1 To NE
            C = CNo(PP(COC)) : Sepa(COC) = CSepa(PP(COC))
            B = 1 : PrintOut(B, K0, UStr(CName(C), LenC))
            B += LabelL
            For D1 = S0 To D2
                For H = 1 To DayHour(D1)
                    GetCKoma(C, D1, H, BoldF1) : PrintKoma(B, K0, BoldF1)
                    B += KomaW
                Next
            Next D1
            K0 += KomaH
        Next COC
        PrintHosokuC(2, K0)
        DrawFrameA(S0, D2, W1, NE, K1, False)
    End Sub

    '行事表を印刷、プレビュー
    Private Sub PrintTableFA()
        ' Version of PrintTableTA for the FNo list. With no legend line, 3 lines are reserved, and
        ' cells are printed without emphasis.
        Dim L1, Fig, B0, D1, D2, H, T, B, K0, K1, KK, S0, W1, E1 As Integer

        If PageNo = 1 Then
            LabelL = LenF + 1 '横名称の幅、「＊」
            Fig = 3 'ヘッダ＋自習
            KomaN = (PrintRowN - Fig) \ KomaH '１ページのコマ数にkoma-Hを乗じた行数
            If KomaN < 1 Then KomaN = 1
            SepN = -1 : S0 = PA
            Do
                'SepN:前から年月日@を何個目かを@で、それまでのへ余白から印刷@を決めその数を@へセット
                'DaySep,DayEに初日～末日の前半と後半の番号(日にちindex)を@に印刷するDayIndex(日にちindex)
                'ColN:は、印刷、初日からの各行末の段数
                'K0から下に印刷
                K1 = LabelL + 1 : D2 = PB
                For D1 = S0 To PB
                    L1 = DayHour(D1) * KomaW : K1 = K1 + L1
                    If K1 > PrintColN Then
                        If D1 = S0 Then D2 = D1 Else K1 = K1 - L1 : D2 = D1 - 1
                        Exit For
                    End If
                Next D1
                SepN += 1 : DayS(SepN) = S0 : DayE(SepN) = D2 : ColN(SepN) = K1
                S0 = D2 + 1
            Loop While S0 <= PB
            PageN = ((PN - 1 + KomaN) \ KomaN) * (SepN + 1)
        End If

        W1 = ((PageNo - 1) \ (SepN + 1)) * KomaN + 1 '印刷開始コマ
        E1 = W1 + KomaN - 1 : If E1 >= PN Then E1 = PN
        KK = (PageNo - 1) Mod (SepN + 1)
        S0 = DayS(KK) : D2 = DayE(KK) : K1 = ColN(KK) '印刷終了コマ
        K0 = 0 : PrintHeader() : K0 += 3
        For B0 = W1 To E1
            T = FNo(PP(B0)) : Sepa(B0) = FSepa(PP(B0))
            B = 1 : PrintOut(B, K0, UStr(FName(T), LenF))
            B += LabelL
            For D1 = S0 To D2
                For H = 1 To DayHour(D1)
                    GetFKoma(T, D1, H) : PrintKoma(B, K0, False)
                    B += KomaW
                Next
            Next D1
            K0 += KomaH
        Next B0
        DrawFrameA(S0, D2, W1, E1, K1, False)
    End Sub

    '教師－日付－時限表（教師横）
    Private Sub PrintTableTB()
        ' Transposed layout: days run down and teachers across. Page 1 cuts PA..PB into vertical
        ' slices that fit PrintRowN. It sets KomaN to the teacher columns per page, keeping 7
        ' characters for the date and hour columns.
        Dim Fig, L1, T, B0, D1, D2, H, K1, KK, S0, W1, NE, TOC, X As Integer
        Dim BoldF1 As Boolean

        'SepN:前から年月日@を何個目かを@で、それまでの横コマ数[@]から印刷@を決めその数を@へセット
        'DaySep,DayEに初日～末日の前半と後半の番号(日にちindex)を@に印刷するDayIndex(日にちindex)
        'RowN:は、印刷、初日からの各行末の段数
        'K0から下に印刷

        Fig = PrintRowN
        If PageNo = 1 Then
            ' One line is kept free for the legend when the self-study marks are printed.
            If PrintJishuuTF Then Fig = PrintRowN - 1
            KomaN = (PrintColN - 7) \ KomaW '１ページのコマ数にkoma-Hを乗じた行数
            If KomaN < 1 Then KomaN = 1
            SepN = -1 : S0 = PA
            Do
                K1 = 1 : D2 = PB
                For D1 = S0 To PB
                    ' K1 counts lines from the name row down. For example, with PrintRowN 60,
                    ' KomaH 3 and six hours a day, days end at 19, 37 and 55, and a fourth would
                    ' reach 73. Three days therefore make a slice, and RowN is 55.
                    L1 = DayHour(D1) * KomaH : K1 = K1 + L1
                    If K1 > Fig Then
                        If D1 = S0 Then D2 = D1 Else K1 = K1 - L1 : D2 = D1 - 1
                        Exit For
                    End If
                Next D1
                SepN += 1 : DayS(SepN) = S0 : DayE(SepN) = D2 : RowN(SepN) = K1
                S0 = D2 + 1
            Loop While S0 <= PB
            ' Same paging rule as PrintTableTA: column blocks × slices, with slices varying
            ' fastest.
            PageN = ((PN - 1 + KomaN) \ KomaN) * (SepN + 1)
        End If

        W1 = ((PageNo - 1) \ (SepN + 1)) * KomaN + 1 '印刷開始コマ
        NE = W1 + KomaN - 1 : If NE > PN Then NE = PN
        KK = (PageNo - 1) Mod (SepN + 1)
        S0 = DayS(KK) : D2 = DayE(KK) : K1 = RowN(KK) '印刷終了コマ
        PrintHeader()
        ' Teacher columns start at character 7, right of the date and hour label columns that
        ' DrawFrameB fills.
        X = 7
        For TOC = W1 To NE
            Sepa(TOC) = TSepa(PP(TOC)) : T = TNo(PP(TOC))
            B0 = 1 : PrintOut(X, B0, UStr(TName(T), KomaW))
            B0 += 1
            For D1 = S0 To D2
                For H = 1 To DayHour(D1)
                    GetTKoma(T, D1, H, BoldF1)
                    PrintKoma(X, B0, BoldF1)
                    B0 += KomaH
                Next
            Next D1
            X += KomaW
        Next TOC
        PrintHosokuT(2, B0)
        DrawFrameB(S0, D2, W1, NE, K1, False)
    End Sub
    '教師－日付－時限表（教師横）
    Private Sub PrintTableCB()
        ' Class version of PrintTableTB with identical slicing and paging.
        Dim Fig, L1, C, B0, D1, D2, H, K1, KK, S0, W1, NE, COC, X As Integer
        Dim BoldF1 As Boolean

        'SepN:前から年月日@を何個目かを@で、それまでの横コマ数[@]から印刷@を決めその数を@へセット
        'DaySep,DayEに初日～末日の前半と後半の番号(日にちindex)を@に印刷するDayIndex(日にちindex)
        'RowN:は、印刷、初日からの各行末の段数
        'K0から下に印刷

        Fig = PrintRowN
        If PageNo = 1 Then
            If PrintJishuuCF Then Fig = PrintRowN - 1
            KomaN = (PrintColN - 7) \ KomaW '１ページのコマ数にkoma-Hを乗じた行数
            If KomaN < 1 Then KomaN = 1
            SepN = -1 : S0 = PA
            Do
                K1 = 1 : D2 = PB
                For D1 = S0 To PB
                    L1 = DayHour(D1) * KomaH : K1 = K1 + L1
                    If K1 > Fig Then
                        If D1 = S0 Then D2 = D1 Else K1 = K1 - L1 : D2 = D1 - 1
                        Exit For
                    End If
                Next D1
                SepN += 1 : DayS(SepN) = S0 : DayE(SepN) = D2 : RowN(SepN) = K1
                S0 = D2 + 1
            Loop While S0 <= PB
            PageN = ((PN - 1 + KomaN) \ KomaN) * (SepN + 1)
        End If

        W1 = ((PageNo - 1) \ (SepN + 1)) * KomaN + 1 '印刷開始コマ
        NE = W1 + KomaN - 1 : If NE > PN Then NE = PN
        KK = (PageNo - 1) Mod (SepN + 1)
        S0 = DayS(KK) : D2 = DayE(KK) : K1 = RowN(KK) '印刷終了コマ
        PrintHeader() : X = 7
        For COC = W1 To NE
            Sepa(COC) = CSepa(PP(COC)) : C = CNo(PP(COC))
            B0 = 1 : PrintOut(X, B0, UStr(CName(C), KomaW)) : B0 += 1
            For D1 = S0 To D2
                For H = 1 To DayHour(D1)
                    GetCKoma(C, D1, H, BoldF1) : PrintKoma(X, B0, BoldF1) : B0 += KomaH
                Next H
            Next D1
            X += KomaW
        Next COC
        PrintHosokuC(2, B0)
        DrawFrameB(S0, D2, W1, NE, K1, False)
    End Sub

    '行事表を印刷、プレビュー
    Private Sub PrintTableFB()
        ' Version of PrintTableTB for the FNo list; no line is kept for a legend.
        Dim Fig, L1, B0, D1, D2, H, T, B, K1, KK, S0, W1, E1, X As Integer
        Dim BoldF1 As Boolean

        Fig = PrintRowN
        If PageNo = 1 Then
            KomaN = (PrintColN - 7) \ KomaW '１ページのコマ数にkoma-Hを乗じた行数
            If KomaN < 1 Then KomaN = 1
            SepN = -1 : S0 = PA
            Do
                'SepN:前から年月日@を何個目かを@で、それまでのへ余白から印刷@を決めその数を@へセット
                'DaySep,DayEに初日～末日の前半と後半の番号(日にちindex)を@に印刷するDayIndex(日にちindex)
                'ColN:は、印刷、初日からの各行末の段数
                'K0から下に印刷
                K1 = 1 : D2 = PB
                For D1 = S0 To PB
                    L1 = DayHour(D1) * KomaH : K1 = K1 + L1
                    If K1 > Fig Then
                        If D1 = S0 Then D2 = D1 Else K1 = K1 - L1 : D2 = D1 - 1
                        Exit For
                    End If
                Next D1
                SepN += 1 : DayS(SepN) = S0 : DayE(SepN) = D2 : RowN(SepN) = K1
                S0 = D2 + 1
            Loop While S0 <= PB
            PageN = ((PN - 1 + KomaN) \ KomaN) * (SepN + 1)
        End If

        W1 = ((PageNo - 1) \ (SepN + 1)) * KomaN + 1 '印刷開始コマ
        E1 = W1 + KomaN - 1 : If E1 > PN Then E1 = PN
        KK = (PageNo - 1) Mod (SepN + 1)
        S0 = DayS(KK) : D2 = DayE(KK) : K1 = RowN(KK) '印刷終了コマ
        PrintHeader()
        X = 7
        For B0 = W1 To E1
            T = FNo(PP(B0)) : Sepa(B0) = FSepa(PP(B0))
            B = 1 : PrintOut(X, B, UStr(FName(T), KomaW))
            B += 1
            For D1 = S0 To D2
                For H = 1 To DayHour(D1)
                    GetFKoma(T, D1, H)
                    PrintKoma(X, B, BoldF1)
                    B += KomaH
                Next
            Next D1
            X += KomaW
        Next B0
        DrawFrameB(S0, D2, W1, E1, K1, False)
    End Sub

    '教師－週－時限表を印刷、プレビュー

    Private Sub PrintTableT1()
        ' One teacher per group of pages, with dates across and hours down. Fig dates fit on a
        ' page, NS pages cover PA..PB, and PageN is NS × PN. For example, PA 1, PB 20 and Fig 9
        ' give NS = (19 + 9) \ 9 = 3 pages, holding dates 1-9, 10-18 and 19-20.
        Dim T, D1, H, K0, W1, E, B, X, Fig, NS, NS2 As Integer
        Dim BoldF1 As Boolean
        Dim ST1 As String

        ' With the marks on, the date and weekday labels are shifted by one full-width space, as
        ' the cells below begin with a mark or space.
        If PrintJishuuTF = False Then ST1 = "" Else ST1 = "　"
        Fig = (PrintColN - 7) \ KomaW '行数
        If Fig < 1 Then Fig = 1
        NS = (PB - PA + Fig) \ Fig
        PageN = NS * PN

        ' Page p belongs to the teacher at list position (p - 1) \ NS + 1 and shows the ((p - 1)
        ' Mod NS)-th block of dates.
        D1 = (PageNo - 1) \ NS + 1 : T = TNo(PP(D1))
        W1 = ((PageNo - 1) Mod NS) * Fig + PA : E = W1 + Fig - 1
        If E >= PB Then E = PB

        K0 = 0 : PrintHeader()
        PrintOut(2, K0, TName(T)) : X = 4 : K0 += 1
        For D1 = W1 To E
            B = K0
            ' Each date column has two label lines, date and weekday, which is why TopH is 2 for
            ' this report.
            PrintOut(X, B, ST1 & DT(D1))
            PrintOut(X, B + 1, ST1 & DayName(DW(D1)))
            B += 2
            For H = 1 To NHour
                GetTKoma(T, D1, H, BoldF1) : PrintKoma(X, B, BoldF1)
                B += KomaH
            Next
            X += KomaW
        Next D1
        PrintHosokuT(2, B)
        NS2 = (E - W1 + 1)
        DrawFrame1(NS2, NHour)
    End Sub

    '教師－週－時限表を印刷、プレビュー
    Private Sub PrintTableC1()
        ' Class version of PrintTableT1. Here NS2 is the number of dates per page and Fig the
        ' number of pages per class, the reverse of the names in PrintTableT1.
        Dim C, B0, D1, H, K0, W1, E, X, Fig, NS2, D0 As Integer
        Dim BoldF1 As Boolean
        Dim ST1 As String

        If PrintJishuuCF = False Then ST1 = "" Else ST1 = "　"
        NS2 = (PrintColN - 7) \ KomaW '行数
        If NS2 < 1 Then NS2 = 1
        Fig = (PB - PA + NS2) \ NS2
        PageN = Fig * PN

        D1 = (PageNo - 1) \ Fig + 1 : C = CNo(PP(D1))
        W1 = ((PageNo - 1) Mod Fig) * NS2 + PA : E = W1 + NS2 - 1
        If E >= PB Then E = PB

        K0 = 0 : PrintHeader()
        PrintOut(2, K0, CName(C)) : X = 4 : K0 += 1
        For D1 = W1 To E
            B0 = K0
            PrintOut(X, B0, ST1 & DT(D1))
            PrintOut(X, B0 + 1, ST1 & DayName(DW(D1)))
            B0 += 2
            For H = 1 To NHour
                GetCKoma(C, D1, H, BoldF1) : PrintKoma(X, B0, BoldF1)
                B0 += KomaH
            Next H
            X += KomaW
        Next D1
        PrintHosokuC(2, B0)
        D0 = (E - W1 + 1)
        DrawFrame1(D0, NHour)
    End Sub

    '行事－週－時限表を印刷、プレビュー
    Private Sub PrintTableF1()
        ' FNo version of PrintTableT1 with no marks, legend or emphasis. K1 and K2 are the first
        ' and last date on the page.
        Dim NS2, Fig, I, F, K0, K1, K2, D1, H, D0, B, X As Integer
        Dim ST1 As String

        ST1 = ""
        NS2 = (PrintColN - 7) \ KomaW '行数
        If NS2 < 1 Then NS2 = 1
        Fig = (PB - PA + NS2) \ NS2
        PageN = Fig * PN

        D1 = (PageNo - 1) \ Fig + 1 : F = FNo(PP(D1))
        K1 = ((PageNo - 1) Mod Fig) * NS2 + PA : K2 = K1 + NS2 - 1
        If K2 >= PB Then K2 = PB

        K0 = 0 : PrintHeader()
        PrintOut(2, K0, FName(F)) : X = 4 : K0 += 1
        For I = K1 To K2
            B = K0
            PrintOut(X, B, ST1 & DT(I))
            PrintOut(X, B + 1, ST1 & DayName(DW(I)))
            B += 2
            For H = 1 To NHour
                GetFKoma(F, I, H)
                PrintKoma(X, B, False)
                B += KomaH
            Next
            X += KomaW
        Next I
        D0 = (K2 - K1 + 1)
        DrawFrame1(D0, NHour)
    End Sub
    ''' <summary>
    ''' Clipboard form of PrintChangedT covering all dates at once. For each date in PP it writes a
    ''' date line, a header row of the teachers with any change, one row per hour, and a blank line.
    ''' </summary>
    Private Sub ClipChangedT()
        Dim C1, D1, D2, N1, T, T1 As Integer
        Dim CTNo() As Integer
        Dim D3, D4 As String
        D3 = ""
        D4 = ""
        ReDim CTNo(200)
        For D1 = 1 To PN
            C1 = PP(D1) : N1 = 0
            For T = 1 To NT
                T1 = TNo(T)
                For D2 = 1 To DayHour(C1)
                    If GetChangedT(T1, C1, D2) Then
                        N1 = N1 + 1 : CTNo(N1) = T1
                        Exit For
                    End If
                Next D2
            Next T
            D3 = MakeDate(C1) : JointLine(D3)
            D4 = JointTop("")
            For T = 1 To N1
                T1 = CTNo(T)
                JointCell(D4, TName(T1))
            Next T
            JointLine(D4)
            For D2 = 1 To NHour
                D4 = JointTop(HourName(D2))
                For T = 1 To N1
                    ' GetTKoma is called without the bold flag, so only the KomaItem text is
                    ' copied.
                    T1 = CTNo(T) : GetTKoma(T1, C1, D2)
                    ClipKoma(D4)
                Next T
                JointLine(D4)
            Next D2

            D3 = "" : JointLine(D3)
        Next D1
    End Sub

    ''' <summary>
    ''' Class counterpart of ClipChangedT; the outer loop variable T1 here counts dates, not
    ''' teachers.
    ''' </summary>
    Private Sub ClipChangedC()
        Dim C1, D2, N1, C, T, T1 As Integer
        Dim CCNo() As Integer
        Dim D3, D4 As String
        D3 = ""
        D4 = ""
        ReDim CCNo(100)
        For T1 = 1 To PN
            C1 = PP(T1) : N1 = 0
            For T = 1 To NC
                C = CNo(T)
                For D2 = 1 To DayHour(C1)
                    If GetChangedC(C, C1, D2) Then
                        N1 += 1 : CCNo(N1) = C
                        Exit For
                    End If
                Next D2
            Next T
            D3 = MakeDate(C1) : JointLine(D3)
            D4 = JointTop("")
            For T = 1 To N1
                C = CCNo(T)
                JointCell(D4, CName(C))
            Next T
            JointLine(D4)
            For D2 = 1 To NHour
                D4 = JointTop(HourName(D2))
                For T = 1 To N1
                    C = CCNo(T) : GetCKoma(C, C1, D2)
                    ClipKoma(D4)
                Next T
                JointLine(D4)
            Next D2

            D3 = "" : JointLine(D3)
        Next T1
    End Sub


    ''' <summary>
    ''' One row per teacher across every hour of every date in PA..PB. The rows sit under the two
    ''' header rows MakeHeader builds: dates spanning their hours, then hour names.
    ''' </summary>
    Private Sub ClipTableTA()
        Dim D1, H, TOC, T As Integer
        Dim BT0, BT1 As String
        BT0 = "" : BT1 = ""

        MakeHeader(BT0, BT1)
        JointLine(BT0) : JointLine(BT1)
        For TOC = 1 To PN
            T = TNo(PP(TOC)) : BT0 = JointTop(TName(T))
            For D1 = PA To PB
                For H = 1 To DayHour(D1)
                    GetTKoma(T, D1, H) : ClipKoma(BT0)
                Next H
            Next D1
            JointLine(BT0)
        Next TOC
    End Sub

    ''' <summary>
    ''' Class version of ClipTableTA.
    ''' </summary>
    Private Sub ClipTableCA()
        Dim D1, H, COC, C As Integer
        Dim BT0, BT1 As String
        BT0 = "" : BT1 = ""

        MakeHeader(BT0, BT1)
        JointLine(BT0) : JointLine(BT1)
        For COC = 1 To PN
            C = CNo(PP(COC)) : BT0 = JointTop(CName(C))
            For D1 = PA To PB
                For H = 1 To DayHour(D1)
                    GetCKoma(C, D1, H) : ClipKoma(BT0)
                Next H
            Next D1
            JointLine(BT0)
        Next COC
    End Sub

    ''' <summary>
    ''' FNo version of ClipTableTA.
    ''' </summary>
    Private Sub ClipTableFA()
        Dim D1, H, B0, T As Integer
        Dim BT0, BT1 As String
        BT0 = "" : BT1 = ""

        MakeHeader(BT0, BT1)
        JointLine(BT0) : JointLine(BT1)
        For B0 = 1 To PN
            T = FNo(PP(B0)) : BT0 = JointTop(FName(T))
            For D1 = PA To PB
                For H = 1 To DayHour(D1)
                    GetFKoma(T, D1, H) : ClipKoma(BT0)
                Next H
            Next D1
            JointLine(BT0)
        Next B0
    End Sub

    '教師－日付－時限表を印刷、プレビュー
    Private Sub ClipTableTB()
        ' Transposed copy: a header of teacher names, then one row per date and hour. The date
        ' appears only in the first hour's row of each day; later rows start from an empty string
        ' instead.
        Dim D1, H, TOC, T As Integer
        Dim BT0 As String

        BT0 = "" : JointCell(BT0, "")
        For TOC = 1 To PN
            T = TNo(PP(TOC)) : JointCell(BT0, TName(T))
        Next TOC
        JointLine(BT0)

        For D1 = PA To PB
            For H = 1 To DayHour(D1)
                If H = 1 Then BT0 = JointTop(MakeDate(D1)) Else BT0 = ""
                JointCell(BT0, HourName(H))
                For TOC = 1 To PN
                    T = TNo(PP(TOC)) : GetTKoma(T, D1, H)
                    ClipKoma(BT0)
                Next TOC
                JointLine(BT0)
            Next H
        Next D1
    End Sub
    ''' <summary>
    ''' Class version of ClipTableTB.
    ''' </summary>
    Private Sub ClipTableCB()
        Dim D1, H, COC, C As Integer
        Dim BT0 As String

        BT0 = "" : JointCell(BT0, "")
        For COC = 1 To PN
            C = CNo(PP(COC)) : JointCell(BT0, CName(C))
        Next COC
        JointLine(BT0)

        For D1 = PA To PB
            For H = 1 To DayHour(D1)
                If H = 1 Then BT0 = JointTop(MakeDate(D1)) Else BT0 = ""
                JointCell(BT0, HourName(H))
                For COC = 1 To PN
                    C = CNo(PP(COC)) : GetCKoma(C, D1, H)
                    ClipKoma(BT0)
                Next COC
                JointLine(BT0)
            Next H
        Next D1
    End Sub
    ''' <summary>
    ''' FNo version of ClipTableTB.
    ''' </summary>
    Private Sub ClipTableFB()
        Dim D1, H, COC, C As Integer
        Dim BT0 As String

        BT0 = "" : JointCell(BT0, "")
        For COC = 1 To PN
            C = FNo(PP(COC)) : JointCell(BT0, FName(C))
        Next
        JointLine(BT0)

        For D1 = PA To PB
            For H = 1 To DayHour(D1)
                If H = 1 Then BT0 = JointTop(MakeDate(D1)) Else BT0 = ""
                JointCell(BT0, HourName(H))
                For COC = 1 To PN
                    C = FNo(PP(COC)) : GetFKoma(C, D1, H)
                    ClipKoma(BT0)
                Next COC
                JointLine(BT0)
            Next H
        Next D1
    End Sub

    '教師－週－時限表を印刷、プレビュー
    Private Sub ClipTableT1()
        ' For each teacher: a name line, a header row of dates with weekdays in brackets, one row
        ' per hour across all dates, and a blank line.
        Dim I, C, D1, H As Integer
        Dim BT0, BT1 As String
        BT0 = "" : BT1 = ""
        For I = 1 To PN
            C = TNo(PP(I))
            JointLine(TName(C))
            BT0 = JointTop("")
            For D1 = PA To PB
                JointCell(BT0, DT(D1) & "(" & DayName(DW(D1)) & ")")
            Next
            JointLine(BT0)
            For H = 1 To NHour
                BT0 = JointTop(HourName(H))
                For D1 = PA To PB
                    GetTKoma(C, D1, H)
                    ClipKoma(BT0)
                Next
                JointLine(BT0)
            Next H
            BT1 = "" : JointLine(BT1)
        Next I
    End Sub

    '教師－週－時限表を印刷、プレビュー
    Private Sub ClipTableC1()
        ' Class version of ClipTableT1.
        Dim I, C, D1, H As Integer
        Dim BT0, BT1 As String
        BT0 = "" : BT1 = ""
        For I = 1 To PN
            C = CNo(PP(I))
            JointLine(CName(C))
            BT0 = JointTop("")
            For D1 = PA To PB
                JointCell(BT0, DT(D1) & "(" & DayName(DW(D1)) & ")")
            Next
            JointLine(BT0)
            For H = 1 To NHour
                BT0 = JointTop(HourName(H))
                For D1 = PA To PB
                    GetCKoma(C, D1, H)
                    ClipKoma(BT0)
                Next
                JointLine(BT0)
            Next H
            BT1 = "" : JointLine(BT1)
        Next I
    End Sub

    '行事－週－時限表を印刷、プレビュー
    Private Sub ClipTableF1()
        ' FNo version of ClipTableT1.
        Dim I, F, D1, H As Integer
        Dim BT0, BT1 As String
        BT0 = "" : BT1 = ""

        For I = 1 To PN
            F = FNo(PP(I))
            JointLine(FName(F))
            BT0 = JointTop("")
            For D1 = PA To PB
                JointCell(BT0, DT(D1) & "(" & DayName(DW(D1)) & ")")
            Next
            JointLine(BT0)
            For H = 1 To NHour
                BT0 = JointTop(HourName(H))
                For D1 = PA To PB
                    GetFKoma(F, D1, H)
                    ClipKoma(BT0)
                Next
                JointLine(BT0)
            Next H
            BT1 = "" : JointLine(BT1)
        Next I
    End Sub

    ''' <summary>
    ''' Builds the cell text for teacher T at date D, hour H from TTable and TKTable. It compares
    ''' the cell with the base slot TTableA(FileA(D, H), T, WeekA(D, H), HourA(D, H)) to decide
    ''' whether it is shown and emphasised. Only the value Mod 10000 is compared, so for example
    ''' 10023 and 23 count as the same lesson.
    ''' </summary>
    Private Sub GetTKoma(ByVal T As Integer, ByVal D As Integer, ByVal H As Integer, _
                Optional ByRef BoldF As Boolean = False)
        Dim N1 As Integer
        Dim M1, M2, SP As String
        Dim CountF As Boolean

        ' M1 and M2 are the ▲ and ※ marks from the legend, and SP is a full-width space. With the
        ' marks off all three are empty.
        If PrintJishuuTF Then M1 = "▲" : M2 = "※" : SP = "　" Else M1 = "" : M2 = "" : SP = ""
        KomaItem(1) = "" : KomaItem(2) = "" : KomaItem(3) = ""
        BoldF = False
        N1 = TTable(T, D, H)
        Select Case N1
            ' For -3 the lesson shown is taken from the teacher numbered -TKTable(T, D, H) in the
            ' same slot and marked with M1. Emphasis then follows PrintBoldF without any
            ' comparison.
            Case -3
                N1 = TTable(-TKTable(T, D, H), D, H) Mod 10000
                KomaItem(1) = M1 : KomaItem(2) = SP : KomaItem(3) = SP
                TKoma(N1)
                BoldF = PrintBoldF

            Case Is > 0 '授業している
                ' When only changed cells are printed, CountF starts False and becomes True
                ' through a TKTable mark or a difference from the base slot.
                CountF = PrintAllKomaTF
                If TKTable(T, D, H) > 0 Then
                    ' A TKTable entry with the marks off leaves the cell blank and ends here.
                    If PrintJishuuTF = False Then Exit Sub
                    KomaItem(1) = M2 : KomaItem(2) = SP : KomaItem(3) = SP : CountF = True
                Else
                    KomaItem(1) = SP : KomaItem(2) = SP : KomaItem(3) = SP
                End If
                If (N1 Mod 10000) <> (TTableA(FileA(D, H), T, WeekA(D, H), HourA(D, H)) Mod 10000) Then
                    CountF = True : BoldF = PrintBoldF
                End If
                ' TKoma appends the lesson text after the mark already placed in each slot.
                If CountF Then TKoma(N1)

            Case 0 '授業がない
                ' A free slot gets ※ when TKTable is set, and × when the base slot had a lesson.
                ' The × is added only when not every cell is printed or emphasis is on.
                If TKTable(T, D, H) > 0 Then KomaItem(1) = M2 Else KomaItem(1) = SP
                If TTableA(FileA(D, H), T, WeekA(D, H), HourA(D, H)) > 0 Then
                    If (PrintAllKomaTF = False) Or PrintBoldF Then KomaItem(1) &= "×"
                End If

            ' Other negative values show at most the ※ mark.
            Case Else
                If TKTable(T, D, H) > 0 Then KomaItem(1) = M2
        End Select
    End Sub
    ''' <summary>
    ''' Appends to each of the first TKomaN slots the text that TKomaL selects for it: code 1 gives
    ''' SName(DAS(M)), 2 gives GetCName(M) and 3 gives FName(DAF(M)). Any other code leaves the slot
    ''' as it is, and zero or negative M adds nothing.
    ''' </summary>
    Private Sub TKoma(ByVal M As Integer)
        Dim N1, I As Integer
        N1 = M
        If N1 > 0 Then
            M = M Mod 10000
            For I = 1 To TKomaN
                Select Case TKomaL(I)
                    Case 1 : KomaItem(I) &= SName(DAS(M))
                    Case 2 : KomaItem(I) &= GetCName(M)
                    Case 3 : KomaItem(I) &= FName(DAF(M))
                End Select
            Next I
        End If
    End Sub
    ''' <summary>
    ''' Builds the cell text for class C from CTable. IG = DBQ(ItemK) is how many further entries
    ''' follow ItemK in the same group. Entries ItemK..ItemK + IG are checked against TKTable
    ''' through their DAT teachers.
    ''' </summary>
    Private Sub GetCKoma(ByVal C As Integer, ByVal D As Integer, ByVal H As Integer, _
               Optional ByRef BoldF As Boolean = False)

        Dim ItemK, I, IC, IG As Integer
        Dim CountF As Boolean

        KomaItem(1) = "" : KomaItem(2) = "" : KomaItem(3) = ""
        CountF = False : BoldF = False

        ItemK = CTable(C, D, H)
        If ItemK > 0 Then
            ItemK = ItemK Mod 10000
            IG = DBQ(ItemK)
            CountF = PrintAllKomaCF
            ' A difference from the base slot forces the cell to show and, when PrintBoldF is set,
            ' to be emphasised.
            If ItemK <> (CTableA(FileA(D, H), C, WeekA(D, H), HourA(D, H)) Mod 10000) Then
                CountF = True : BoldF = PrintBoldF
            End If
            If PrintJishuuCF Then
                Dim J As Integer
                J = 0
                ' J counts the group members whose teacher has a TKTable entry. For example, IG 2
                ' (three entries) with J 1 gives △, J 3 gives ▲, and J 0 gives plain spaces.
                For I = 0 To IG
                    If TKTable(DAT(ItemK + I), D, H) > 0 Then J += 1
                Next I
                If J = 0 Then
                    KomaItem(1) = "　" : KomaItem(2) = "　" : KomaItem(3) = "　"
                Else
                    CountF = True : If IG + 1 > J Then KomaItem(1) = "△" Else KomaItem(1) = "▲"
                    KomaItem(2) = "　" : KomaItem(3) = "　"
                End If
            End If

            If CountF Then
                ' GetSBName(ItemK) makes the first line. The optional lines follow in the order
                ' teacher, then F name, filling slots 2 and 3 as enabled.
                KomaItem(1) = KomaItem(1) & GetSBName(ItemK) '授業があるときは記号を付ける
                IC = 1
                If PrintTNameCF Then
                    ' Names are added only for a single-entry lesson (IG = 0); a grouped lesson
                    ' leaves those lines blank while still taking the slot.
                    IC += 1 : If IG = 0 Then KomaItem(IC) = KomaItem(IC) & TName(DAT(ItemK))
                End If
                If PrintFNameCF Then
                    IC += 1 : If IG = 0 Then KomaItem(IC) = KomaItem(IC) & FName(DAF(ItemK))
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cell text for F at date D, hour H. FTable Mod 100 above 1 is shown as a number in brackets.
    ''' Exactly 1 searches the classes in order for the first lesson entry in that slot whose DAF is
    ''' F, which supplies the class name and the optional teacher and S names. 0 or less leaves the
    ''' cell empty.
    ''' </summary>
    Private Sub GetFKoma(ByVal F As Integer, ByVal D As Integer, ByVal H As Integer)
        Dim ItemK, I, IG, WF, C, C0, C2 As Integer
        KomaItem(1) = "" : KomaItem(2) = "" : KomaItem(3) = ""
        C2 = FTable(F, D, H) Mod 100
        Select Case C2
            Case Is > 1
                KomaItem(1) = "(" & C2.ToString & ")"
            Case 1
                For I = 1 To NC
                    ItemK = CTable(I, D, H)
                    If ItemK > 0 Then
                        C = ItemK Mod 10000
                        For IG = 0 To DBQ(C)
                            C0 = C + IG
                            If F = DAF(C0) Then
                                KomaItem(1) = GetCName(C0) : WF = 1
                                If PrintTNameFF Then
                                    WF += 1 : KomaItem(WF) = TName(DAT(C0))
                                End If
                                If PrintSNameFF Then
                                    WF += 1 : KomaItem(WF) = SName(DAS(C0))
                                End If
                                ' Exit Sub keeps the first matching entry; later classes are not
                                ' examined.
                                Exit Sub
                            End If
                        Next IG
                    End If
                Next I
        End Select
    End Sub

    ''' <summary>
    ''' Prints the ItemN KomaItem lines downward from (X, Y), each passed through UStr with LenW.
    ''' The bold red font is used when BoldF is set.
    ''' </summary>
    Private Sub PrintKoma(ByVal X As Integer, ByVal Y As Integer, _
                Optional ByVal BoldF As Boolean = False)
        Dim I As Integer

        If BoldF Then
            For I = 1 To ItemN
                PrintOutBold(X, Y, UStr(KomaItem(I), LenW))
                Y += 1
            Next I
        Else
            For I = 1 To ItemN
                PrintOut(X, Y, UStr(KomaItem(I), LenW))
                Y += 1
            Next I
        End If
    End Sub

    '文字の強調の印刷
    Private Sub PrintOutBold(ByVal X As Integer, ByVal Y As Integer, ByVal A As String)

        ' Coordinates are character cells converted with PrintCharW and PrintCharH from the
        ' margins. FontB must already exist, so PrintTTM has to run before this.
        PrinterObject.Graphics.DrawString(A, FontB, BrushB, MarginLeft + X * PrintCharW, MarginHead + Y * PrintCharH)

    End Sub
    '
    Private Sub ClipKoma(ByRef W As String)

        ' ItemN 1 to 3 picks the JointCell variant; any other value adds no cell.
        Select Case ItemN
            Case 1
                JointCell(W, KomaItem(1))
            Case 2
                JointCell2(W, KomaItem(1), KomaItem(2))
            Case 3
                JointCell3(W, KomaItem(1), KomaItem(2), KomaItem(3))
        End Select
    End Sub
    '変更があるかをチェックする
    Public Function GetChangedT(ByVal T As Integer, ByVal D As Integer, ByVal H As Integer) As Boolean
        ' A slot counts as changed when TKTable holds anything for it, or when the current and
        ' base values differ Mod 10000 after mapping -1 to 0. For example, current -1 against base
        ' 0 is unchanged, and so is current 5 against base 10005.
        Dim N3, N2 As Integer
        N3 = TTable(T, D, H)
        N2 = TTableA(FileA(D, H), T, WeekA(D, H), HourA(D, H))
        If TKTable(T, D, H) <> 0 Then Return True
        If N3 = -1 Then N3 = 0
        If N2 = -1 Then N2 = 0
        If (N3 Mod 10000) <> (N2 Mod 10000) Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Same comparison for classes, without the TKTable shortcut at the start. An unchanged lesson
    ''' still counts as changed when any teacher of its group entries has a positive TKTable entry.
    ''' </summary>
    Public Function GetChangedC(ByVal C As Integer, ByVal D As Integer, ByVal H As Integer) As Boolean
        Dim N2, IC, DataN, N3, I As Integer
        N3 = CTable(C, D, H)
        N2 = CTableA(FileA(D, H), C, WeekA(D, H), HourA(D, H))
        If N3 = -1 Then N3 = 0
        If N2 = -1 Then N2 = 0
        If (N3 Mod 10000) <> (N2 Mod 10000) Then
            Return True
        ElseIf N3 > 0 Then
            N3 = N3 Mod 10000 : DataN = DBQ(N3)
            For I = 0 To DataN
                IC = DAT(N3 + I)
                If TKTable(IC, D, H) > 0 Then Return True
            Next I
        End If
        Return False
    End Function
    ''' <summary>
    ''' The legend line is printed under the grid only when the marks are on.
    ''' </summary>
    Private Sub PrintHosokuT(ByVal X As Integer, ByVal Y As Integer)
        If PrintJishuuTF Then
            PrintOut(X, Y, "※：不在    ▲：自習監督")
        End If
    End Sub
    ''' <summary>
    ''' Class legend, likewise printed only when the class marks are on.
    ''' </summary>
    Private Sub PrintHosokuC(ByVal X As Integer, ByVal Y As Integer)
        If PrintJishuuCF Then
            PrintOut(X, Y, "▲：自習    △：一部自習")
        End If
    End Sub
    '
    Public Sub PrintChangedR()
        '参照テーブル間の変更箇所一覧表
        Static RTW(300) As String
        ' Lists, as text lines, every slot where the current teacher or class tables differ from
        ' the reference copy, teachers first and then classes. A call with PageNo 0 only rebuilds
        ' the reference tables and sets OkF True if a difference exists. Page calls continue from
        ' the Static PTT, PCR and YR0, where YR0 is the next line of a partly printed block and -1
        ' means none.
        Static PTT, PCR, YR0, N1 As Integer
        Dim T0, C0, T, C, D, H, N3, NW, NH, D1, D2, D3, D4, PN, Y As Integer
        Dim WT As String

        ' PN here is a local holding the lines per page, and it hides the shared PN used by the
        ' other reports.
        PN = PrintRowN : If PN < 1 Then PN = 1
        If PageNo = 0 Then
            PTT = 1 : PCR = 1 : YR0 = -1
            PageN = 1
            ' Both reference arrays are cleared, so slots not filled by the chosen source compare
            ' against 0.
            Array.Clear(CTable1, 0, CTable1.Length)
            Array.Clear(TTable1, 0, TTable1.Length)
            'テーブルの再セット
            Select Case PrintChangeNo
                ' Source 1 rebuilds the reference from the base tables through FileA, WeekA and
                ' HourA. Sources 2 and 3 load a saved snapshot, and a failed load stops here with
                ' OkF False.
                Case 1
                    For D = 1 To NDay
                        For H = 1 To NHour
                            N3 = FileA(D, H)
                            NW = WeekA(D, H)
                            NH = HourA(D, H)
                            For C = 1 To NC
                                CTable1(C, D, H) = CTableA(N3, C, NW, NH)
                            Next C
                            For T = 1 To NT
                                TTable1(T, D, H) = TTableA(N3, T, NW, NH)
                            Next T
                        Next H
                    Next D
                Case 2
                    LoadReferTable("TodayBase") : If OkF = False Then Exit Sub
                Case 3
                    LoadReferTable("CurrentBase") : If OkF = False Then Exit Sub
            End Select
        Else
            If PageNo = 1 Then
                PTT = 1 : PCR = 1 : YR0 = -1
                PageN = 1
            End If
            Y = 0 : PrintHeader()
            ' A block cut off on the previous page is finished first; if it fills this page again,
            ' nothing else is printed.
            If YR0 >= 0 Then
                PrintRA(YR0, Y, PN, N1, RTW)
                If YR0 >= 0 Then Exit Sub  '印刷が終わらないとき
            End If
        End If

        For T0 = PTT To NT
            T = TNo(T0) : N1 = 0
            For D = PA To PB
                ' WT starts with the date. After the first changed hour of that date, the
                ' following lines begin with 14 spaces instead, so the date appears once per date.
                WT = MakeDateF(D)
                For H = 1 To DayHour(D)
                    D1 = TTable(T, D, H) : D2 = TTable1(T, D, H)
                    If D1 = -1 Then D1 = 0
                    If D2 = -1 Then D2 = 0
                    ' -1 and 0 are treated as equal, and only the value Mod 10000 is compared, as
                    ' in GetChangedT.
                    If (D1 Mod 10000) <> (D2 Mod 10000) Then
                        ' In the PageNo 0 pass the first difference is enough: OkF is set and the
                        ' scan stops.
                        If PageNo = 0 Then
                            PTT = T0 : OkF = True : Exit Sub
                        End If
                        WT = WT & Str(H) & " 限  "
                        Select Case D1
                            Case Is > 0  '授業している
                                D3 = D1 Mod 10000
                                WT = WT & SName(DAS(D3)) & "  " & GetCName(D3)
                            Case -3
                                ' For -3 the lesson is read from the teacher numbered -TKTable(T,
                                ' D, H), and the supervision text is appended.
                                D4 = -TKTable(T, D, H) : D3 = TTable(D4, D, H) Mod 10000
                                WT = WT & SName(DAS(D3)) & "  " & GetCName(D3) & "  自習監督"
                            Case 0  '授業がない
                                WT = WT & "授業なし"

                        End Select
                        N1 = N1 + 1 : RTW(N1) = WT : WT = Space(14)
                    End If
                Next H
            Next D
            If N1 > 0 Then
                YR0 = 0
                RTW(0) = TName(T)
                PrintRA(YR0, Y, PN, N1, RTW)
                ' When PrintRA leaves the block unfinished or deferred, YR0 keeps its position for
                ' the next page, and the scan resumes at the next teacher.
                If YR0 >= 0 Then PTT = T0 + 1 : Exit Sub '印刷が終わらないとき
            End If
        Next T0
        ' All teachers are done, so later pages go straight to the classes.
        PTT = NT + 1

        For C0 = PCR To NC
            C = CNo(C0) : N1 = 0
            For D = PA To PB
                WT = MakeDateF(D)
                For H = 1 To DayHour(D)
                    D1 = CTable(C, D, H) : D2 = CTable1(C, D, H)
                    If D1 = -1 Then D1 = 0
                    If D2 = -1 Then D2 = 0
                    If (D1 Mod 10000) <> (D2 Mod 10000) Then
                        If PageNo = 0 Then
                            PCR = C0 : OkF = True : Exit Sub
                        End If
                        WT = WT & Str(H) & " 限  "
                        If D1 > 0 Then
                            D1 = D1 Mod 10000
                            WT = WT & GetSBName(D1)
                        Else
                            WT = WT & "授業なし"
                        End If
                        N1 = N1 + 1 : RTW(N1) = WT : WT = Space(14)
                    End If
                Next H
            Next D
            If N1 > 0 Then
                YR0 = 0
                RTW(0) = CName(C)
                PrintRA(YR0, Y, PN, N1, RTW)
                If YR0 >= 0 Then PCR = C0 + 1 : Exit Sub  '印刷が終わらないとき
            End If
        Next C0
        ' In the PageNo 0 pass, reaching here means no difference was found.
        PCR = NC + 1 : OkF = False
    End Sub
    ''' <summary>
    ''' Prints one block W(0..N) into the current page, starting at Y and going no further than
    ''' LineN lines. PosA 0 means the name line W(0) is still due, and a positive PosA is the next
    ''' difference line. On return, -1 means the block is finished. PageN is raised whenever the
    ''' block has to continue on another page.
    ''' </summary>
    Private Sub PrintRA(ByRef PosA As Integer, ByRef Y As Integer, _
        ByVal LineN As Integer, ByVal N As Integer, ByVal W() As String)
        Dim T0, I0, I1 As Integer
        If PosA = 0 Then
            ' The name is printed only at the top of a page or when the whole block (N + 1 lines)
            ' fits. For example, Y 40, N 20 and LineN 50 defer the block to the next page.
            If Y = 0 Or (Y + N + 1) <= LineN Then
                PrintOut(0, Y, W(0)) : Y += 1 : PosA = 1
            Else
                PageN += 1 : Exit Sub
            End If
        End If
        I0 = PosA : I1 = I0 + LineN - Y - 1 : If I1 > N Then I1 = N
        For T0 = I0 To I1
            PrintOut(4, Y, W(T0)) : Y += 1
        Next
        If I1 = N Then
            ' Two blank lines separate finished blocks.
            Y = Y + 2 : PosA = -1
        Else
            PageN += 1 : PosA = I1 + 1
        End If
    End Sub
    ''' <summary>
    ''' Clipboard form of PrintChangedR, using the same reference sources and comparison but
    ''' producing everything at once. The name appears before its first difference, and each
    ''' difference is a row of date, hour and lesson cells. A blank line follows each name that had
    ''' differences.
    ''' </summary>
    Public Sub ClipChangedR()
        Dim T0, C0, T, C, D, H, N1, N3, NW, NH, D1, D2, D3, D4 As Integer
        Dim D0, RS As String
        D0 = ""

        Array.Clear(CTable1, 0, CTable1.Length)
        Array.Clear(TTable1, 0, TTable1.Length)
        Select Case PrintChangeNo
            Case 1
                For D = 1 To NDay
                    For H = 1 To NHour
                        N3 = FileA(D, H)
                        NW = WeekA(D, H)
                        NH = HourA(D, H)
                        For C = 1 To NC
                            CTable1(C, D, H) = CTableA(N3, C, NW, NH)
                        Next C
                        For T = 1 To NT
                            TTable1(T, D, H) = TTableA(N3, T, NW, NH)
                        Next T
                    Next H
                Next D
            Case 2
                LoadReferTable("TodayBase") : If OkF = False Then Exit Sub
            Case 3
                LoadReferTable("CurrentBase") : If OkF = False Then Exit Sub
        End Select

        For T0 = 1 To NT
            T = TNo(T0) : N1 = 0
            For D = PA To PB
                D0 = JointTop("")
                JointCell(D0, MakeDateF(D))
                For H = 1 To DayHour(D)
                    D1 = TTable(T, D, H) : D2 = TTable1(T, D, H)
                    If D1 = -1 Then D1 = 0
                    If D2 = -1 Then D2 = 0
                    If (D1 Mod 10000) <> (D2 Mod 10000) Then
                        JointCell(D0, Str(H) & " 限")
                        Select Case D1
                            Case Is > 0
                                D3 = D1 Mod 10000
                                JointCell(D0, SName(DAS(D3)))
                                JointCell(D0, GetCName(D3))
                            Case -3
                                D4 = -TKTable(T, D, H) : D3 = TTable(D4, D, H) Mod 10000
                                JointCell(D0, SName(DAS(D3)))
                                JointCell(D0, GetCName(D3))
                                JointCell(D0, " 自習監督")
                            Case 0  '授業がない
                                JointCell(D0, "授業なし")
                        End Select
                        If N1 = 0 Then JointLine(TName(T))
                        JointLine(D0) : N1 += 1
                        ' Further rows of the same date start with an empty cell in place of the
                        ' date.
                        D0 = JointTop("") : JointCell(D0, "")
                    End If
                Next H
            Next D
            If N1 > 0 Then
                RS = "" : JointLine(RS)
            End If
        Next T0
        For C0 = 1 To NC
            C = CNo(C0) : N1 = 0
            For D = PA To PB
                D0 = JointTop("")
                JointCell(D0, MakeDateF(D))
                For H = 1 To DayHour(D)
                    D1 = CTable(C, D, H) : D2 = CTable1(C, D, H)
                    If D1 = -1 Then D1 = 0
                    If D2 = -1 Then D2 = 0
                    If (D1 Mod 10000) <> (D2 Mod 10000) Then
                        JointCell(D0, Str(H) & " 限")
                        If D1 > 0 Then
                            D1 = D1 Mod 10000
                            JointCell(D0, GetSBName(D1))
                        Else
                            JointCell(D0, "授業なし")
                        End If
                        If N1 = 0 Then JointLine(CName(C))
                        JointLine(D0) : N1 += 1
                        D0 = JointTop("") : JointCell(D0, "")
                    End If
                Next H
            Next D
            If N1 > 0 Then
                RS = "" : JointLine(RS)
            End If
        Next C0
    End Sub

    ''' <summary>
    ''' Draws text in the regular printer font in black at character position (X, Y), creating and
    ''' disposing a font on each call.
    ''' </summary>
    Private Sub PrintOutData(ByVal X As Integer, ByVal Y As Integer, ByVal A As String)
        Dim F1 As Font
        Dim F0 As Brush
        F1 = New Font(PrinterFontName, PrinterFontSize)
        F0 = Brushes.Black
        PrinterObject.Graphics.DrawString(A, F1, F0, MarginLeft + X * PrintCharW, MarginHead + Y * PrintCharH)
        F1.Dispose()
    End Sub

    ''' <summary>
    ''' For each date in PA..PB it calls GetPlan(D, 0) and then reads entry 0 of FileA, WeekA and
    ''' HourA for each hour. Each slot with HourA &gt; 0 adds one to its AW cell. Plan errors
    ''' gathered since ResetPlanError are reported once at the end.
    ''' </summary>
    Private Sub SetPlanJisuuWeek()
        Dim D, H As Integer

        Array.Clear(AW, 0, AW.Length)
        ResetPlanError()
        For D = PA To PB
            GetPlan(D, 0)
            For H = 1 To NHour
                If HourA(0, H) > 0 Then
                    AW(FileA(0, H), WeekA(0, H), HourA(0, H)) = AW(FileA(0, H), WeekA(0, H), HourA(0, H)) + 1
                End If
            Next H
        Next
        If PlanError(0) Then MessPlanError()
    End Sub

    ''' <summary>
    ''' Tiles one small day-by-hour table per file on each page, ColC across and RowC down. Each
    ''' table is LenY characters wide with a spacing of DX, and KomaH × NHourA + 4 lines tall. KomaH
    ''' is set to 1 here, overwriting the cell height used by the timetable reports.
    ''' </summary>
    Private Sub PrintPlanJisuuWeek()
        Dim X, Y, B, NY, DX, LenY, ColC, RowC, D, D0, D1, DL, H1, N2, KA, FS, FE As Integer
        Dim PG As String

        LenY = 4 + KomaL * NDayA
        X = 4 : DX = LenY + X
        PG = "週"
        FS = 1 : FE = NFile : KomaH = 1
        ' For example, KomaL 4 and NDayA 6 give LenY 28 and DX 32; with PrintColN 80, ColC = 84 \
        ' 32 = 2.
        ColC = (PrintColN + X) \ DX : RowC = (PrintRowN + 1) \ (KomaH * NHourA + 4)
        If ColC < 1 Then ColC = 1
        If RowC < 1 Then RowC = 1
        ' For example, NFile 5 with 2 × 2 tables per page gives (5 - 1 + 4) \ 4 = 2 pages, and
        ' page 2 starts at file 5.
        PageN = (FE - FS + ColC * RowC) \ (ColC * RowC)
        D = (PageNo - 1) * (ColC * RowC) + 1
        N2 = 0 : PrintHeader()
        For NY = 1 To RowC
            ' On the row holding the last file, RowC is cut to the current row, so the outer loop
            ' stops after it.
            D1 = D + ColC - 1 : If D1 >= FE Then D1 = FE : RowC = NY
            Y = 0
            For D0 = D To D1
                X = Y + 1 : B = N2
                ' Chr(64 + D0) labels file 1 as A, file 2 as B and so on, followed by the week
                ' caption.
                PrintOut(X, B, Chr(64 + D0) & PG) : B += 2
                For H1 = 1 To NHourA ' jigen
                    X = Y + 1
                    PrintOut(X, B, HourName(H1))
                    X += 3
                    For DL = 1 To NDayA
                        KA = AW(D0, DL, H1)
                        ' Zero counts are left blank.
                        If KA > 0 Then
                            PrintOut(X, B, UInt(KA, LenK))
                        End If
                        X = X + KomaL
                    Next DL
                    B = B + KomaH
                Next H1
                Y += DX
                ' DrawFrameA2 also prints the day names above the columns.
                DrawFrameA2((D0 - D) * DX, (NY - 1) * (KomaH * NHourA + 4), NDayA, NHourA)
            Next D0
            D = D1 + 1 : N2 += (KomaH * NHourA + 4)
        Next NY
    End Sub

    ''' <summary>
    ''' The same per-file tables as text: a title line, a header of day names, one row per hour and
    ''' a blank line. Zero counts become empty cells.
    ''' </summary>
    Private Sub ClipPlanJisuuWeek()
        Dim B1 As String = ""
        Dim N3 As Integer
        For D0 As Integer = 1 To NFile
            B1 = Chr(64 + D0) & "週" : JointLine(B1)
            B1 = JointTop("")
            For D1 As Integer = 1 To NDayA
                JointCell(B1, DayName(D1))
            Next D1
            JointLine(B1)

            For H As Integer = 1 To NHourA 'jigen
                B1 = JointTop(HourName(H))
                For D1 As Integer = 1 To NDayA
                    N3 = AW(D0, D1, H)
                    If N3 > 0 Then
                        JointCell(B1, N3.ToString())
                    Else
                        JointCell(B1, "")
                    End If
                Next D1
                JointLine(B1)
            Next H
            B1 = "" : JointLine(B1)
        Next D0
    End Sub

    '年間授業時数、集計結果の整理
    Private Sub SetPlanJisuuT()
        ' Tallies the base-plan lessons per teacher into AT for dates PA..PB through AddT. It then
        ' builds PT1 (teachers 1..NT, then the total row 0) and PC1 (columns 1..NC + NR, then the
        ' total column 0). Naming entry 0 lets the total row and column print through the ordinary
        ' name lookups.
        Dim I, D, H, NCR As Integer
        Array.Clear(AT, 0, AT.Length) : NCR = NC + NR

        ResetPlanError()
        For D = PA To PB
            GetPlan(D, 0)
            ' The hour loop runs over 10 positions regardless of NHour; positions with HourA 0 are
            ' skipped.
            For H = 1 To 10
                If HourA(0, H) > 0 Then AddT(FileA(0, H), WeekA(0, H), HourA(0, H))
            Next H
        Next D
        If PlanError(0) Then MessPlanError()

        NT1 = 0 : AT(0, 0) = 0
        ' AT(0, 0) is summed here from the row totals, while AddT has already summed each column
        ' into row 0.
        For I = 1 To NT : NT1 += 1 : PT1(NT1) = I : AT(0, 0) += AT(I, 0) : Next I
        NT1 += 1 : PT1(NT1) = 0 : TName(0) = "合計"
        NC1 = 0
        For I = 1 To NCR : NC1 += 1 : PC1(NC1) = I : Next I
        NC1 += 1 : PC1(NC1) = 0 : CName(0) = "合計"
    End Sub

    ''' <summary>
    ''' Adds one lesson to AT for each teacher who has one in base slot (W, D, H). DAC below 1000
    ''' selects a class column; 1000 and above maps past the classes. For example, DAC 1003 with NC
    ''' 12 gives column 15.
    ''' </summary>
    Private Sub AddT(ByVal W As Integer, ByVal D As Integer, ByVal H As Integer)
        Dim C, N1, I1, I2 As Integer
        For C = 1 To NT
            N1 = TTableA(W, C, D, H)
            If N1 > 0 Then
                I1 = N1 Mod 10000
                If DAC(I1) < 1000 Then I2 = DAC(I1) Else I2 = DAC(I1) - 1000 + NC
                AT(C, I2) = AT(C, I2) + 1 : AT(C, 0) = AT(C, 0) + 1 : AT(0, I2) = AT(0, I2) + 1
            End If
        Next C
    End Sub

    '時数の集計
    Private Sub PrintPlanJisuuT()
        ' Prints AT as a grid sliced both ways, with RN rows and CL columns per page. All column
        ' slices of a row block print before the next block. For example, NC1 25 and CL 10 give CS
        ' 2 (three slices), and NT1 45 with RN 40 gives two blocks. PageN is then 6, and page 4
        ' shows rows 41-45, columns 1-10.
        Dim I, J, C, T, CL, RN, CS, R1, R2, D1, C1, C2, WP, X, Y, L1 As Integer
        If PageNo = 1 Then
            TopL = LenT : DataL = LenC : BottomL = LenC
            TopW = TopL + 1 : DataW = DataL + 1 : BottomW = BottomL + 1
            TopH = 1 : DataH = 1 : BottomH = 1
        End If

        RN = (PrintRowN - 3) \ DataH : If RN < 1 Then RN = 1
        ' One extra character is kept beside the label column for the frame.
        CL = (PrintColN - (TopW + 1)) \ DataW : If CL < 1 Then CL = 1
        CS = (NC1 - 1) \ CL
        PageN = ((NT1 - 1 + RN) \ RN) * (CS + 1)

        R1 = (PageNo - 1) Mod (CS + 1) : D1 = ((PageNo - 1) \ (CS + 1)) * RN + 1
        C1 = R1 * CL + 1 : C2 = C1 + CL - 1 : If C2 > NC1 Then C2 = NC1
        WP = (C2 - C1 + 1) * DataW + TopW + 1
        Y = 0 : PrintHeader()
        R2 = D1 + RN - 1 : If R2 >= NT1 Then R2 = NT1
        X = 1 + TopW : Y += 1
        For I = C1 To C2
            C = PC1(I)
            ' Columns past NC are named from RName. Column 0 falls in the first branch and prints
            ' the total caption set in SetPlanJisuuT.
            If C <= NC Then PrintOut(X, Y, UStr(CName(C), DataL)) Else PrintOut(X, Y, UStr(RName(C - NC), DataL))
            X += DataW
        Next I
        Y += 1
        For I = D1 To R2
            ' The row's TSepa flag goes to Sepa, so DrawFrameA1 can thicken its bottom line.
            T = TNo(PT1(I)) : Sepa(I) = TSepa(PT1(I))
            X = 1 : PrintOut(X, Y, UStr(TName(T), TopL)) : X += TopW
            For J = C1 To C2
                L1 = AT(T, PC1(J))
                If L1 > 0 Then PrintOut(X, Y, UInt(L1, DataL))
                X += DataW
            Next J
            Y += DataH
        Next I
        ' Passing NC1 and NT1 lets DrawFrameA1 thicken the lines before the total column and row
        ' when this page reaches them.
        DrawFrameA1(C1, C2, D1, R2, WP, NC1, NT1)
    End Sub

    ''' <summary>
    ''' The whole AT grid as text: one header row of column names, then one row per PT1 entry, with
    ''' zeros becoming empty cells.
    ''' </summary>
    Private Sub ClipPlanJisuuT()
        Dim I, J, L1 As Integer
        Dim T As Integer
        Dim B1 As String = ""

        B1 = JointTop("")
        For I = 1 To NC1
            J = PC1(I)
            If J <= NC Then JointCell(B1, CName(J)) Else JointCell(B1, RName(J - NC))
        Next I
        JointLine(B1)
        For I = 1 To NT1
            T = TNo(PT1(I)) : B1 = JointTop(TName(T))
            For J = 1 To NC1
                L1 = AT(T, PC1(J))
                If L1 > 0 Then JointCell(B1, L1.ToString()) Else JointCell(B1, "")
            Next
            JointLine(B1)
        Next
    End Sub

    ''' <summary>
    ''' Class counterpart of SetPlanJisuuT, filling AC through AddC. The columns are the NS S
    ''' entries, then the NB B entries, then the total 0, with their captions gathered into SBName.
    ''' </summary>
    Private Sub SetPlanJisuuC()
        Dim I, D, H, NSB As Integer
        Array.Clear(AC, 0, AC.Length) : NSB = NS + NB

        ResetPlanError()
        For D = PA To PB
            GetPlan(D, 0)
            For H = 1 To 10
                If HourA(0, H) > 0 Then AddC(FileA(0, H), WeekA(0, H), HourA(0, H))
            Next H
        Next D
        If PlanError(0) Then MessPlanError()

        NC1 = 0 : AC(0, 0) = 0
        For I = 1 To NC : NC1 += 1 : PC1(NC1) = I : AC(0, 0) += AC(I, 0) : Next I
        NC1 += 1 : PC1(NC1) = 0 : CName(0) = "合計"
        For I = 1 To NS : SBName(I) = SName(I) : Next I
        For I = 1 To NB : SBName(NS + I) = BName(I) : Next I
        NS1 = 0 : For I = 1 To NSB : NS1 += 1 : PS1(NS1) = I : Next I
        NS1 += 1 : PS1(NS1) = 0 : SBName(0) = "合計"
    End Sub

    ''' <summary>
    ''' Counts each class lesson in base slot (W, D, H). A lesson with DBQ 0 goes to its DAS column,
    ''' and a grouped one to column NS + DBS. For example, DBS 2 with NS 15 gives column 17.
    ''' </summary>
    Private Sub AddC(ByVal W As Integer, ByVal D As Integer, ByVal H As Integer)
        Dim C, N1, I1, I2 As Integer
        For C = 1 To NC
            N1 = CTableA(W, C, D, H)
            If N1 > 0 Then
                I1 = N1 Mod 10000
                If DBQ(I1) = 0 Then I2 = DAS(I1) Else I2 = DBS(I1) + NS
                AC(C, I2) = AC(C, I2) + 1 : AC(C, 0) = AC(C, 0) + 1 : AC(0, I2) = AC(0, I2) + 1
            End If
        Next
    End Sub

    '時数の集計
    Private Sub PrintPlanJisuuC()
        ' Same sliced paging as PrintPlanJisuuT, with classes as rows and SBName columns taken
        ' through PS1.
        Dim I, J, C, S, CL, RN, CS, R1, R2, D1, C1, C2, WP, X, Y, L1 As Integer
        If PageNo = 1 Then
            TopL = LenC : DataL = LenS : BottomL = LenS
            TopW = TopL + 1 : DataW = DataL + 1 : BottomW = BottomL + 1
            TopH = 1 : DataH = 1 : BottomH = 1
        End If

        RN = (PrintRowN - 3) \ DataH : If RN < 1 Then RN = 1
        CL = (PrintColN - (TopW + 1)) \ DataW : If CL < 1 Then CL = 1
        CS = (NS1 - 1) \ CL
        PageN = ((NC1 - 1 + RN) \ RN) * (CS + 1)

        R1 = (PageNo - 1) Mod (CS + 1) : D1 = ((PageNo - 1) \ (CS + 1)) * RN + 1
        C1 = R1 * CL + 1 : C2 = C1 + CL - 1 : If C2 > NS1 Then C2 = NS1
        WP = (C2 - C1 + 1) * DataW + TopW + 1
        Y = 0 : PrintHeader()
        R2 = D1 + RN - 1 : If R2 >= NC1 Then R2 = NC1
        X = 1 + TopW : Y += 1
        For I = C1 To C2
            S = PS1(I)
            PrintOut(X, Y, UStr(SBName(S), DataL)) : X += DataW
        Next I
        Y += 1
        For I = D1 To R2
            C = CNo(PC1(I)) : Sepa(I) = CSepa(PC1(I))
            X = 1 : PrintOut(X, Y, UStr(CName(C), TopL)) : X += TopW
            For J = C1 To C2
                L1 = AC(C, PS1(J))
                If L1 > 0 Then PrintOut(X, Y, UInt(L1, DataL))
                X += DataW
            Next J
            Y += DataH
        Next I
        DrawFrameA1(C1, C2, D1, R2, WP, NS1, NC1)
    End Sub

    ''' <summary>
    ''' AC as text, using the same layout as ClipPlanJisuuT.
    ''' </summary>
    Private Sub ClipPlanJisuuC()
        Dim I As Integer
        Dim J, T, C, L1 As Integer
        Dim B1 As String = ""

        B1 = JointTop("")
        For I = 1 To NS1
            T = PS1(I)
            JointCell(B1, SBName(T))
        Next I
        JointLine(B1)
        For I = 1 To NC1
            C = CNo(PC1(I)) : B1 = JointTop(CName(C))
            For J = 1 To NS1
                L1 = AC(C, PS1(J))
                If L1 > 0 Then JointCell(B1, L1.ToString()) Else JointCell(B1, "")
            Next J
            JointLine(B1)
        Next
    End Sub

    '実授業，集計結果の整理
    Private Sub SetRealJisuu()
        ' Starts each class row from JisuuS and JisuuB, then adds one for every lesson in CTable
        ' on dates PA..PB, using the same column rule as AddC. Only then are the row, column and
        ' grand totals computed, so the seeded values are included in them.
        Dim I, J, D, H, N1, NSB As Integer
        Dim C, C1, C2 As Integer
        NSB = NS + NB
        Array.Clear(AC, 0, AC.Length)
        For J = 1 To NC
            For I = 1 To NS : AC(J, I) = JisuuS(J, I) : Next I
            For I = 1 To NB : AC(J, NS + I) = JisuuB(J, I) : Next I
        Next J
        For D = PA To PB
            For H = 1 To DayHour(D)
                For C = 1 To NC
                    C1 = CTable(C, D, H)
                    If C1 > 0 Then
                        C2 = C1 Mod 10000
                        If DBQ(C2) = 0 Then J = DAS(C2) Else J = NS + DBS(C2)
                        AC(C, J) = AC(C, J) + 1
                    End If
                Next C
            Next H
        Next D
        For C = 1 To NC
            For I = 1 To NS : N1 = AC(C, I) : AC(C, 0) += N1 : AC(0, I) += N1 : AC(0, 0) += N1 : Next I
            For I = 1 To NB : N1 = AC(C, NS + I) : AC(C, 0) += N1 : AC(0, NS + I) += N1 : AC(0, 0) += N1 : Next I
        Next C
        NC1 = 0
        For I = 1 To NC : NC1 += 1 : PC1(NC1) = I : Next I
        NC1 += 1 : PC1(NC1) = 0 : CName(0) = "合計"
        For I = 1 To NS : SBName(I) = SName(I) : Next I
        For I = 1 To NB : SBName(NS + I) = BName(I) : Next I
        NS1 = 0 : For I = 1 To NSB : NS1 += 1 : PS1(NS1) = I : Next I
        NS1 += 1 : PS1(NS1) = 0 : SBName(0) = "合計"
    End Sub

    ''' <summary>
    ''' Prints AC the same way PrintPlanJisuuC does; only the data filled beforehand differs.
    ''' </summary>
    Private Sub PrintRealJisuu()
        Dim I, J, C, S, CL, RN, CS, R1, R2, D1, C1, C2, WP, X, Y, L1 As Integer
        If PageNo = 1 Then
            TopL = LenC : DataL = LenS : BottomL = LenS
            TopW = TopL + 1 : DataW = DataL + 1 : BottomW = BottomL + 1
            TopH = 1 : DataH = 1 : BottomH = 1
        End If

        RN = (PrintRowN - 3) \ DataH : If RN < 1 Then RN = 1
        CL = (PrintColN - (TopW + 1)) \ DataW : If CL < 1 Then CL = 1
        CS = (NS1 - 1) \ CL
        PageN = ((NC1 - 1 + RN) \ RN) * (CS + 1)

        R1 = (PageNo - 1) Mod (CS + 1) : D1 = ((PageNo - 1) \ (CS + 1)) * RN + 1
        C1 = R1 * CL + 1 : C2 = C1 + CL - 1 : If C2 > NS1 Then C2 = NS1
        WP = (C2 - C1 + 1) * DataW + TopW + 1
        Y = 0 : PrintHeader()
        R2 = D1 + RN - 1 : If R2 >= NC1 Then R2 = NC1
        X = 1 + TopW : Y += 1
        For I = C1 To C2
            S = PS1(I)
            PrintOut(X, Y, UStr(SBName(S), DataL)) : X += DataW
        Next I
        Y += 1
        For I = D1 To R2
            C = CNo(PC1(I)) : Sepa(I) = CSepa(PC1(I))
            X = 1 : PrintOut(X, Y, UStr(CName(C), TopL)) : X += TopW
            For J = C1 To C2
                L1 = AC(C, PS1(J))
                If L1 > 0 Then PrintOut(X, Y, UInt(L1, DataL))
                X += DataW
            Next J
            Y += DataH
        Next I
        DrawFrameA1(C1, C2, D1, R2, WP, NS1, NC1)
    End Sub

    ''' <summary>
    ''' Text copy of AC with the same layout as ClipPlanJisuuC.
    ''' </summary>
    Private Sub ClipRealJisuu()
        Dim I As Integer
        Dim J, T, C, L1 As Integer
        Dim B1 As String = ""

        B1 = JointTop("")
        For I = 1 To NS1
            T = PS1(I)
            JointCell(B1, SBName(T))
        Next I
        JointLine(B1)
        For I = 1 To NC1
            C = CNo(PC1(I)) : B1 = JointTop(CName(C))
            For J = 1 To NS1
                L1 = AC(C, PS1(J))
                If L1 > 0 Then JointCell(B1, L1.ToString()) Else JointCell(B1, "")
            Next J
            JointLine(B1)
        Next
    End Sub

    '年間授業時数、集計結果の整理
    Private Sub SetKansuu()
        ' Fills KanN per teacher with TKBase, TK minus TKBase, and TK, summing each column into
        ' row 0. It fixes the column count NS1 at 3, so the shared paging covers the three KanW
        ' captions.
        Dim I As Integer

        Array.Clear(KanN, 0, KanN.Length)
        NT1 = 0
        For I = 1 To NT : NT1 += 1 : PT1(NT1) = I
            KanN(I, 1) = TKBase(I) : KanN(I, 2) = TK(I) - TKBase(I) : KanN(I, 3) = TK(I)
            KanN(0, 1) += KanN(I, 1) : KanN(0, 2) += KanN(I, 2) : KanN(0, 3) += KanN(I, 3)
        Next I
        NT1 += 1 : PT1(NT1) = 0 : TName(0) = "合計"
        NS1 = 3
    End Sub

    ''' <summary>
    ''' Same sliced paging as the other tally reports, over the teacher rows in PT1 and the three
    ''' KanN columns. Widths come from LenC and LenS, as in the class tallies.
    ''' </summary>
    Private Sub PrintKansuu()
        Dim C0, B0, L1, C, BB, T, CL, CS, RN, R0, D0, K0, K1, K2, X As Integer
        If PageNo = 1 Then
            TopL = LenC : DataL = LenS : BottomL = LenS
            TopW = TopL + 1 : DataW = DataL + 1 : BottomW = BottomL + 1
            TopH = 1 : DataH = 1 : BottomH = 1
        End If

        RN = (PrintRowN - 3) \ DataH : If RN < 1 Then RN = 1
        CL = (PrintColN - (TopW + 1)) \ DataW : If CL < 1 Then CL = 1
        CS = (NS1 - 1) \ CL
        PageN = ((NT1 - 1 + RN) \ RN) * (CS + 1)

        R0 = (PageNo - 1) Mod (CS + 1) : D0 = ((PageNo - 1) \ (CS + 1)) * RN + 1
        C0 = R0 * CL + 1 : K1 = C0 + CL - 1 : If K1 > NS1 Then K1 = NS1
        K2 = (K1 - C0 + 1) * DataW + TopW + 1

        C = 0 : PrintHeader()
        BB = D0 + RN - 1 : If BB >= NT1 Then BB = NT1
        X = 1 + TopW : C += 1
        For K0 = C0 To K1
            ' K0 here is the column number, which is also the KanW index.
            PrintOut(X, C, KanW(K0)) : X += DataW
        Next K0
        C += 1
        For B0 = D0 To BB '行を印刷
            T = TNo(PT1(B0)) : Sepa(B0) = TSepa(PT1(B0))
            X = 1 : PrintOut(X, C, UStr(TName(T), TopL)) : X += TopW
            For K0 = C0 To K1
                L1 = KanN(T, K0)
                If L1 > 0 Then PrintOut(X, C, UInt(L1, DataL))
                X += DataW
            Next
            C += DataH
        Next B0 '行　
        DrawFrameA1(C0, K1, D0, BB, K2, NS1, NT1)
    End Sub

    ''' <summary>
    ''' Text copy of KanN: a caption row, then one row per PT1 entry, with zeros as empty cells.
    ''' </summary>
    Private Sub ClipKansuu()
        Dim I, I1, T, T1 As Integer
        Dim W As String = ""
        W = JointTop("")
        For T = 1 To NS1
            JointCell(W, KanW(T))
        Next T
        JointLine(W)
        For T1 = 1 To NT1
            T = TNo(PT1(T1))
            W = JointTop(TName(T))
            For I = 1 To NS1
                I1 = KanN(T, I)
                If I1 > 0 Then JointCell(W, I1.ToString()) Else JointCell(W, "")
            Next I
            JointLine(W)
        Next
    End Sub

    '//////////////////////
    Private Sub DrawFrame1(ByRef NCol As Integer, ByRef NRow As Integer)
        Dim I, Y As Integer
        Dim Col, Row As Single
        Dim Xmin, Ymin, Xmax, Ymax As Single

        Y = 1 + TopH : For I = 1 To NRow   '時限印刷 テーブル位置を計算
            PrintOut(1, Y, HourName(I)) : Y += KomaH
        Next I
        Xmin = GXH : Ymin = GYH
        Xmax = Xmin + (TopL + NCol * KomaW) * PrintCharW
        Ymax = Ymin + (TopH + NRow * KomaH) * PrintCharH
        PrinterObject.Graphics.DrawRectangle(Pen2, Xmin, Ymin, Xmax - Xmin, Ymax - Ymin)
        Col = Xmin + (TopL) * PrintCharW
        PrinterObject.Graphics.DrawLine(Pen2, Col, Ymin, Col, Ymax)

        For I = 2 To NCol
            Col = Col + (KomaW) * PrintCharW
            PrinterObject.Graphics.DrawLine(Pen1, Col, Ymin, Col, Ymax)
        Next I
        Row = Ymin + (TopH) * PrintCharH
        PrinterObject.Graphics.DrawLine(Pen2, Xmin, Row, Xmax, Row)
        For I = 2 To NRow
            Row = Row + (KomaH) * PrintCharH
            PrinterObject.Graphics.DrawLine(Pen1, Xmin, Row, Xmax, Row)
        Next I
    End Sub
    ''' <summary>
    ''' Draws the frame for a tally page showing columns N1..N2 of NE and rows L1..L2 of LE. It is
    ''' UCol - 1 characters wide, and one header line plus one line per row tall.
    ''' </summary>
    Private Sub DrawFrameA1(ByVal N1 As Integer, ByVal N2 As Integer, ByVal L1 As Integer, ByVal L2 As Integer, ByVal UCol As Integer, _
                    ByVal NE As Integer, ByVal LE As Integer)
        Dim K0, K1 As Integer
        Dim XX, Xmin, Ymin, Xmax, Ymax, CR As Single

        '縦線を描く
        Dim SP(501) As Integer
        Xmin = GXH : Ymin = GYH
        Xmax = Xmin + (UCol - 1) * PrintCharW
        Ymax = Ymin + (1 + (L2 - L1 + 1) * DataH) * PrintCharH
        '
        If N2 = NE Then SP(N2 - 1) = 1
        ' The right edge is drawn thick, and so is the line before it when this page reaches the
        ' total column; Sepa gets the same treatment for the last row and the total row. Sepa is
        ' module state, so these flags stay set for later pages.
        SP(N2) = 1
        If L2 = LE Then Sepa(L2 - 1) = 1
        Sepa(L2) = 1
        '
        PrinterObject.Graphics.DrawRectangle(Pen2, Xmin, Ymin, Xmax - Xmin, Ymax - Ymin)
        ' Thick line after the label column.
        XX = Xmin + (TopW) * PrintCharW
        PrinterObject.Graphics.DrawLine(Pen2, XX, Ymin, XX, Ymax)
        For K0 = N1 To N2
            XX += (DataW) * PrintCharW
            If SP(K0) = 0 Then
                PrinterObject.Graphics.DrawLine(Pen1, XX, Ymin, XX, Ymax)
            Else
                PrinterObject.Graphics.DrawLine(Pen2, XX, Ymin, XX, Ymax)
            End If
        Next K0
        '横線を描く
        CR = Ymin + (TopH) * PrintCharH
        PrinterObject.Graphics.DrawLine(Pen2, Xmin, CR, Xmax, CR)
        For K1 = L1 To L2
            CR = CR + (DataH) * PrintCharH
            If Sepa(K1) = 0 Then
                PrinterObject.Graphics.DrawLine(Pen1, Xmin, CR, Xmax, CR)
            Else
                PrinterObject.Graphics.DrawLine(Pen2, Xmin, CR, Xmax, CR)
            End If
        Next K1
    End Sub
    ''' <summary>
    ''' Draws one weekly table offset NX characters and NY lines from the frame origin. It has day
    ''' names centred in a header line and a 3-character hour column. The table is KomaL × NDay + 3
    ''' characters wide and KomaH × NHour + 1 lines tall.
    ''' </summary>
    Private Sub DrawFrameA2(ByVal NX As Integer, ByVal NY As Integer, ByRef NDay As Integer, ByRef NHour As Integer)
        Dim I As Integer
        Dim XX, Xmin, Ymin, Xmax, Ymax, CR As Single
        Xmin = GXH + NX * PrintCharW : Ymin = GYH + NY * PrintCharH
        Xmax = Xmin + (KomaL * NDay + 3) * PrintCharW : Ymax = Ymin + (KomaH * NHour + 1) * PrintCharH
        XX = Xmin + 3 * PrintCharW + (KomaL - 2) * PrintCharW / 2 : CR = MarginHead + (NY + 1) * PrintCharH
        For I = 1 To NDay
            PrintG(XX, CR, DayName(I)) : XX += KomaL * PrintCharW
        Next I

        PrinterObject.Graphics.DrawRectangle(Pen2, Xmin, Ymin, Xmax - Xmin, Ymax - Ymin)
        XX = Xmin + 3 * PrintCharW
        PrinterObject.Graphics.DrawLine(Pen2, XX, Ymin, XX, Ymax)
        For I = 2 To NDay
            XX += (KomaL) * PrintCharW
            PrinterObject.Graphics.DrawLine(Pen1, XX, Ymin, XX, Ymax)
        Next I
        CR = Ymin + PrintCharH
        PrinterObject.Graphics.DrawLine(Pen2, Xmin, CR, Xmax, CR)
        For I = 2 To NHour
            CR = CR + (KomaH) * PrintCharH
            PrinterObject.Graphics.DrawLine(Pen1, Xmin, CR, Xmax, CR)
        Next I
    End Sub

    '/////////////////////////
    Private Sub DrawFrameA(ByVal N1 As Integer, ByVal N2 As Integer, ByVal L1 As Integer, ByVal L2 As Integer, ByVal UCol As Integer, _
                    ByVal JisuuF As Boolean)
        Dim I, K1, N, H, J1 As Integer
        Dim XX, Xmin, Ymax, CR, LabelX, LabelY As Single
        ' Here CR holds the frame's left x and XX its top y, despite the names. The frame is UCol
        ' - 1 characters wide. For rows L1..L2 it is 2 + rows × KomaH lines tall, covering the
        ' date and hour label lines.
        CR = GXH : XX = GYH
        Xmin = CR + (UCol - 1) * PrintCharW
        Ymax = XX + (2 + (L2 - L1 + 1) * KomaH) * PrintCharH '横線を描く
        ' The last row always gets a thick bottom line.
        Sepa(L2) = 1
        LabelX = CR + (LabelL) * PrintCharW
        LabelY = MarginHead + PrintCharH
        For J1 = N1 To N2
            If DayHour(J1) >= 0 Then
                K1 = KomaW * DayHour(J1)
                ' Each date is offset by half of (span - 14) characters, which centres it over its
                ' hours when the date text is 14 characters wide. For example, KomaW 6 and 6 hours
                ' give a span of 36 and an offset of 11 characters.
                PrintG(LabelX + (K1 - 14) * PrintCharW / 2, LabelY, MakeDate(J1))
                LabelX += K1 * PrintCharW
            End If
        Next J1
        ' Hour names are centred the same way, taking them as 2 characters wide in a KomaW-wide
        ' cell.
        LabelX = CR + LabelL * PrintCharW + (KomaW - 2) * PrintCharW / 2 : LabelY = LabelY + PrintCharH
        N = LabelL + 1 '横１列内の時限数
        For J1 = N1 To N2 'Day
            For H = 1 To DayHour(J1)
                PrintG(LabelX, LabelY, HourName(H))
                LabelX += KomaW * PrintCharW : N += KomaW
            Next H
        Next J1
        If JisuuF Then PrintOut(N, 2, "時数")

        PrinterObject.Graphics.DrawRectangle(Pen2, CR, XX, Xmin - CR, Ymax - XX)
        LabelX = CR + LabelL * PrintCharW
        For J1 = N1 To N2 'Day
            For H = 1 To DayHour(J1)
                ' The first hour of a day gets a thick line from the top. Other hours get thin
                ' lines starting one line down, so each date label spans its hours.
                If H = 1 Then
                    PrinterObject.Graphics.DrawLine(Pen2, LabelX, XX, LabelX, Ymax)
                Else
                    PrinterObject.Graphics.DrawLine(Pen1, LabelX, XX + PrintCharH, LabelX, Ymax)
                End If
                LabelX += KomaW * PrintCharW
            Next H
        Next J1
        If JisuuF Then PrinterObject.Graphics.DrawLine(Pen2, LabelX, XX, LabelX, Ymax)
        '
        XX = XX + PrintCharH
        If JisuuF = False Then
            PrinterObject.Graphics.DrawLine(Pen1, CR + LabelL * PrintCharW, XX, Xmin, XX)
        Else
            PrinterObject.Graphics.DrawLine(Pen1, CR + LabelL * PrintCharW, XX, Xmin - 5 * PrintCharW, XX)
        End If
        ' A thick line goes under the hour labels, then one line per row, thick where Sepa is set.
        XX = XX + PrintCharH
        PrinterObject.Graphics.DrawLine(Pen2, CR, XX, Xmin, XX)
        For I = L1 To L2 '行数
            XX = XX + (KomaH) * PrintCharH
            If Sepa(I) = 0 Then
                PrinterObject.Graphics.DrawLine(Pen1, CR, XX, Xmin, XX)
            Else
                PrinterObject.Graphics.DrawLine(Pen2, CR, XX, Xmin, XX)
            End If
        Next I
    End Sub
    ''' <summary>
    ''' Frame for the days-down layouts, with dates in column 1, hour names at column 4, and one
    ''' KomaW column per name from character 6. It is URow lines tall, and every day's first hour
    ''' starts with a thick line across the full width.
    ''' </summary>
    Private Sub DrawFrameB(ByVal N1 As Integer, ByVal N2 As Integer, ByVal L1 As Integer, ByVal L2 As Integer, ByVal URow As Integer, _
                    ByVal JisuuF As Boolean)
        Dim K0, N, K1, H, J1 As Integer
        Dim Xmin, Ymin, Xmax, Ymax, LabelX, LabelY As Single
        Dim MM, DD As Integer
        Dim DD1 As String
        N = 1 : Sepa(L2) = 1 'N:月日欄
        N = N + 1 '見出し
        For K0 = N1 To N2
            If DayHour(K0) >= 0 Then
                K1 = KomaH * DayHour(K0)
                ' Each date is split at "/" and printed vertically as month, 月, day, 日 and
                ' weekday, centred in its span of K1 lines. For example, KomaH 3 and 6 hours give
                ' K1 18 and a start 6 lines into the span. Dates without "/" get no label.
                DD1 = DT(K0) : MM = InStr(DD1, "/")
                If MM > 0 Then
                    DD = N + (K1 - 6) \ 2 '日付を印刷
                    ' Right(" " & x, 2) pads one-digit parts, so "4/9" prints " 4" and " 9".
                    PrintOut(1, DD + 0, Right(" " & Left(DD1, MM - 1), 2))
                    PrintOut(1, DD + 1, "月")
                    PrintOut(1, DD + 2, Right(" " & Mid(DD1, MM + 1), 2))
                    PrintOut(1, DD + 3, "日")
                    PrintOut(1, DD + 5, DayName(DW(K0)))
                End If
                N += K1
            End If
        Next K0
        N = 1 + 1 '時限以下
        For K0 = N1 To N2 '日付
            For H = 1 To DayHour(K0) '時限
                PrintOut(4, N, HourName(H)) : N += KomaH
            Next H
        Next K0
        If JisuuF Then PrintOut(1, N, "時数")
        '２－－－－－－－－－－－－－－－－－－－－
        Xmin = GXH : Ymin = GYH
        Xmax = Xmin + (6 + (L2 - L1 + 1) * KomaW) * PrintCharW : Ymax = Ymin + URow * PrintCharH
        PrinterObject.Graphics.DrawRectangle(Pen2, Xmin, Ymin, Xmax - Xmin, Ymax - Ymin)
        ' A thin line at 3 characters separates the date column from the hour column, starting one
        ' line down.
        LabelX = Xmin + 3 * PrintCharW
        If JisuuF = False Then
            PrinterObject.Graphics.DrawLine(Pen1, LabelX, Ymin + 1 * PrintCharH, LabelX, Ymax)
        Else
            PrinterObject.Graphics.DrawLine(Pen1, LabelX, Ymin + 1 * PrintCharH, LabelX, Ymax - PrintCharH)
        End If
        LabelX = LabelX + 3 * PrintCharW
        PrinterObject.Graphics.DrawLine(Pen2, LabelX, Ymin, LabelX, Ymax)
        For K0 = L1 To L2 '行数
            LabelX = LabelX + (KomaW) * PrintCharW
            If Sepa(K0) = 0 Then
                PrinterObject.Graphics.DrawLine(Pen1, LabelX, Ymin, LabelX, Ymax)
            Else
                PrinterObject.Graphics.DrawLine(Pen2, LabelX, Ymin, LabelX, Ymax)
            End If
        Next K0
        LabelY = Ymin + (1 * PrintCharH) '3番目からの罫線
        For J1 = N1 To N2 'Day
            For H = 1 To DayHour(J1)
                ' Hours within a day get thin lines starting at the hour column, so the date cell
                ' stays merged.
                If H = 1 Then
                    PrinterObject.Graphics.DrawLine(Pen2, Xmin, LabelY, Xmax, LabelY)
                Else
                    PrinterObject.Graphics.DrawLine(Pen1, Xmin + 3 * PrintCharW, LabelY, Xmax, LabelY)
                End If
                LabelY = LabelY + KomaH * PrintCharH
            Next H
        Next J1
        If JisuuF Then PrinterObject.Graphics.DrawLine(Pen2, Xmin, LabelY, Xmax, LabelY)
    End Sub
    '
    Public Sub SaveReferTable(ByVal FName As String)
        Dim D, H, C, T As Integer
        Dim FilePath, BaseDate, W As String
        BaseDate = "" : W = ""
        ' Writes the current CTable and TTable as a snapshot. TodayBase lives under ComPath and is
        ' written only when its stored date differs from DateString, so the first snapshot of a
        ' day is kept; a failure reading it falls through to rewriting it. Other names go under
        ' LocalAppDataPath and are overwritten each time.
        If FName = "TodayBase" Then
            FilePath = IO.Path.Combine(ComPath, FName & ".dat")
            Try
                srOpen(FilePath)
                srReadData(BaseDate) : srReadData(W)
                srClose()
                If W = DateString Then OkF = True : Exit Sub
            Catch
                srClose()
            End Try
        Else
            FilePath = IO.Path.Combine(LocalAppDataPath, FName & ".dat")
        End If
        Try
            swOpen(FilePath, False)
            ' Layout: a fixed tag string, the date, then NDay, NHour, NC and NT. After that come,
            ' for each day and hour, the NC class values followed by the NT teacher values.
            ' LoadReferTable reads them back in this order.
            swWriteData("10.03")
            swWriteData(DateString)
            swWriteData(NDay) : swWriteData(NHour) : swWriteData(NC) : swWriteData(NT)
            For D = 1 To NDay
                For H = 1 To NHour
                    For C = 1 To NC
                        swWriteData(CTable(C, D, H))
                    Next C
                    For T = 1 To NT
                        swWriteData(TTable(T, D, H))
                    Next T
                Next H
            Next D
            ' OkF reports the outcome: True when written or already current, False after a write
            ' failure.
            swClose() : OkF = True
        Catch ex As Exception
            swClose()
            FileSaveError(FilePath, ex)
            OkF = False
        End Try
    End Sub
    ''' <summary>
    ''' Reads a snapshot written by SaveReferTable into CTable1 and TTable1, using the sizes stored
    ''' in the file; its local NC and NT hide the shared ones. OkF is True on success and False when
    ''' the file is missing or unreadable, with a message in either failure case.
    ''' </summary>
    Public Sub LoadReferTable(ByVal FName As String)
        Dim FilePath, ModelDate, BaseDate As String
        Dim C, D, H, T, NH, ND, NC, NT As Integer
        ModelDate = "" : BaseDate = ""
        If FName = "TodayBase" Then
            FilePath = IO.Path.Combine(ComPath, FName & ".dat")
        Else
            FilePath = IO.Path.Combine(LocalAppDataPath, FName & ".dat")
        End If
        Try
            srOpen(FilePath)
            ' ModelDate receives the tag string and BaseDate the saved date; neither is checked
            ' here.
            srReadData(ModelDate) : srReadData(BaseDate) : srReadData(ND) : srReadData(NH) : srReadData(NC) : srReadData(NT)
            For D = 1 To ND
                For H = 1 To NH
                    For C = 1 To NC
                        srReadData(CTable1(C, D, H))
                    Next C
                    For T = 1 To NT
                        srReadData(TTable1(T, D, H))
                    Next T
                Next H
            Next D
            srClose() : OkF = True
        Catch ex As IO.FileNotFoundException
            ' ErrorToString() gives the message of the current error.
            MsgOkE(ErrorToString())
            OkF = False
        Catch ex As Exception
            srClose()
            FileLoadError(FilePath, ex)
            OkF = False
        End Try
    End Sub
    '
    Private Sub MakeHeader(ByRef U1 As String, ByRef U2 As String)
        Dim D, H As Integer
        ' Builds the two header rows for the day-across copies. U1 has each date in its first
        ' hour's cell, followed by empty cells for the day's other hours. U2 has the hour names,
        ' so the dates line up with their hours. Days with a negative DayHour are left out of both
        ' rows.
        U1 = ""
        For D = PA To PB
            If DayHour(D) >= 0 Then
                JointCell(U1, MakeDate(D))
                For H = 2 To DayHour(D)
                    JointCell(U1, "")
                Next
            End If
        Next
        U2 = ""
        For D = PA To PB
            For H = 1 To DayHour(D)
                JointCell(U2, HourName(H))
            Next
        Next
    End Sub
End Module
