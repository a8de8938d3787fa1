' Loads and saves the plan, settings, password and work-folder files, and builds the day-by-day
' timetable from up to four week timetables. LoadFile loads the base data, then passes each week
' file to MergeTTX. MergeTTX adds new names through MergeLabel, matches or appends lessons through
' FindKomaA and SetKomaA, places them with PushDown, and moves the placed cells into the per-week
' tables. SetNow then runs GetPlan on each plan day. GetPlan turns that day's plan string into a
' list of (week file, weekday, period) entries in FileA, WeekA and HourA. SetTable copies the
' matching week-table cells into the per-day tables, and CheckHason deals with lessons that a
' mixed plan splits.
Option Strict Off
Option Explicit On
Imports VBAll
Imports VBMy
Partial Module DALVORIA

    ''' <summary>
    ''' Builds a display date from the first five characters of PlanD(0, I) once spaces are removed.
    ''' The first "/" becomes 月, and 日 plus the day name of PlanW(I) in full-width brackets is
    ''' appended, so "4/12" becomes "4月12日（…）".
    ''' </summary>
    Private Function MakeDateA(ByVal I As Integer) As String
        Dim DateX As String
        Dim z As Integer
        DateX = Left(PlanD(0, I), 5)
        DeleteSpace(DateX)
        z = InStr(DateX, "/")
        If z > 0 Then
            DateX = Left(DateX, z - 1) & "月" & Mid(DateX, z + 1)
        End If
        MakeDateA = DateX & "日（" & Dayname(PlanW(I)) & "）"
    End Function
    Public Sub GetPlan(ByVal I As Integer, ByVal D As Integer)
        Dim PlanK As String
        Dim C As String
        Dim Zi, Zikan, K As Integer
        Dim cK As Integer
        Dim FF As Boolean
        Dim ErF As Boolean
        PlanK = PlanD(1, I)
        K = 1
        Zi = PlanW(I)
        Zikan = 0
        ' Every slot starts as file 0, week 0, period 1, the same entry a "*" writes, so unused
        ' slots beyond the count look like "*" periods.
        For cK = 1 To 10
            FileA(D, cK) = 0
            WeekA(D, cK) = 0
            HourA(D, cK) = 1
        Next
        ' RenOkF stays True only when the plan is a single whole-day copy, or is empty. In that
        ' case the periods map onto one week day in order, and SetTable can skip CheckHason.
        RenOkF(D) = True
        Do While PlanK > ""
            Dim z As Integer
            Dim LLL As Integer
            ' z steps back whenever a character is not a prefix, so the next read looks at it
            ' again. For "12", neither the letter test nor the weekday test matches, so the loop
            ' starts at "1" with the default week and day.
            z = 1
            C = Mid(PlanK, z, 1)
            LLL = InStr("ABCD", C)
            If LLL > 0 Then
                K = LLL
            Else
                z = z - 1
            End If
            If z < Len(PlanK) Then
                z = z + 1
                C = Mid(PlanK, z, 1)
                ' The weekday number is the character's position in 月火水木金土日, so 火 gives 2.
                LLL = InStr("月火水木金土日", C)
                If LLL > 0 Then
                    Zi = LLL
                Else
                    z = z - 1
                End If
            End If
            FF = False
            ErF = False
            Do
                Dim t, zz As Integer
                z = z + 1
                C = Mid(PlanK, z, 1)
                Select Case C
                    ' Each digit adds one entry. With "A月12", the entries are (1,1,1) and (1,1,2).
                    Case "1" To "9"
                        t = Asc(C) - 48
                        If Zikan < 10 Then
                            Zikan = Zikan + 1
                            FileA(D, Zikan) = K
                            WeekA(D, Zikan) = Zi
                            HourA(D, Zikan) = t
                            RenOkF(D) = False
                            FF = True
                        Else
                            ErF = True
                            Exit Do
                        End If
                    Case "a"
                        t = 10
                        If Zikan < 10 Then
                            Zikan = Zikan + 1
                            FileA(D, Zikan) = K
                            WeekA(D, Zikan) = Zi
                            HourA(D, Zikan) = t
                            RenOkF(D) = False
                            FF = True
                        Else
                            ErF = True
                            Exit Do
                        End If
                    ' "0" adds an entry with period 0, while "*" below uses period 1. SetTable
                    ' looks them up at different cells of week table 0.
                    Case "0"
                        If Zikan < 10 Then
                            Zikan = Zikan + 1
                            FileA(D, Zikan) = 0
                            WeekA(D, Zikan) = 0
                            HourA(D, Zikan) = 0
                            RenOkF(D) = False
                            FF = True
                        Else
                            ErF = True
                            Exit Do
                        End If
                    Case "*"
                        If Zikan < 10 Then
                            Zikan = Zikan + 1
                            FileA(D, Zikan) = 0
                            WeekA(D, Zikan) = 0
                            HourA(D, Zikan) = 1
                            RenOkF(D) = False
                            FF = True
                        Else
                            ErF = True
                            Exit Do
                        End If
                    Case Else
                        ' Reached on the first character that is not a period character. If the
                        ' segment had no period characters, every period of that week's day is
                        ' copied in order. For example, "B火" gives DayHourA(2, 2) entries with
                        ' periods 1, 2 and so on. A whole-day copy after earlier entries also
                        ' clears RenOkF.
                        If Not FF Then
                            If Zikan > 0 Then
                                RenOkF(D) = False
                            End If
                            For zz = 1 To DayHourA(K, Zi)
                                If Zikan < 10 Then
                                    Zikan = Zikan + 1
                                    FileA(D, Zikan) = K
                                    WeekA(D, Zikan) = Zi
                                    HourA(D, Zikan) = zz
                                    FF = True
                                Else
                                    ErF = True
                                    Exit Do
                                End If
                            Next zz
                        End If
                        Select Case C
                            Case "" '終わり
                                PlanK = ""
                            ' A week letter or weekday starts the next segment, and PlanK restarts
                            ' at that character. With "A月12火34", the second pass reads 火, keeps
                            ' week 1 and adds periods 3 and 4, giving four entries.
                            Case "A" To "D", "月", "火", "水", "木", "金", "土", "日" '繰り返し
                                PlanK = Mid(PlanK, z)
                            Case Else 'エラー
                                ErF = True
                        End Select
                        Exit Do
                End Select
            Loop
            ' Going past 10 entries or meeting any other character flags both this plan day and
            ' index 0, which serves as the "some day failed" flag. Parsing stops, but the entries
            ' already made are kept and counted.
            If ErF Then
                PlanError(I) = True
                PlanError(0) = True
                Exit Do
            End If
        Loop
        ' Index 0 of HourA holds the entry count, which SetNow and SetTable read as the day's
        ' number of periods.
        HourA(D, 0) = Zikan
    End Sub
    Public Sub ResetPlanError()
        Array.Clear(PlanError, 0, PlanError.Length)
    End Sub
    Public Sub MessPlanError()
        Dim M As String
        Dim cK As Integer
        M = ""
        ' Index 0 is skipped because GetPlan uses it only as the overall flag.
        For cK = 1 To 366
            If PlanError(cK) Then
                M = M & PlanD(0, cK) & " " & PlanD(1, cK) & vbCrLf
            End If
        Next cK
        ' HourName(10) names the tenth period, the limit GetPlan enforces.
        MsgOkE("下記の授業計画において、授業時間が" & HourName(10) & "時限を超えているか、不適切な文字が含まれています。" & vbCrLf & M)
    End Sub

    Public Sub SavePlan()
        Dim K As String
        Dim cK As Integer
        '																			Used
        K = IO.Path.Combine(ComPath, "Plan.dat")
        ' Plan.dat layout: version, StartDay, the week file count and names, the plan day count,
        ' then each day's plan string. The date column PlanD(0, ·) is not written. ChangedPlanF is
        ' cleared only after every line is written.
        Try
            swOpen(K, False)
            swWriteLine("10.03")
            swWriteLine(StartDay)
            swWriteLine(CStr(NFile))
            For cK = 1 To NFile
                swWriteLine(WeekFileName(cK))
            Next cK
            swWriteLine(CStr(NDays))
            For cK = 1 To NDays
                swWriteLine(PlanD(1, cK))
            Next cK
            swClose()
            ChangedPlanF = False
        Catch ex As Exception
            swClose()
            FileSaveError(K, ex)
        End Try
    End Sub

    Public Sub LoadPlan()
        Dim K, M As String
        Dim cK As Integer
        ' The reader for SavePlan, line for line. Without the file (first run) the plan stays empty
        ' and starts on 4/1 of this school year.
        K = IO.Path.Combine(ComPath, "Plan.dat")
        M = ""
        Try
            srOpen(K)
            srReadLine(M)
            srReadLine(StartDay)
            srReadLine(M)
            NFile = CInt(M)
            For cK = 1 To NFile
                srReadLine(WeekFileName(cK))
            Next cK
            srReadLine(M)
            NDays = CInt(M)
            For cK = 1 To NDays
                srReadLine(PlanD(1, cK))
            Next cK
            srClose()
        Catch ex As IO.FileNotFoundException
            ' AddMonths(-3) makes January to March count toward the previous year, so the start
            ' stays in the school year that began in April.
            StartDay = DateSerial(Year(Now.AddMonths(-3)), 4, 1).ToString("yyyy/M/d")
        Catch ex As Exception
            srClose()
            FileLoadError(K, ex)
        End Try
        ' Cleared on every path, including a missing or unreadable file.
        ChangedPlanF = False
    End Sub

    Public Sub SaveIniA()
        Dim IniName As String
        '																			Used
        IniName = IO.Path.Combine(ComPath, "TTNA.dat")
        ' TTNA.dat holds a version line, PastF, PastFile, EditDaysA and DispDaysA, in the order
        ' LoadIniA reads them. Write errors are ignored.
        Try
            swOpen(IniName, False)
            swWriteLine("10.03")
            swWriteData(PastF)
            swWriteLine(PastFile)
            swWriteData(EditDaysA)
            swWriteData(DispDaysA)
            swClose()
        Catch
            swClose()
        End Try
    End Sub

    Public Sub LoadIniA()
        Dim IniName, M As String
        '																			Used
        IniName = IO.Path.Combine(ComPath, "TTNA.dat")
        M = ""
        ' Defaults are set before the read, so a missing or short file still ends with usable
        ' values, and the clamps below run in every case.
        EditDaysA = 15
        DispDaysA = 15
        Try
            srOpen(IniName)
            srReadLine(M)
            srReadData(PastF)
            srReadLine(PastFile)
            srReadData(EditDaysA)
            srReadData(DispDaysA)
            srClose()
        Catch
            srClose()
        End Try
        ' EditDaysA is kept to 5–30, and DispDaysA to 5 up to EditDaysA. For example, 40 and 35
        ' become 30 and 30.
        If EditDaysA < 5 Then EditDaysA = 5 Else If EditDaysA > 30 Then EditDaysA = 30
        If DispDaysA < 5 Then DispDaysA = 5 Else If DispDaysA > EditDaysA Then DispDaysA = EditDaysA
    End Sub

    Public Sub SavePassWord()
        Dim filename As String
        filename = IO.Path.Combine(ComPath, "TTNB.dat")
        Try
            ' The password goes to a .tmp file first. The old TTNB.dat is deleted and replaced
            ' only after that write has closed, so a failed write leaves the old file in place.
            FileStreamA = New IO.FileStream(filename & ".tmp", IO.FileMode.Create, IO.FileAccess.Write)
            PutLine(Password)
            FileStreamA.Close()
            IO.File.Delete(filename)
            IO.File.Move(filename & ".tmp", filename)
        Catch ex As Exception
            If FileStreamA IsNot Nothing Then FileStreamA.Close()
            FileSaveError(filename, ex)
        End Try
    End Sub

    Public Sub LoadPassword()
        Dim filename As String
        filename = IO.Path.Combine(ComPath, "TTNB.dat")
        Try
            FileStreamA = New IO.FileStream(filename, IO.FileMode.Open, IO.FileAccess.Read)
            ' On any failure, Password keeps whatever value it had before.
            Password = GetLine()
            FileStreamA.Close()
        Catch
            If FileStreamA IsNot Nothing Then FileStreamA.Close()
        End Try
    End Sub

    Public Sub SaveServerWorkPath()
        Dim IniName As String
        '																			Used
        IniName = IO.Path.Combine(SysPath, "WorkPath.dat")

        Try
            swOpen(IniName, False)
            swWriteLine("10.03")
            ' Only a missing access right is reported, and the path then stays in this computer's
            ' settings. Other exceptions pass to the caller after Finally closes the writer.
            swWriteLine(FutureComPath)
        Catch ex As UnauthorizedAccessException
            MsgOkE(SysPath & " にアクセス許可がないため、" &
                   "作業フォルダーの変更はこのパソコンのみになります。")
        Finally
            swClose()
        End Try
    End Sub

    Public Sub LoadServerWorkPath()
        Dim IniName, M As String
        '																			Used
        IniName = IO.Path.Combine(SysPath, "WorkPath.dat")
        M = ""
        ' The default data folder under SysPath applies when WorkPath.dat is missing or
        ' unreadable.
        ComPath = IO.Path.Combine(SysPath, "data")
        Try
            srOpen(IniName)
            srReadLine(M)
            srReadLine(ComPath)
            srClose()
        Catch
            srClose()
        End Try
    End Sub

    Public Sub LoadFile()
        Dim mNT, mNC, mNF, mNS, mNB, mNR, mNH, mNA, mNL, mNCR, mNFH As Integer
        Dim F As Boolean
        Dim I As Integer
        Dim LimitTop() As Integer, MRange() As Integer, NRange() As Integer

        ' Tables, flags and period names are reset before anything is read, so a failed load
        ' leaves no mix of old and new data.
        ClearDALVORIA()
        InitializeFTable()
        ChangedBaseDataF = False
        ChangedNikkaF = False
        LoadFileOkF = False
        HourNameX = "１,２,３,４,５,６,７,８,９,10"
        LoadBaseData()
        If VBMy.NFile = 0 Then
            MsgOkE("時間割ファイル名が入力されていません。")
        Else
            ' With base data present, the counts are saved so that a failed merge can restore
            ' them. Without base data, F tells MergeTTX to take the day names, period names and
            ' lunch period from the first file, and the saved counts stay 0.
            If ExistBaseDataF Then
                mNT = NT : mNC = NC : mNF = NF : mNS = NS : mNB = NB : mNR = NR : mNH = NH : mNA = NA
                mNL = NL : mNCR = NCR : mNFH = NFH
                F = False
            Else
                F = True
            End If
            ' Files with empty names are skipped. F is cleared after the first file that is read,
            ' so only that file is treated as the first.
            For I = 1 To NFile
                VBMy.FileName = WeekFileName(I)
                If Len(VBMy.FileName) > 0 Then
                    MergeTTX(I, F)
                    ' Restores the saved label counts and copies them into DNT..DNA, then stops.
                    ' The base data is also marked unchanged.
                    If Not OkF Then
                        NT = mNT : NC = mNC : NF = mNF : NS = mNS : NB = mNB : NR = mNR : NH = mNH
                        NA = mNA : NL = mNL : NCR = mNCR : NFH = mNFH
                        DNT = NT : DNC = NC : DNF = NF : DNS = NS : DNB = NB : DNR = NR : DNH = NH : DNA = NA
                        ChangedBaseDataF = False
                        Exit Sub
                    End If
                    F = False
                End If
            Next I
            DNT = NT : DNC = NC : DNF = NF : DNS = NS : DNB = NB : DNR = NR : DNH = NH : DNA = NA
            ' SetDKS runs once after all weeks are merged. If it clears OkF, the counts are rolled
            ' back as for a failed merge.
            SetDKS(0, 0)
            If Not OkF Then
                NT = mNT : NC = mNC : NF = mNF : NS = mNS : NB = mNB : NR = mNR : NH = mNH
                NA = mNA : NL = mNL
                NCR = mNCR : NFH = mNFH
                DNT = NT : DNC = NC : DNF = NF : DNS = NS : DNB = NB : DNR = NR : DNH = NH : DNA = NA
                ChangedBaseDataF = False
            Else
                SetHourName(HourNameX)
                NHour = NHourA
                ChangedStartDayF = False
                LoadFileOkF = True
                ' For each of the 8 label kinds, the dialog opens once if the count grew during
                ' this load and is now above 70% of its limit.
                ReDim LimitTop(8)
                LimitTop(0) = 0
                LimitTop(1) = 200
                LimitTop(2) = MMove
                LimitTop(3) = MMove
                LimitTop(4) = 300
                LimitTop(5) = 200
                LimitTop(6) = 200
                LimitTop(7) = 50
                LimitTop(8) = 3000
                ReDim MRange(8)
                MRange(0) = 0
                MRange(1) = NT
                MRange(2) = NC
                MRange(3) = NF
                MRange(4) = NS
                MRange(5) = NB
                MRange(6) = NR
                MRange(7) = NH
                MRange(8) = NA
                ReDim NRange(8)
                NRange(0) = 0
                NRange(1) = mNT
                NRange(2) = mNC
                NRange(3) = mNF
                NRange(4) = mNS
                NRange(5) = mNB
                NRange(6) = mNR
                NRange(7) = mNH
                NRange(8) = mNA
                For I = 1 To 8
                    ' For teachers, going from 130 to 145 gives CInt(145 / 200 * 100) = 72, which
                    ' is above 70. Without base data the saved counts are 0, so any nonzero count
                    ' counts as grown.
                    If (MRange(I) - NRange(I) > 0) And (CInt(MRange(I) / LimitTop(I) * 100) > 70) Then
                        FormBaseDataN.ShowDialog()
                        Exit For
                    End If
                Next I
            End If
        End If
    End Sub

    ''' <summary>
    ''' 週ファイル（*.ttm、時間割作成ソフトの出力）I を読み、週テーブルと基本データに加える。
    ''' </summary>
    Public Sub MergeTTX(ByVal I As Integer, ByVal FirstF As Boolean)
        ' Layout of a week file: one value per line, L = srReadLine, D = srReadData.
        '   L version "10.03"
        '   L day names (DayNameX), L period names (HourNameX), D LunchP
        '   D days in the week (1-7), then D the number of periods of each day
        '   The label blocks in SaveBaseData's order, names only:
        '     D count, then L one name each: teachers, classes, special rooms, subjects,
        '     選択科目名 (link names)
        '     D count of 選択クラス, then L 14 columns each as the label window shows them
        '     (the name, then class names, or class "-" class)
        '     D count, then L one name each: 分類名
        '   D count of lesson rows, then L 8 columns each as the data window shows them:
        '     教師, 科目, クラス, 時数, 選択, 特別教室, 分類, 指定. Rows and blocks follow TransTTD
        '     (a blank 時数 continues the block above, "+" in 指定 links to it). 指定 on a head
        '     row is the lesson's place in the week, the day digit then the period digit ("23" is
        '     day 2, period 3); a lesson with any other 指定 is loaded but not placed.
        ' Names already loaded (BaseData.dat or an earlier week) are matched by text, and only new
        ' ones are added. A lesson whose rows equal an existing one in all 8 columns is that lesson.
        ' Day names, period names and LunchP are taken only when FirstF (no base data yet).
        Dim M As String = ""
        Dim N, ND, E, J, K, P, Q, W, D, H, C, T, F, NK As Integer
        Dim KA(MA) As Integer
        Dim RA(14) As String
        Dim Week As String = Chr(64 + I) & "週"
        Dim DoneF As Boolean
        Try
            srOpen(VBMy.FileName)
            If FirstF Then
                NT = 0 : NC = 0 : NF = 0 : NS = 0 : NB = 0 : NR = 0 : NH = 0 : NA = 0 : NCR = 0 : NFH = 0
            End If
            srReadLine(M)
            srReadLine(M) : If FirstF Then DayNameX = M
            srReadLine(M) : If FirstF Then HourNameX = M
            srReadData(N) : If FirstF Then LunchP = N
            srReadData(ND)
            ' NDayA and NHourA keep the largest values over all weeks loaded so far.
            If NDayA < ND Then NDayA = ND
            For D = 1 To ND
                srReadData(DayHourA(I, D))
                If NHourA < DayHourA(I, D) Then NHourA = DayHourA(I, D)
            Next D

            If Not MergeLabel(TName, NT, MT, Week, "教師名") Then Return
            If Not MergeLabel(CName, NC, MC, Week, "クラス名") Then Return
            ' As CheckName: each class stands for itself in GC, and shared sets go after 100.
            For C = 1 To NC
                GC(C) = C
            Next C
            If NCR = 0 Then NCR = 100
            If Not MergeLabel(FName, NF, MF, Week, "特別教室名") Then Return
            If Not MergeLabel(SName, NS, MS, Week, "科目名") Then Return
            If Not MergeLabel(BName, NB, MB, Week, "選択科目名") Then Return
            ' New 選択クラス go after NR, and SetCGroup turns them into RC1..RC2 as for the label window.
            DNR = NR
            srReadData(N)
            For J = 1 To N
                For K = 1 To 14
                    srReadLine(RA(K))
                Next K
                ' Only indexes 1..DNR are searched, so a 選択クラス already known, or repeated in this
                ' file, is added once.
                If Array.IndexOf(RName, RA(1), 1, DNR) < 0 Then
                    If DNR >= MR Then TTErrorOver(Week, "選択クラス名", RA(1)) : Return
                    DNR = DNR + 1
                    RName(DNR) = RA(1)
                    ChangedBaseDataF = True
                    For K = 1 To 14
                        DataR(DNR, K) = RA(K)
                    Next K
                End If
            Next J
            SetCGroup()
            NR = DNR
            If Not MergeLabel(HName, NH, MH, Week, "分類名") Then Return

            ' The rows are read after NA. Each lesson (a head row and the rows after it whose 時数
            ' is blank or whose 指定 starts with "+") either matches an existing lesson or moves
            ' down to NA + 1 and gets DAT..DLU.
            srReadData(N)
            ' All N rows are read after NA as scratch space, so room for all of them is checked
            ' before any row is read.
            If NA + N > MA Then TTErrorOver(Week, "コマデータ", CStr(N)) : Return
            E = NA + N
            For J = NA + 1 To E
                For K = 1 To 8
                    srReadLine(DataA(J, K))
                Next K
            Next J
            P = NA + 1
            NK = 0
            Do While P <= E
                Q = 1
                ' A lesson's rows are the head row plus every following row whose 時数 is blank or
                ' whose 指定 starts with "+".
                Do While P + Q <= E AndAlso (DataA(P + Q, 4) = "" OrElse Left(DataA(P + Q, 8), 1) = "+")
                    Q = Q + 1
                Loop
                K = FindKomaA(P, Q)
                If K = 0 Then
                    ' The new lesson is copied down to NA + 1. K + J never passes P + J, so rows
                    ' are not overwritten before they are read.
                    K = NA + 1
                    For J = 0 To Q - 1
                        For C = 1 To 8
                            DataA(K + J, C) = DataA(P + J, C)
                        Next C
                    Next J
                    NA = NA + Q
                    SetKomaA(K, NA)
                    ChangedBaseDataF = True
                End If
                NK = NK + 1
                KA(NK) = K
                P = P + Q
            Loop
            ' Scratch rows past the final NA are cleared, so later searches do not see them.
            For J = NA + 1 To E
                For C = 1 To 8
                    DataA(J, C) = ""
                Next C
            Next J

            ' PushDown places each lesson in the working tables with the weekday as the day, then
            ' the cells move to the week tables and the working cells go back to empty.
            For J = 1 To NK
                K = KA(J)
                ' SetKomaA stores a place as place * 100 + 1, so 指定 "23" gives DLU 2301, W = 23,
                ' day 2 and period 3. An unplaced lesson keeps DLU below 100, so W is 0.
                W = DLU(K) \ 100
                If W > 0 Then
                    D = W \ 10 : H = W Mod 10
                    ' DLH is the number of extra periods, so the lesson's last period is H + DLH.
                    ' A two-period lesson, with DLH 1, fits at period 5 of a 6-period day but
                    ' throws at period 6.
                    If D < 1 Or D > ND Or H < 1 Or H + DLH(K) > DayHourA(I, D) Then
                        Throw New IO.InvalidDataException("コマの位置が不適当です。（" & DataA(K, 1) & " " & DataA(K, 3) & " " & DataA(K, 8) & "）")
                    End If
                    PushDown(K, D, H, 0)
                End If
            Next J
            For D = 1 To ND
                For H = 1 To MHour
                    For C = 1 To NC
                        ' The working cells are reset after the copy. Rooms go back to 10000, the
                        ' same value InitializeFTable fills, so the next week starts from empty
                        ' tables.
                        CTableA(I, C, D, H) = CTable(C, D, H) : CTable(C, D, H) = 0
                    Next C
                    For T = 1 To NT
                        TTableA(I, T, D, H) = TTable(T, D, H) : TTable(T, D, H) = 0
                    Next T
                    For F = 1 To NF
                        FTableA(I, F, D, H) = FTable(F, D, H) : FTable(F, D, H) = 10000
                        ETableA(I, F, D, H) = ETable(F, D, H) : ETable(F, D, H) = 0
                    Next F
                Next H
            Next D
            DoneF = True
        Catch ex As Exception
            FileLoadError(VBMy.FileName, ex)
        Finally
            srClose()
            ' SetGC also sets OkF, so the result is set only here.
            OkF = DoneF
        End Try
    End Sub

    ''' <summary>
    ''' MergeTTX's label block: reads a count and that many names, and adds each name not yet in
    ''' Names(1..N). False, after TTErrorOver, when N would pass Max.
    ''' </summary>
    Private Function MergeLabel(ByVal Names() As String, ByRef N As Integer, ByVal Max As Integer, ByVal Week As String, ByVal LabelName As String) As Boolean
        Dim K, J As Integer
        Dim A As String = ""
        srReadData(K)
        For J = 1 To K
            srReadLine(A)
            ' Index 0 is outside the searched range 1..N, so it never matches. A name repeated
            ' within the file is added only once.
            If Array.IndexOf(Names, A, 1, N) < 0 Then
                If N >= Max Then
                    TTErrorOver(Week, LabelName, A)
                    Return False
                End If
                N = N + 1
                Names(N) = A
                ChangedBaseDataF = True
            End If
        Next J
        Return True
    End Function

    ''' <summary>
    ''' Returns the existing lesson (1..NA) whose Q rows equal rows P..P+Q-1 in all 8 columns, or 0.
    ''' </summary>
    Private Function FindKomaA(ByVal P As Integer, ByVal Q As Integer) As Integer
        Dim K, J, C As Integer
        Dim SameF As Boolean
        K = 1
        Do While K <= NA
            ' Only lessons with the same number of rows as the candidate are compared cell by
            ' cell.
            If DLQ(K) + 1 = Q Then
                SameF = True
                For J = 0 To Q - 1
                    For C = 1 To 8
                        If DataA(K + J, C) <> DataA(P + J, C) Then SameF = False
                    Next C
                Next J
                If SameF Then Return K
            End If
            ' DLQ on a head row counts the rows after it, so this step jumps from one lesson's
            ' head row to the next.
            K = K + DLQ(K) + 1
        Loop
        Return 0
    End Function

    ''' <summary>
    ''' Sets DAT..DLU of rows IA..IB from their 8 text columns by TransTTD's rules, except that a
    ''' place in 指定 only goes into DLU (place * 100 + 1) and nothing is queued in UpKoma. LoadFile's
    ''' SetDKS sets DDS..DKC2 afterwards. An unknown name throws, as the file is then malformed.
    ''' </summary>
    Private Sub SetKomaA(ByVal IA As Integer, ByVal IB As Integer)
        Dim WI, WS, WQ, WR, WHFC, WTop, WXA, WE, WCA, WCB, WH, J As Integer
        Dim WStr As String
        Dim WtateF As Boolean
        WI = IA
        Do While WI <= IB
            WQ = 0
            ' WQ counts the rows after WI that have a blank 時数. A "+" row with its own 時数 starts a
            ' new block linked to WTop.
            Do While WI + WQ < IB AndAlso DataA(WI + WQ + 1, 4) = ""
                WQ = WQ + 1
            Loop
            WHFC = IVal(DataA(WI, 4))
            WStr = DataA(WI, 8)
            DBX(WI) = 0
            If Left(WStr, 1) <> "+" Then
                WTop = WI
                DLN(WI) = 0 : DLQ(WI) = WQ
                WtateF = (WStr <> "")
                ' A filled 指定 means a lesson of WHFC consecutive periods, so DLH is WHFC - 1. "*n"
                ' sets DBX to n, and any other value sets DLU to the place. A blank 指定 leaves DLU
                ' holding the 時数 instead.
                If WtateF Then
                    WXA = WHFC
                    DLH(WI) = WHFC - 1 : DLU(WI) = 1 : DBH(WI) = WHFC - 1
                    If Left(WStr, 1) = "*" Then DBX(WI) = IVal(Mid(WStr, 2)) Else DLU(WI) = IVal(WStr) * 100 + 1
                Else
                    WXA = 1
                    DLH(WI) = 0 : DLU(WI) = WHFC : DBH(WI) = 0
                End If
            Else
                ' Links the block to the head at WTop. With a one-row head at row 10 with 時数 2 and
                ' 指定 "23", a "+" row 11 with 時数 1 gets DLN -1, DLQ -1 and DLH -2. The head then
                ' has DLN 1, DLQ 1 and DLH 2.
                DLN(WTop) = DLN(WTop) + 1 : DLQ(WTop) = DLQ(WTop) + WQ + 1
                DLN(WI) = -DLN(WTop) : DLQ(WI) = WTop - WI : DLH(WI) = -WXA : DLU(WI) = 0
                If WtateF Then
                    WXA = WXA + WHFC : DLH(WTop) = DLH(WTop) + WHFC : DBH(WI) = WHFC - 1 : DBX(WI) = IVal(Mid(WStr, 2))
                Else
                    WXA = WXA + 1 : DLH(WTop) = DLH(WTop) + 1 : DBH(WI) = 0
                End If
            End If
            Array.Clear(CF, 0, CF.Length)
            For WS = 0 To WQ
                WR = WI + WS
                ' As SearchGC: "*", a class, or a 選択クラス (1000 + its number); a blank class
                ' after the first row keeps the one above.
                If WS = 0 Or DataA(WR, 3) > "" Then
                    ' "*" gives WCA 0 and WCB -1, so no class is marked in CF. SearchR returning 0
                    ' gives WE = 1000, which the check below rejects.
                    If DataA(WR, 3) = "*" Then
                        WE = 0 : WCA = 0 : WCB = -1
                    Else
                        WE = SearchC(DataA(WR, 3)) : WCA = WE : WCB = WE
                        If WE = 0 Then J = SearchR(DataA(WR, 3)) : WE = J + 1000 : WCA = RC1(J) : WCB = RC2(J)
                    End If
                End If
                DAT(WR) = SearchT(DataA(WR, 1))
                DAS(WR) = SearchS(DataA(WR, 2))
                DAC(WR) = WE : DAC1(WR) = WCA : DAC2(WR) = WCB
                DAF(WR) = SearchF(DataA(WR, 6))
                If DAT(WR) = 0 Or DAS(WR) = 0 Or WE = 1000 Or (DAF(WR) = 0 And DataA(WR, 6) > "") Then
                    Throw New IO.InvalidDataException("コマデータに未登録の名前があります。（" & DataA(WR, 1) & " " & DataA(WR, 2) & " " & DataA(WR, 3) & " " & DataA(WR, 6) & "）")
                End If
                ' The 分類 number counts the room's room/分類 pairs, adding a new pair as TransTTD does.
                DAE(WR) = 0
                If DataA(WR, 7) > "" Then
                    WH = SearchH(DataA(WR, 7))
                    ' DAE counts the pairs for this room up to and including the one with this 分類.
                    ' With pairs (3, h1), (5, h2), (3, h4), room 3 with h4 gives 2. An unseen pair
                    ' is appended and counted, so room 3 with h7 gives 3.
                    For J = 1 To NFH
                        If HFNo(J) = DAF(WR) Then
                            DAE(WR) = DAE(WR) + 1
                            If HHNo(J) = WH Then Exit For
                        End If
                    Next J
                    If J > NFH Then NFH = NFH + 1 : HFNo(NFH) = DAF(WR) : HHNo(NFH) = WH : DAE(WR) = DAE(WR) + 1
                End If
                ' CF is cleared for each lesson, so it marks the GC groups of that lesson's
                ' classes only before SetGC runs.
                For J = WCA To WCB
                    CF(GC(J)) = True
                Next J
                If WS = 0 Then
                    DBQ(WR) = WQ : DBS(WR) = SearchB(DataA(WR, 5))
                Else
                    ' Rows after the first in a block keep only the negative offset to their first
                    ' row. Their link and period fields are zeroed.
                    DBQ(WR) = -WS : DBS(WR) = 0 : DBH(WR) = 0 : DBX(WR) = 0 : DBC1(WR) = 0 : DBC2(WR) = 0
                    DLN(WR) = 0 : DLQ(WR) = 0 : DLH(WR) = 0 : DLU(WR) = 0
                End If
            Next WS
            SetGC(DBC1(WI), DBC2(WI))
            WI = WI + WQ + 1
        Loop
    End Sub

    Private Sub InitializeFTable()
        Dim I, J, K, F2 As Integer
        ' 10000 fills every room cell of the four week tables and of the 30-day table. Every
        ' FKyoyou entry starts at 1.
        For I = 1 To 4
            For J = 1 To MMove
                For K = 1 To 7
                    For F2 = 1 To 10
                        FTableA(I, J, K, F2) = 10000
                    Next F2
                Next K
            Next J
        Next I
        For J = 1 To MMove
            For K = 1 To 30
                For F2 = 1 To 10
                    FTable(J, K, F2) = 10000
                Next F2
            Next K
            FKyoyou(J) = 1
        Next J
    End Sub

    Public Sub SetHourName(ByVal W As String)
        Dim z, N, Z2 As Integer
        ' The trailing comma lets the last name be found. "１,２,３" fills HourName(1..3) and blanks
        ' 4–10. Names after the tenth are ignored.
        W = W & ","
        Z2 = Len(W)
        z = 1
        N = 0
        Do
            Dim I As Integer
            I = InStr(z, W, ",")
            N = N + 1
            HourName(N) = Mid(W, z, I - z)
            z = I + 1
        Loop Until N = 10 Or z > Z2
        N = N + 1
        Do While N <= 10
            HourName(N) = ""
            N = N + 1
        Loop
    End Sub

    Private Sub TTErrorOver(ByVal Week As String, ByVal LabelName As String, ByVal LabelData As String)
        TTError(Week & "の読み込み中に、" & LabelName & "（" & LabelData & "）が最大数を超えました。")
    End Sub

    Private Sub TTError(ByVal W As String)
        MsgOkE(W)
        ' After the message, the help topic on week file output opens.
        Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, "TTOutData.htm")
    End Sub

    Public Sub SetNow()
        Dim K As String
        Dim J As Integer
        ' Counting starts after the days already filled from daily records. Each plan day after
        ' ILastNikka is tried in turn until EditDays slots are used.
        NDay = NDayLast
        For J = ILastNikka + 1 To NDays
            ' LoadNikka may already have filled every slot.
            If NDay >= EditDays Then Exit For
            ' GetPlan writes into the next free slot. A day with no periods takes no slot, so the
            ' next plan day overwrites it.
            GetPlan(J, NDay + 1) '振り分け処理
            If HourA(NDay + 1, 0) > 0 Then
                ' The date text, trimmed, goes to DT, the weekday to DW, and the plan day number
                ' to DP. NHour rises to the longest day.
                NDay = NDay + 1 : K = Left(PlanD(0, J), 5) : DeleteSpace(K) : DT(NDay) = K
                DW(NDay) = PlanW(J) : DP(NDay) = J
                If NHour < HourA(NDay, 0) Then NHour = HourA(NDay, 0)
                If NDay = EditDays Then Exit For
            End If
        Next J
        ' The display window starts at day 1 and is cut to NDay. Each saved date range is then
        ' pulled into 1..NDay.
        DayTop = 1
        DayBottom = DayTop + DispDays - 1
        If DayBottom > NDay Then DayBottom = NDay
        CheckDateRange(ParaDateS, ParaDateE)
        CheckDateRange(PrintDateS, PrintDateE)
        CheckDateRange(GDayS, GDayE)
        CheckDateRange(FormAssignFile.DayS, FormAssignFile.DayE)
        CheckDateRange(FormAssignReLoad.DayS, FormAssignReLoad.DayE)
        PrintJisuuTo = NDay
    End Sub
    ''' <summary>
    ''' A range is clipped to 1..NDay, and an empty one becomes the whole range. With NDay 20, (0,
    ''' 50) becomes (1, 20), and (25, 20) becomes (1, 20).
    ''' </summary>
    Private Sub CheckDateRange(ByRef DateS As Integer, ByRef DateE As Integer)
        If DateS < 1 Then DateS = 1
        If DateE > NDay Then DateE = NDay
        If DateS > DateE Then DateS = 1 : DateE = NDay
    End Sub
    Public Sub CheckHourRange(ByRef HourS As Integer, ByRef HourE As Integer)
        If HourS < 1 Then HourS = 1
        If HourE > NHour Then HourE = NHour
        ' A reversed period range falls back to period 1 only.
        If HourS > HourE Then HourS = 1 : HourE = 1
    End Sub
    ''' <summary>
    ''' 時間割表の設定
    ''' </summary>
    Public Sub SetTable()
        '																		Used
        Dim I, DayX, C2, T, F, DD, W, H As Integer
        ' W is still 0 here, so the cells set are [0, i, 0, 1]. Those are the cells a "*" period
        ' from GetPlan (file 0, week 0, period 1) reads: -1 for classes and teachers, and -10001
        ' for rooms.
        C2 = 0 : H = 1
        For I = 1 To NC : CTableA(C2, I, W, H) = -1 : Next I
        For I = 1 To NT : TTableA(C2, I, W, H) = -1 : Next I
        For I = 1 To NF : FTableA(C2, I, W, H) = -10001 : Next I
        ' Only the slots added by SetNow after NDayLast are filled. Each of their periods copies
        ' the week-table cell named by its FileA, WeekA and HourA entry.
        For DayX = NDayLast + 1 To NDay
            DayHour(DayX) = HourA(DayX, 0)
            For DD = 1 To DayHour(DayX)
                C2 = FileA(DayX, DD) : W = WeekA(DayX, DD) : H = HourA(DayX, DD)
                For I = 1 To NC
                    CTable(I, DayX, DD) = CTableA(C2, I, W, H)
                Next I
                For T = 1 To NT
                    TTable(T, DayX, DD) = TTableA(C2, T, W, H)
                Next T
                For F = 1 To NF
                    ETable(F, DayX, DD) = ETableA(C2, F, W, H) : FTable(F, DayX, DD) = FTableA(C2, F, W, H)
                Next F
            Next DD
            If Not RenOkF(DayX) Then CheckHason(DayX)
        Next DayX
    End Sub

    ''' <summary>
    ''' Splits slot D's periods into runs that come from the same file and weekday with consecutive
    ''' periods, up to NHour. Any lesson cell in a run whose lesson starts before the run or ends
    ''' after it goes to SetHasonKoma. Positions are shifted from week periods to slot periods by HH
    ''' - H2.
    ''' </summary>
    Private Sub CheckHason(ByVal D As Integer)
        Dim C2, W, H, HH, H2, H3, H4, HX, T, Z As Integer
        C2 = FileA(D, 1) : W = WeekA(D, 1) : H = HourA(D, 1) : HH = 1 : H2 = H
        Z = 1
        Do
            Z = Z + 1 : H = H + 1
            If Z <= NHour AndAlso (C2 = FileA(D, Z) And W = WeekA(D, Z) And H = HourA(D, Z)) Then
            Else
                H3 = H - 1
                For T = 1 To NT
                    Dim I, Pv2, PvL As Integer
                    I = TNo(T)
                    For H4 = H2 To H3
                        Pv2 = TTableA(C2, I, W, H4)
                        If Pv2 > 0 Then
                            PvL = GetI(Pv2)
                            HX = FindTopA(PvL, I, C2, W, H4)
                            ' Trace: periods 3–4 of a week day placed at slot periods 1–2 give HH
                            ' 1 and H2 3. A two-period lesson that starts at week period 4 has HX
                            ' 4, and 4 + 1 > 4, so SetHasonKoma gets 2, 1 and 2.
                            If (HX < H2) Or (HX + DLH(PvL) > H3) Then
                                SetHasonKoma(PvL, D, HX + (HH - H2), H2 + (HH - H2), H3 + (HH - H2))
                            End If
                        End If
                    Next H4
                Next T
                If Z > NHour Then Exit Do
                C2 = FileA(D, Z) : W = WeekA(D, Z) : H = HourA(D, Z) : HH = Z : H2 = H
            End If
        Loop
    End Sub
End Module
