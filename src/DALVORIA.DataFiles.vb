' Saves and loads Jisuu10.dat, Kansuu10.dat and BaseData.dat under ComPath. Each file is a fixed
' sequence of values written through the sw helpers and read back in the same order by the sr
' helpers: a version value first, then each count before its rows. A save routine clears its
' Changed flag only when the whole write succeeds, and ToPlus relies on this after moving the data
' folder and week files. The rest tallies the cell values of the day/hour tables into per-C
' counts, resets all module state, and copies a chosen parameter set into working fields. GetPara
' falls back to NHour, so NHour must be set before it runs; it then calls GetTryRange.
Option Strict Off
Option Explicit On
Imports System.IO

Partial Module DALVORIA

    ''' <summary>
    ''' Writes one table block: a date line for I, then NC, then the hour count, then one line per
    ''' hour and per C in hour-major order. Each line holds the name for the cell's value mod 10000,
    ''' or is empty when the cell is 0 or below. Nothing at all is written when NHour1 is 0.
    ''' </summary>
    Private Sub WriteTable(I As Integer, NHour1 As Integer, ByRef CTable1(,) As Integer)
        If NHour1 > 0 Then
            swWriteLine(MakeDateA(I))
            swWriteData(NC)
            swWriteData(NHour1)
            For H = 1 To NHour1
                For C = 1 To NC
                    Dim M As Integer = CTable1(C, H)
                    If M > 0 Then
                        ' Only the low four digits pick the name; for example, 20037 gives 37.
                        M = M Mod 10000
                        swWriteLine(GetSBName(M))
                    Else
                        swWriteLine("")
                    End If
                Next
            Next
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds NCK and NCS from CTable by counting, per C and day, the group codes found through
    ''' DDK and DDS for each nonzero cell's entry S and the DBQ(S) entries after it. The arrays are
    ''' cleared first because the loops only increment.
    ''' </summary>
    Public Sub SetKS()
        Array.Clear(NCK, 0, NCK.Length)
        Array.Clear(NCS, 0, NCS.Length)

        For C = 1 To NC
            For D = 1 To NDay
                For H = 1 To NHour
                    Dim M As Integer = CTable(C, D, H)
                    If M > 0 Then
                        Dim S As Integer
                        S = M Mod 10000

                        Dim CFK, CFS As Integer

                        Dim G As Integer = DBQ(S)
                        ' With S=12 and DBQ(12)=2, entries 12, 13 and 14 are each checked, so one
                        ' cell can add up to three times to each array.
                        For I = 0 To G
                            CFK = S + I
                            CFS = DDK(CFK)
                            If CFS > 0 Then
                                ' A count is added only where GC lists the cell's own C within the
                                ' DKC1..DKC2 slice; each matching J adds one.
                                For J = DKC1(CFK) To DKC2(CFK)
                                    If C = GC(J) Then NCK(C, CFS, D) += 1
                                Next
                            End If
                            CFS = DDS(CFK)
                            If CFS > 0 Then
                                For J = DSC1(CFK) To DSC2(CFK)
                                    If C = GC(J) Then NCS(C, CFS, D) += 1
                                Next
                            End If
                        Next
                    End If
                Next
            Next
        Next
    End Sub
    ''' <summary>
    ''' Writes the version, the start and last day, and the three dimensions. Then, for each C, it
    ''' writes NS JisuuS values followed by NB JisuuB values, the exact order LoadJisuu reads.
    ''' </summary>
    Public Sub SaveJisuu()
        Dim FileName As String = Path.Combine(ComPath, "Jisuu10.dat")
        Try
            swOpen(FileName, False)
            swWriteLine("10.03")
            swWriteLine(JisuuStartDay)
            swWriteLine(JisuuLastDay)
            swWriteData(NC)
            swWriteData(NS)
            swWriteData(NB)
            For C = 1 To NC
                For j = 1 To NS
                    swWriteData(JisuuS(C, j))
                Next j
                For j = 1 To NB
                    swWriteData(JisuuB(C, j))
                Next j
            Next C
            swClose()
            ' Cleared only after a complete write, so a flag still set tells ToPlus that the save
            ' failed.
            ChangedJisuuF = False
        Catch ex As Exception
            swClose()
            FileSaveError(FileName, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reads the rows using the dimensions stored in the file rather than the current NC, NS and
    ''' NB, so the arrays are filled in the shape they were saved.
    ''' </summary>
    Public Sub LoadJisuu()
        Dim Vl As String = ""
        Dim FileName As String = Path.Combine(ComPath, "Jisuu10.dat")
        Try
            srOpen(FileName)
            srReadLine(Vl)
            srReadLine(JisuuStartDay)
            srReadLine(JisuuLastDay)
            Dim M, N, N1 As Integer
            ' The first count is the number of C rows; the second and third are the widths of the
            ' JisuuS and JisuuB rows.
            srReadData(N)
            srReadData(N1)
            srReadData(M)
            For C = 1 To N
                For j = 1 To N1
                    srReadData(JisuuS(C, j))
                Next j
                For j = 1 To M
                    srReadData(JisuuB(C, j))
                Next j
            Next C
            srClose()
        Catch ex As FileNotFoundException
            ' With no file, the range starts at NowDay and ends one day before it. The changed
            ' flag is set so the next save pass writes the file.
            JisuuStartDay = NowDay
            JisuuLastDay = DateAdd(DateInterval.Day, -1, DateTime.Parse(NowDay)).ToString("yyyy/MM/dd")
            ChangedJisuuF = True
        Catch ex As Exception
            srClose()
            FileLoadError(FileName, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Adds the cells of plans IA through IB onto the existing counts, so a range counted twice is
    ''' added twice. GetPlan loads each plan into slot 0 of the A arrays, where HourA(0,0) holds its
    ''' hour count. Each hour H then maps through FileA, WeekA and HourA to the file, day and hour
    ''' indices of CTableA.
    ''' </summary>
    Public Sub AddJisuuBasic(IA As Integer, IB As Integer)
        For G = IA To IB
            GetPlan(G, 0)
            ' This local NHour hides the module-level NHour inside the loop.
            Dim NHour As Integer = HourA(0, 0)
            For H = 1 To NHour
                Dim I As Integer = FileA(0, H)
                Dim J As Integer = WeekA(0, H)
                Dim K As Integer = HourA(0, H)
                For C = 1 To NC
                    Dim M As Integer = CTableA(I, C, J, K)
                    AddJisuuCS(M, C)
                Next C
            Next H
        Next G
    End Sub
    ''' <summary>
    ''' Counts one cell: an entry with DBQ 0 goes into JisuuS under its DAS column, and any other
    ''' goes into JisuuB under its DBS column. Values of 0 or below are ignored. For example,
    ''' M=10025 with DBQ(25)=0 and DAS(25)=4 adds one to JisuuS(C,4).
    ''' </summary>
    Private Sub AddJisuuCS(M As Integer, C As Integer)
        If M > 0 Then
            Dim S As Integer = M Mod 10000
            If DBQ(S) = 0 Then
                Dim Csu As Integer = DAS(S)
                JisuuS(C, Csu) += 1
            Else
                Dim Bunrui As Integer = DBS(S)
                JisuuB(C, Bunrui) += 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the version and NT, then one TKBase value per T, all through swWriteData to match the
    ''' srReadData calls in LoadKansuu.
    ''' </summary>
    Public Sub SaveKansuu()
        Dim FileName As String = Path.Combine(ComPath, "Kansuu10.dat")
        Try
            swOpen(FileName, False)
            swWriteData("10.03")
            swWriteData(NT)
            For T = 1 To NT
                swWriteData(TKBase(T))
            Next T
            swClose()
            ChangedKansuuF = False
        Catch ex As Exception
            swClose()
            FileSaveError(FileName, ex)
        End Try
    End Sub
    ''' <summary>
    ''' With no file, TKBase and TK keep whatever they already held and no error is shown.
    ''' </summary>
    Public Sub LoadKansuu()
        Dim FileName As String = Path.Combine(ComPath, "Kansuu10.dat")
        Dim Vl As String = ""
        Try
            srOpen(FileName)
            srReadData(Vl)
            Dim N As Integer
            srReadData(N)
            For T = 1 To N
                srReadData(TKBase(T))
                ' Each loaded base value also becomes the working TK value.
                TK(T) = TKBase(T)
            Next T
            srClose()
        Catch ex As FileNotFoundException

        Catch ex As Exception
            srClose()
            FileLoadError(FileName, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Writes every section as its count followed by that many rows, and the count fixes how many
    ''' rows LoadBaseData reads. Adding or reordering a value here needs the same change in
    ''' LoadBaseData, or every later value shifts.
    ''' </summary>
    Public Sub SaveBaseData()
        Dim FileName As String = Path.Combine(ComPath, "BaseData.dat")
        Try
            swOpen(FileName, False)
            swWriteLine("10.03")
            swWriteLine(StartDay)
            swWriteLine(DayNameX)
            swWriteLine(HourNameX)
            swWriteData(LunchP)
            swWriteData(NT)
            For T = 1 To NT
                swWriteLine(TName(T))
                swWriteData(TNo(T))
                swWriteData(TSepa(T))
                For I = 0 To 2
                    swWriteData(TPara(T, I))
                Next I
            Next T
            swWriteData(NC)
            For C = 1 To NC
                swWriteLine(CName(C))
                swWriteData(CourseP(C))
                swWriteData(CourseN(C))
                swWriteData(CNo(C))
                swWriteData(CSepa(C))
            Next C
            swWriteData(NF)
            For F = 1 To NF
                swWriteLine(FName(F))
                swWriteData(FKyoyou(F))
                swWriteData(FNo(F))
                swWriteData(FSepa(F))
                swWriteData(BunruiP(F))
            Next F
            swWriteData(NS)
            For S = 1 To NS
                swWriteLine(SName(S))
                swWriteLine(DataS(S, 2))
                swWriteLine(DataS(S, 3))
                swWriteData(SPara(S, 0))
                swWriteData(SPara(S, 1))
            Next S
            swWriteData(NB)
            For C = 1 To NB
                swWriteLine(BName(C))
                swWriteData(BPara(C, 0))
                swWriteData(BPara(C, 1))
            Next C
            swWriteData(NR)
            For R = 1 To NR
                swWriteLine(RName(R))
                swWriteData(RC1(R))
                swWriteData(RC2(R))
                For J = 2 To MFormOrder
                    swWriteLine(DataR(R, J))
                Next J
            Next R
            swWriteData(NCR)
            For I = 1 To NCR
                swWriteData(GC(I))
            Next I
            swWriteData(NH)
            For H = 1 To NH
                swWriteLine(HName(H))
            Next H
            swWriteData(NFH)
            For F = 1 To NFH
                swWriteData(HFNo(F))
                swWriteData(HHNo(F))
            Next F
            swWriteData(NA)
            ' Each entry holds eight text columns of DataA followed by 23 numbers, read back in
            ' the same order.
            For I = 1 To NA
                For J = 1 To 8
                    swWriteLine(DataA(I, J))
                Next J
                swWriteData(DAT(I))
                swWriteData(DAS(I))
                swWriteData(DAC(I))
                swWriteData(DAC1(I))
                swWriteData(DAC2(I))
                swWriteData(DAF(I))
                swWriteData(DAE(I))
                swWriteData(DDS(I))
                swWriteData(DSC1(I))
                swWriteData(DSC2(I))
                swWriteData(DDK(I))
                swWriteData(DKC1(I))
                swWriteData(DKC2(I))
                swWriteData(DBQ(I))
                swWriteData(DBS(I))
                swWriteData(DBH(I))
                swWriteData(DBX(I))
                swWriteData(DBC1(I))
                swWriteData(DBC2(I))
                swWriteData(DLN(I))
                swWriteData(DLQ(I))
                swWriteData(DLH(I))
                swWriteData(DLU(I))
            Next I
            swWriteData(NL)
            For I = 1 To NL
                swWriteLine(LName(I, 0))
                swWriteLine(LName(I, 1))
            Next I
            swClose()
            ChangedBaseDataF = False
        Catch ex As Exception
            swClose()
            FileSaveError(FileName, ex)
        End Try
    End Sub
    Public Sub LoadBaseData()
        Dim FileName As String = Path.Combine(ComPath, "BaseData.dat")
        Dim Vl As String = ""
        ' The reader for SaveBaseData, value for value. ExistBaseDataF tells LoadFile whether the
        ' week files merge onto this data or build it.
        ExistBaseDataF = False
        Try
            srOpen(FileName)
            srReadLine(Vl)
            ' The start day the data was saved under is read and not used.
            srReadLine(Vl)
            srReadLine(DayNameX)
            srReadLine(HourNameX)
            srReadData(LunchP)
            srReadData(NT)
            For T = 1 To NT
                srReadLine(TName(T))
                srReadData(TNo(T))
                ' TP is the inverse of TNo.
                TP(TNo(T)) = T
                srReadData(TSepa(T))
                For I = 0 To 2
                    srReadData(TPara(T, I))
                Next I
            Next T
            srReadData(NC)
            For C = 1 To NC
                srReadLine(CName(C))
                srReadData(CourseP(C))
                srReadData(CourseN(C))
                srReadData(CNo(C))
                ' As with TP, CP maps a stored CNo back to its row; FP does the same for FNo
                ' below.
                CP(CNo(C)) = C
                srReadData(CSepa(C))
            Next C
            srReadData(NF)
            For F = 1 To NF
                srReadLine(FName(F))
                srReadData(FKyoyou(F))
                srReadData(FNo(F))
                FP(FNo(F)) = F
                srReadData(FSepa(F))
                srReadData(BunruiP(F))
            Next F
            srReadData(NS)
            For S = 1 To NS
                srReadLine(SName(S))
                srReadLine(DataS(S, 2))
                srReadLine(DataS(S, 3))
                srReadData(SPara(S, 0))
                srReadData(SPara(S, 1))
            Next S
            srReadData(NB)
            For C = 1 To NB
                srReadLine(BName(C))
                srReadData(BPara(C, 0))
                srReadData(BPara(C, 1))
            Next C
            srReadData(NR)
            For R = 1 To NR
                srReadLine(RName(R))
                srReadData(RC1(R))
                srReadData(RC2(R))
                For J = 2 To MFormOrder
                    srReadLine(DataR(R, J))
                Next J
            Next R
            srReadData(NCR)
            For I = 1 To NCR
                srReadData(GC(I))
            Next I
            srReadData(NH)
            For H = 1 To NH
                srReadLine(HName(H))
            Next H
            srReadData(NFH)
            For F = 1 To NFH
                srReadData(HFNo(F))
                srReadData(HHNo(F))
            Next F
            srReadData(NA)
            For I = 1 To NA
                For J = 1 To 8
                    srReadLine(DataA(I, J))
                Next J
                srReadData(DAT(I))
                srReadData(DAS(I))
                srReadData(DAC(I))
                srReadData(DAC1(I))
                srReadData(DAC2(I))
                srReadData(DAF(I))
                srReadData(DAE(I))
                srReadData(DDS(I))
                srReadData(DSC1(I))
                srReadData(DSC2(I))
                srReadData(DDK(I))
                srReadData(DKC1(I))
                srReadData(DKC2(I))
                srReadData(DBQ(I))
                srReadData(DBS(I))
                srReadData(DBH(I))
                srReadData(DBX(I))
                srReadData(DBC1(I))
                srReadData(DBC2(I))
                srReadData(DLN(I))
                srReadData(DLQ(I))
                srReadData(DLH(I))
                srReadData(DLU(I))
            Next I
            srReadData(NL)
            For I = 1 To NL
                srReadLine(LName(I, 0))
                srReadLine(LName(I, 1))
            Next I
            srClose()
            ' Set only after the last section is read. A failure partway leaves it False while the
            ' arrays keep what was already read. A missing file also leaves it False, without an
            ' error.
            ExistBaseDataF = True
        Catch ex As FileNotFoundException
        Catch ex As Exception
            srClose()
            FileLoadError(FileName, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Copies the data folder to TTNdata and the week files to ttm under SysPath, then saves every
    ''' set of data marked changed and restarts the application. Each save clears its flag only on
    ''' success, so a plan, Jisuu, Kansuu or base data flag still set after the saves raises an
    ''' IOException. The catch shows that as a failure message.
    ''' </summary>
    Public Sub ToPlus()
        Try
            Dim NewComPath As String = ComPath
            Dim NewExePath As String = Path.Combine(SysPath, "TTNdata")
            If NewComPath <> NewExePath Then
                ' The copy overwrites existing files; the new folder is then hidden and its path
                ' stored through SaveServerWorkPath.
                My.Computer.FileSystem.CopyDirectory(NewComPath, NewExePath, True)
                Dim Di As New DirectoryInfo(NewExePath)
                Di.Attributes = Di.Attributes Or FileAttributes.Hidden
                FutureComPath = NewExePath
                SaveServerWorkPath()
            End If
            NewExePath = Path.Combine(SysPath, "ttm")
            If Directory.Exists(NewExePath) = False Then Directory.CreateDirectory(NewExePath)
            For I = 1 To NFile
                Dim FN As String = WeekFileName(I)
                If Len(FN) > 0 Then
                    Dim FNN As String = Path.Combine(NewExePath, Path.GetFileName(FN))
                    ' A file already in ttm is left as it is. A copied one is repointed, and the
                    ' plan is marked changed so it is saved below.
                    If FN <> FNN Then
                        File.Copy(FN, FNN, True)
                        WeekFileName(I) = FNN
                        ChangedPlanF = True
                    End If
                End If
            Next
            ' Switched before the saves so that SaveJisuu, SaveKansuu and SaveBaseData write under
            ' the new folder.
            ComPath = FutureComPath
            If ChangedPlanF Then SavePlan()
            If ChangedJisuuF Then SaveJisuu()
            If ChangedKansuuF Then SaveKansuu()
            If ChangedBaseDataF Then SaveBaseData()
            If ChangedNikkaF Then SaveNikka(True, 1, 1, "")
            If ChangedPlanF Or ChangedJisuuF Or ChangedKansuuF Or ChangedBaseDataF Then Throw New IOException("データの保存に失敗しました。")
            MsgOkI("移行作業は正常に終了しました。" & vbCrLf & "『日課番＋』を再起動します。")
            RestartF = True
            Application.Restart()
        Catch ex As Exception
            MsgOkE("移行作業は失敗しました。" & vbCrLf & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Empties the tables and counts and closes the listed forms. It also sets TNo and TP for 1 to
    ''' 200, and CNo/CP and FNo/FP for 1 to 100, to identity.
    ''' </summary>
    Public Sub ClearDALVORIA()             'Initialize base data of DALVORIA
        Array.Clear(DataA, 0, DataA.Length)
        Array.Clear(CTable, 0, CTable.Length)
        Array.Clear(TTable, 0, TTable.Length)
        Array.Clear(FTable, 0, FTable.Length)
        Array.Clear(ETable, 0, ETable.Length)
        Array.Clear(NCK, 0, NCK.Length)
        Array.Clear(NCS, 0, NCS.Length)
        Array.Clear(TKTable, 0, TKTable.Length)
        Array.Clear(TMark, 0, TMark.Length)
        Array.Clear(CMark, 0, CMark.Length)
        Array.Clear(FMark, 0, FMark.Length)
        Array.Clear(TSepa, 0, TSepa.Length)
        Array.Clear(CSepa, 0, CSepa.Length)
        Array.Clear(FSepa, 0, FSepa.Length)

        Array.Clear(DayHourA, 0, DayHourA.Length)
        Array.Clear(CTableA, 0, CTableA.Length)
        Array.Clear(TTableA, 0, TTableA.Length)
        Array.Clear(FTableA, 0, FTableA.Length)
        Array.Clear(ETableA, 0, ETableA.Length)

        DNA = 0
        NT = 0
        NC = 0
        NF = 0
        NR = 0
        NS = 0
        NB = 0
        NA = 0
        NL = 0
        NCR = 0
        NH = 0
        NFH = 0
        NHour = 0
        NUpKoma = 0

        ' With identity maps, each stored number equals its row until LoadBaseData overwrites
        ' them.
        For I = 1 To 200
            TNo(I) = I
            TP(I) = I
        Next I
        For I = 1 To 100
            CNo(I) = I
            CP(I) = I
        Next I
        For I = 1 To 100
            FNo(I) = I
            FP(I) = I
        Next I
        PosT = 1
        PosC = 1
        PosF = 1

        FormDataError.Close()
        For I = 1 To 3
            FormLabelA(I).Close()
        Next
        FormKomaData.Close()
        FormUpKoma.Close()
        FormModifyMT.Close()
        FormModifyMC.Close()
        FormModifyF.Close()
        FormModifyC.Close()
        FormModifyT.Close()

        ChangedSBLF = True
        GKomaN = 0
        ResetDo()
    End Sub
    ''' <summary>
    ''' Builds a label from the day name for A and the hour name for B, followed by the 限 suffix.
    ''' FnDay looks the day name up through DP in row 0 of PlanD.
    ''' </summary>
    Private Function FNWC(A As Integer, B As Integer) As String
        Return FnDay(A) & HourName(B) & "限"
    End Function
    Private Function FnDay(A As Integer) As String
        Return PlanD(0, DP(A))
    End Function

    ''' <summary>
    ''' Copies parameter set PPara into the working fields. When a limit's flag is off, TDTot and
    ''' TDCont fall back to NHour and TDContPlus falls back to 0.
    ''' </summary>
    Public Sub GetPara(PPara As Integer)
        With Para(PPara)
            KX = .KX
            TDTotF = .TDTotF
            If TDTotF Then TDTot = .TDTot Else TDTot = NHour
            TDContF = .TDContF
            If TDContF Then TDCont = .TDCont Else TDCont = NHour
            TDContPlusF = .TDContPlusF
            If TDContPlusF Then TDContPlus = .TDContPlus Else TDContPlus = 0

            TParaF = .TParaF
            SameSF = .SameSF
            SameSN = .SameSN
            SepaSF = .SepaSF
            SepaSN = .SepaSN
            SParaF = .SParaF
            SameKF = .SameKF
            SameKN = .SameKN
            SepaKF = .SepaKF
            SepaKN = .SepaKN

            ContF = .ContF
            CPContF = .CPContF
            KyoyouF = .KyoyouF
            KibouF = .KibouF
            BunruiF = .BunruiF
        End With
        If FlexFreeF = False Then FixTop = 10000 Else FixTop = 20000

        ' The Both flags let the per-T values in TPara override the limits only when TParaF is
        ' also on; GetTDTot, GetTDCont and GetTDContPlus read them.
        TDTotBothF = TDTotF And TParaF
        TDContBothF = TDContF And TParaF
        TDContPlusBothF = TDContPlusF And TParaF
        FCheckF = KyoyouF Or KibouF Or BunruiF
        GetTryRange()
    End Sub
    ''' <summary>
    ''' Returns TPara(T,0) when the override is on and the value is positive, otherwise the global
    ''' TDTot; with TPara(T,0)=0 the global limit applies.
    ''' </summary>
    Private Function GetTDTot(T As Integer, D As Integer) As Integer
        If TDTotBothF And TPara(T, 0) > 0 Then Return TPara(T, 0) Else Return TDTot
    End Function
    Private Function GetTDCont(T As Integer, D As Integer) As Integer
        If TDContBothF And TPara(T, 1) > 0 Then Return TPara(T, 1) Else Return TDCont
    End Function
    ''' <summary>
    ''' Unlike the other two, a per-T value of 0 is accepted here because the test is &gt;= 0; only
    ''' a negative value falls back to TDContPlus.
    ''' </summary>
    Private Function GetTDContPlus(T As Integer, D As Integer) As Integer
        If TDContPlusBothF And TPara(T, 2) >= 0 Then Return TPara(T, 2) Else Return TDContPlus
    End Function
    ''' <summary>
    ''' A ParaModifyNo below 8 selects that one set. Otherwise the first seven characters of
    ''' ParaModifyAuto are read as digits, and each digit from 1 to 7 is kept in order. For example,
    ''' "3150" gives sets 3, 1 and 5 with UseParaN=3. Each character passes through CInt, so a
    ''' non-digit raises an exception.
    ''' </summary>
    Public Sub GetUseParaModify()
        Dim T As String = ParaModifyAuto
        ExeNo = 1
        If ParaModifyNo < 8 Then
            UseParaN = 1
            UseParaP(1) = ParaModifyNo
            UseParaNo(1) = ParaModifyNo
            Return
        End If
        Dim N As Integer = Len(T)
        If N > 7 Then N = 7
        UseParaN = 0
        For I = 1 To N
            Dim M As Integer = CInt(Mid(T, I, 1))
            If M >= 1 And M <= 7 Then
                UseParaN += 1
                UseParaP(UseParaN) = M
                UseParaNo(UseParaN) = M
            End If
        Next I
    End Sub
    ''' <summary>
    ''' Clamps the requested dates into DayTop..DayBottom. With DayTop=1 and DayBottom=5, a request
    ''' of 3..9 becomes 3..5. A request of 7..9 clamps to 7..5, which is inverted, so the range
    ''' falls back to 1..5.
    ''' </summary>
    Public Sub GetTryRange()
        DayS = DayTop
        DayE = DayBottom
        If ParaDateF Then
            TryDateS = ParaDateS
            TryDateE = ParaDateE
            If TryDateS < DayS Then TryDateS = DayS
            If TryDateE > DayE Then TryDateE = DayE
            If TryDateS > TryDateE Then
                TryDateS = DayS
                TryDateE = DayE
            End If
        Else
            TryDateS = DayS
            TryDateE = DayE
        End If
    End Sub

End Module
