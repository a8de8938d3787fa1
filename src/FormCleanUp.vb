' A dialog that deletes unused records from six kinds of data (koma entries, teachers, special
' rooms, subjects, elective subjects, elective classes), renumbers the survivors and remaps every
' reference to them. On OK, the chosen Clean routines run in a fixed order, each comparing a
' category's count before and after to build a report. Records kept only because numbers were
' entered for them are gathered in PassData. The data is then saved and the application restarts.
Option Strict Off
Option Explicit On
Public Class FormCleanUp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Collects one line per category for names kept only because entered counts or hours exist;
    ''' cleared at the start of each OK run and appended to by CleanT, CleanS and CleanB.
    ''' </summary>
    Private PassData As String

    ''' <summary>
    ''' Disables and clears each checkbox whose category has no records, so no Clean routine can be
    ''' chosen for an empty category.
    ''' </summary>
    Private Sub FormCleanUp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        SetCheckBox(NA, chkA)
        SetCheckBox(NT, chkT)
        SetCheckBox(NF, chkF)
        SetCheckBox(NS, chkS)
        SetCheckBox(NB, chkB)
        SetCheckBox(NR, chkR)

    End Sub

    ''' <summary>
    ''' A count of zero or less disables the box and also unchecks it, so a tick left from the
    ''' designer cannot get through.
    ''' </summary>
    Private Sub SetCheckBox(ByVal N As Integer, ByRef chk As CheckBox)

        If N > 0 Then
            chk.Enabled = True
        Else
            chk.Enabled = False
            chk.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' F1 opens the help topic named after the form caption plus ".htm", with the main form as
    ''' owner.
    ''' </summary>
    Private Sub FormCleanUp_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            System.Windows.Forms.Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, Me.Text & ".htm")
        End If

    End Sub

    ''' <summary>
    ''' Nothing changes unless at least one box is ticked and the user confirms; every path ends by
    ''' closing the form, unless the restart branch ends the program first.
    ''' </summary>
    Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        Dim T As String
        Dim Ans As Integer

        T = ""
        If chkT.Checked Or chkF.Checked Or chkS.Checked Or chkB.Checked Or chkR.Checked Or chkA.Checked Then
            Ans = MsgYesNo("未使用データを削除してもよろしいですか？")
            If Ans = MsgBoxResult.Yes Then

                ' Counts are copied before any Clean routine runs because each routine overwrites
                ' its count; the removed number is the difference, e.g. NT going from 40 to 37
                ' reports 3.
                Dim NT1, NF1, NS1, NB1, NR1, NA1 As Integer
                NT1 = NT
                NF1 = NF
                NS1 = NS
                NB1 = NB
                NR1 = NR
                NA1 = NA

                PassData = ""

                ' CleanA runs first because the other routines mark a record as used from the
                ' remaining koma entries (DAT, DAF, DAS, DBS, DAC up to NA), so records referenced
                ' only by deleted koma are removed in the same pass.
                If chkA.Checked Then
                    CleanA()
                    If NA < NA1 Then T = T & "　コマデータ　：" & (NA1 - NA).ToString & vbCrLf
                End If
                If chkT.Checked Then
                    CleanT()
                    If NT < NT1 Then
                        T = T & "　教師名　　　：" & (NT1 - NT).ToString & vbCrLf
                        ' Removing teachers sets the flag that makes SaveKansuu run below; subject
                        ' or elective removals do the same for SaveJisuu.
                        ChangedKansuuF = True
                    End If
                End If
                If chkF.Checked Then
                    CleanF()
                    If NF < NF1 Then T = T & "　特別教室名　：" & (NF1 - NF).ToString & vbCrLf
                End If
                If chkS.Checked Then
                    CleanS()
                    If NS < NS1 Then
                        T = T & "　科目名　　　：" & (NS1 - NS).ToString & vbCrLf
                        ChangedJisuuF = True
                    End If
                End If
                If chkB.Checked Then
                    CleanB()
                    If NB < NB1 Then
                        T = T & "　選択科目名　：" & (NB1 - NB).ToString & vbCrLf
                        ChangedJisuuF = True
                    End If
                End If
                If chkR.Checked Then
                    CleanR()
                    If NR < NR1 Then T = T & "　選択クラス名：" & (NR1 - NR).ToString & vbCrLf
                End If

                ' A non-empty report means at least one category actually shrank; ticking boxes
                ' without any deletion shows the nothing-deleted message instead.
                If T > "" Then
                    T = "下記のデータ数を削除しました。" & vbCrLf & T
                    If PassData > "" Then
                        T = T & "数値が入力されているため、削除できないデータがありました。" & vbCrLf & PassData
                    End If
                    MsgOkI(T & "『日課番』を再起動します。")

                    ' The plan, counts and hours are saved only when their flags are set, while
                    ' base data and the schedule are always saved before the restart so the
                    ' renumbered arrays are reloaded from disk.
                    If ChangedPlanF Then SavePlan()
                    If ChangedKansuuF Then SaveKansuu()
                    If ChangedJisuuF Then SaveJisuu()
                    SaveBaseData()
                    SaveNikka(True, 1, 1, "")

                    RestartF = True
                    Application.Restart()
                    ' Under Mono the quit that Restart posts ends only this dialog's loop, and the
                    ' program would stay running with no window, so it ends here.
                    End

                Else
                    MsgOkI("削除するデータはありませんでした。")
                End If

            End If
        End If

        Me.Close()

    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Deletes teachers that no koma entry references, except those whose TK exceeds TKBase or
    ''' whose TKBase is positive; those with TKBase above zero are listed in PassData.
    ''' </summary>
    Private Sub CleanT()
        '教師未使用データ削除
        Dim N1, N2, N3 As Integer
        Dim New_no() As Integer
        Dim TT As Integer
        Dim Check() As Boolean
        Dim T As String

        T = ""
        ReDim New_no(200)
        ReDim Check(200)

        ' Index 0 may be marked when a koma has no teacher; it is never read as a teacher.
        For N1 = 1 To NA
            Check(DAT(N1)) = True
        Next N1

        For TT = 1 To NT
            If Check(TT) = False Then
                If TK(TT) > TKBase(TT) Then  '手動による変更
                    Check(TT) = True
                Else
                    If TKBase(TT) > 0 Then
                        Check(TT) = True
                        T = T & "," & TName(TT)
                    End If
                End If
            End If
        Next TT

        If Len(T) > 0 Then
            PassData = PassData & "　実監督回数：" & Mid(T, 2) & vbCrLf
        End If

        '必要教師表の校正---------------------------------
        For TT = NT To 1 Step -1
            ' Removed teachers are handled from the highest number down, so values above each one
            ' are shifted once per removal below them, e.g. removing 3 and 5 from {2,3,4,5,6}
            ' gives {2,0,3,0,4}.
            If Check(TT) = False Then
                For N1 = 1 To NT
                    If TNo(N1) = TT Then
                        TNo(N1) = 0
                    ElseIf TNo(N1) > TT Then
                        TNo(N1) = TNo(N1) - 1
                    End If
                Next N1
            End If
        Next TT

        '必要教師人数 --------------------------------------------------
        N3 = 0
        ' Packs the nonzero TNo entries to the front, keeping their order; N3 becomes the list
        ' length.
        For TT = 1 To NT  '必要数
            If TNo(TT) > 0 Then
                N3 = N3 + 1
                TNo(N3) = TNo(TT)
            End If
        Next TT

        '教師名の位置
        For N1 = 1 To N3
            ' TP maps each new teacher number back to its position in the packed TNo list.
            TP(TNo(N1)) = N1
        Next N1


        'リナンバー -------------------------------------
        N3 = 0
        ' Copying in place is possible because the target index N3 never exceeds the source TT, so
        ' no unread row is overwritten.
        For TT = 1 To NT
            If Check(TT) = True Then
                N3 = N3 + 1
                New_no(TT) = N3
                TName(N3) = TName(TT)
                TSepa(N3) = TSepa(TT)
                TKBase(N3) = TKBase(TT)
                TK(N3) = TK(TT)
                For N2 = 0 To 2
                    TPara(N3, N2) = TPara(TT, N2)
                Next N2
                For N1 = 1 To NDay
                    For N2 = 1 To NHour
                        TTable(N3, N1, N2) = TTable(TT, N1, N2)
                        TKTable(N3, N1, N2) = TKTable(TT, N1, N2)
                    Next N2
                Next N1
            End If
        Next TT
        DNT = N3
        NT = N3

        ' Teachers referenced by koma were all kept, so each DAT value maps to its new number; a 0
        ' stays 0 through New_no(0).
        For N1 = 1 To NA  '教師名を符号に使っている分
            DAT(N1) = New_no(DAT(N1))
        Next N1

        For TT = 1 To NT
            If TK(TT) > TKBase(TT) Then  '削除不可
                For iDay1 As Integer = 1 To NDay
                    For Jigen1 As Integer = 1 To NHour
                        ' Negative TKTable cells hold a negated old teacher number; it is mapped
                        ' through New_no and both the partner cell and this cell are rewritten
                        ' with new numbers.
                        N1 = TKTable(TT, iDay1, Jigen1)
                        If N1 < 0 Then
                            N1 = New_no(-N1)
                            TKTable(N1, iDay1, Jigen1) = TT + 1
                            TKTable(TT, iDay1, Jigen1) = -N1
                        End If
                    Next Jigen1
                Next iDay1
            End If
        Next TT

    End Sub

    ''' <summary>
    ''' Same pattern as CleanT for special rooms, but every room unreferenced by DAF is removed and
    ''' nothing is reported in PassData.
    ''' </summary>
    Private Sub CleanF()

        '特別教室未使用データ削除
        Dim N1, N2, N3, N4, N5 As Integer
        Dim New_no(100) As Integer
        Dim Check(100) As Boolean

        For N1 = 1 To NA
            Check(DAF(N1)) = True
        Next N1

        ' Descending order keeps the FNo shift correct, as in CleanT.
        For N2 = NF To 1 Step -1
            If Not Check(N2) Then
                For N1 = 1 To NF
                    If FNo(N1) = N2 Then
                        FNo(N1) = 0
                    ElseIf FNo(N1) > N2 Then
                        FNo(N1) = FNo(N1) - 1
                    End If
                Next N1
            End If
        Next N2

        N5 = 0
        For N1 = 1 To NF
            If FNo(N1) > 0 Then
                N5 = N5 + 1
                FNo(N5) = FNo(N1)
            End If
        Next N1
        ' FP gives each room's position in the packed FNo list.
        For N1 = 1 To N5
            FP(FNo(N1)) = N1
        Next N1

        N5 = 0
        For N2 = 1 To NF
            If Check(N2) Then
                N5 = N5 + 1
                New_no(N2) = N5
                FName(N5) = FName(N2)
                FKyoyou(N5) = FKyoyou(N2)
                FSepa(N5) = FSepa(N2)
                BunruiP(N5) = BunruiP(N2)
                For N4 = 1 To NDay
                    For N3 = 1 To NHour
                        FTable(N5, N4, N3) = FTable(N2, N4, N3)
                        ETable(N5, N4, N3) = ETable(N2, N4, N3)
                    Next N3
                Next N4
            End If
        Next N2

        ' Rooms referenced by koma all survive, so each DAF maps to a valid new number.
        For N1 = 1 To NA  '特別教室を符号に使っている分
            DAF(N1) = New_no(DAF(N1))
        Next N1


        DNF = N5
        NF = N5

    End Sub

    ''' <summary>
    ''' Deletes subjects no koma references through DAS, keeping any that has positive hours in
    ''' JisuuS for some class, and lists those in PassData.
    ''' </summary>
    Private Sub CleanS()
        '科目に関して使用するデータ
        'DAS   1 -  NA

        Dim N1, N2, N3 As Integer
        Dim New_no() As Integer
        Dim SS As Integer
        Dim Check() As Boolean
        Dim T As String

        T = ""
        ReDim New_no(300)
        ReDim Check(300)

        For N1 = 1 To NA
            Check(DAS(N1)) = True
        Next N1

        For SS = 1 To NS
            If Not Check(SS) Then
                For N1 = 1 To NC
                    ' One class with hours is enough, so the search stops at the first hit.
                    If JisuuS(N1, SS) > 0 Then
                        Check(SS) = True
                        T = T & "," & SName(SS)
                        Exit For
                    End If
                Next N1
            End If
        Next SS

        If Len(T) > 0 Then
            PassData = PassData & "　実授業時数（科目）：" & Mid(T, 2) & vbCrLf
        End If

        ' Survivors move down to consecutive numbers, carrying name, DataS columns 2 and 3, SPara
        ' and each class's hours.
        N3 = 0
        For SS = 1 To NS  '必要科目
            If Check(SS) Then
                N3 = N3 + 1
                New_no(SS) = N3
                SName(N3) = SName(SS)
                DataS(N3, 2) = DataS(SS, 2)
                DataS(N3, 3) = DataS(SS, 3)
                SPara(N3, 0) = SPara(SS, 0)
                SPara(N3, 1) = SPara(SS, 1)
                For N1 = 1 To NC
                    JisuuS(N1, N3) = JisuuS(N1, SS)
                Next N1
            End If
        Next SS

        For N1 = 1 To NA  '科目名を符号に使っている分
            DAS(N1) = New_no(DAS(N1))
        Next N1

        DNS = N3
        NS = N3

    End Sub

    ''' <summary>
    ''' Same as CleanS for elective subjects, using DBS references, JisuuB hours, BName and BPara.
    ''' </summary>
    Private Sub CleanB()
        '選択科目に関して使用するデータ
        'DBS(N)      1 -  NA 

        Dim N1, N2, N3 As Integer
        Dim SN As Integer
        Dim New_no() As Integer
        Dim Check() As Boolean
        Dim T As String

        T = ""
        ReDim New_no(200)
        ReDim Check(200)

        For N1 = 1 To NA
            Check(DBS(N1)) = True
        Next N1

        For SN = 1 To NB
            If Not Check(SN) Then
                For N1 = 1 To NC
                    If JisuuB(N1, SN) > 0 Then
                        Check(SN) = True
                        T = T & "," & BName(SN)
                        Exit For
                    End If
                Next N1
            End If
        Next SN

        If Len(T) > 0 Then
            PassData = PassData & "　実授業時数（選択科目）：" & Mid(T, 2) & vbCrLf
        End If

        N3 = 0
        For SN = 1 To NB  '必要科目
            If Check(SN) Then
                N3 = N3 + 1
                New_no(SN) = N3
                BName(N3) = BName(SN)
                BPara(N3, 0) = BPara(SN, 0)
                BPara(N3, 1) = BPara(SN, 1)
                For N1 = 1 To NC
                    JisuuB(N1, N3) = JisuuB(N1, SN)
                Next N1
            End If
        Next SN

        For N1 = 1 To NA  '選択科目名を符号に使っている分
            DBS(N1) = New_no(DBS(N1))
        Next N1

        DNB = N3
        NB = N3

    End Sub

    ''' <summary>
    ''' Deletes elective classes that no koma references; a DAC value above 1000 holds the elective
    ''' class number plus 1000, and smaller values are left unchanged.
    ''' </summary>
    Private Sub CleanR()
        '選択クラスに関して使用するデータ
        'DAC(N) 1000+, 区分 1/
        '         2/

        Dim N1, N2, N3 As Integer
        Dim RR As Integer
        Dim New_no(200) As Integer
        Dim Check(200) As Boolean

        For N1 = 1 To NA  'check
            If DAC(N1) > 1000 Then
                Check(DAC(N1) - 1000) = True
            End If
        Next N1

        N3 = 0
        For RR = 1 To NR  '必要科目
            If Check(RR) Then
                N3 = N3 + 1
                New_no(RR) = N3
                RName(N3) = RName(RR)
                RC1(N3) = RC1(RR)
                RC2(N3) = RC2(RR)
                For N2 = 2 To 14
                    DataR(N3, N2) = DataR(RR, N2)
                Next N2
            End If
        Next RR

        For N1 = 1 To NA  '選択クラス名を符号に使っている分
            If DAC(N1) > 1000 Then
                ' Example: DAC 1003 whose class 3 became 2 is rewritten as 1002.
                DAC(N1) = New_no(DAC(N1) - 1000) + 1000
            End If
        Next N1

        DNR = N3
        NR = N3

    End Sub
    ''' <summary>
    ''' Deletes koma entries that appear neither in any teacher's timetable nor in the UpKoma
    ''' priority list, then renumbers them in TTable, CTable and UpKoma.
    ''' </summary>
    Private Sub CleanA()
        '未使用のコマ数データから削除
        Dim N1, N2, N3, N4, Temp As Integer
        Dim New_no() As Integer
        Dim Check() As Boolean
        Dim cc As Integer
        Dim TT As Integer

        ReDim New_no(3000)
        ReDim Check(3000)

        '各データ数ループ開始
        For TT = 1 To NT

            For ID1 As Integer = 1 To NDay
                ' Only the hours each day actually has (DayHour) are scanned.
                For Jigen1 As Integer = 1 To DayHour(ID1)

                    Temp = TTable(TT, ID1, Jigen1)  '作業データ

                    If Temp > 0 Then

                        N1 = GetI(Temp)

                        If Check(N1) = False Then
                            ' DLQ(N1) gives how many following entries belong with N1, so N1
                            ' through N1+DLQ(N1) are kept together; the Check test skips groups
                            ' already marked.
                            cc = DLQ(N1)

                            For N2 = 0 To cc
                                Check(N1 + N2) = True
                            Next N2

                        End If

                    End If

                Next Jigen1
            Next ID1

        Next TT

        '回数クラスによる優先データは常に使用
        For N1 = 1 To NUpKoma  '優先指定

            ' Priority koma are kept even when no timetable cell holds them.
            N2 = UpKoma(N1)

            If Check(N2) = False Then
                cc = DLQ(N2)

                For N3 = 0 To cc
                    Check(N2 + N3) = True
                Next N3

            End If

        Next N1


        N4 = 0
        '空きコマをはずす
        For N1 = 1 To NA
            ' Surviving entries are copied down in ascending order with every D* array and DataA
            ' columns 1 to 8; New_no records old-to-new numbers for the remapping below.
            If Check(N1) = True Then

                N4 = N4 + 1
                New_no(N1) = N4
                DAT(N4) = DAT(N1)
                DAS(N4) = DAS(N1)
                DAC(N4) = DAC(N1)
                DAC1(N4) = DAC1(N1)
                DAC2(N4) = DAC2(N1)
                DAF(N4) = DAF(N1)
                DAE(N4) = DAE(N1)
                DDS(N4) = DDS(N1)
                DSC1(N4) = DSC1(N1)
                DSC2(N4) = DSC2(N1)
                DDK(N4) = DDK(N1)
                DKC1(N4) = DKC1(N1)
                DKC2(N4) = DKC2(N1)
                DBQ(N4) = DBQ(N1)
                DBS(N4) = DBS(N1)
                DBH(N4) = DBH(N1)
                DBX(N4) = DBX(N1)
                DBC1(N4) = DBC1(N1)
                DBC2(N4) = DBC2(N1)
                DLN(N4) = DLN(N1)
                DLQ(N4) = DLQ(N1)
                DLH(N4) = DLH(N1)
                DLU(N4) = DLU(N1)
                For N2 = 1 To 8
                    DataA(N4, N2) = DataA(N1, N2)
                Next N2

            End If
        Next N1
        ' Marking never looks past NA, so NA is lowered to the survivor count.
        DNA = N4
        NA = N4


        'コマの番号をつけなおす
        For TT = 1 To NT

            For ID1 As Integer = 1 To NDay
                For Jigen1 As Integer = 1 To DayHour(ID1)
                    Temp = TTable(TT, ID1, Jigen1)
                    If Temp > 0 Then
                        ' Only the low four digits are replaced and the rest is kept, e.g. 20015
                        ' with New_no(15)=9 becomes 20009.
                        N1 = Temp Mod 10000
                        TTable(TT, ID1, Jigen1) = Temp - N1 + New_no(N1)
                    End If
                Next Jigen1
            Next ID1

        Next TT

        For N1 = 1 To NC

            For ID1 As Integer = 1 To NDay
                For Jigen1 As Integer = 1 To DayHour(ID1)
                    ' Class timetables use the same encoding and are remapped the same way, though
                    ' they were not used for marking.
                    Temp = CTable(N1, ID1, Jigen1)
                    If Temp > 0 Then
                        N2 = Temp Mod 10000
                        CTable(N1, ID1, Jigen1) = Temp - N2 + New_no(N2)
                    End If
                Next Jigen1
            Next ID1

        Next N1

        ' Priority entries were all marked, so each maps to its new number.
        For N1 = 1 To NUpKoma  '優先指定
            UpKoma(N1) = New_no(UpKoma(N1))
        Next N1


    End Sub

End Class
