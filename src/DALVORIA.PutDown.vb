' Keeps a stack of placements for a backtracking search and tests whether an item may be placed at
' a given day and hour. Each stack entry stores the item (RI), day (RD), hour (RH) and an RG
' value, and RP links it to its parent or marks it with -1 or -2. Down1 pushes a placement after
' PushFix and makes it current. BackAll pops entries, restoring them through PushDown or PullUp
' and marking parents with -2, and Search1 looks below KQ for such a mark or else undoes every
' fixed entry with UnFix. CheckDown walks the item's linked blocks against the class, teacher,
' facility and spacing tables, returns 0 or a code for the first broken rule, and leaves the
' conflicting class, teacher, facility, day or hour in EC, ET, EF, ED, EH or EV.
Option Strict Off
Option Explicit On
Partial Module DALVORIA
	
''' <summary>
''' Records placement (I, D, H) as the new stack entry KP, a child of the current entry KQ.
''' </summary>
Private Sub Down1(ByVal I As Integer, ByVal D As Integer, ByVal H As Integer)
	
	PushFix(I, D, H)
	KP = KP + 1
	RI(KP) = I
	RD(KP) = D
	RH(KP) = H
	' The child inherits the parent's RG value, so each level starts from the same RG as the level
	' above it.
	RG(KP) = RG(KQ)
    ' RP(KP) links the child back to its parent. Setting RP(KQ) to -1 marks the parent as having a
    ' child, so BackAll restores it with PushDown rather than pulling it up.
    RP(KP) = KQ
    RP(KQ) = -1
    ' Clears the RDD slot one level above the new entry so the next level starts from zero.
    RDD(KP + 1) = 0
    ' The new entry becomes both the current node (KQ) and the top node (KN).
    KQ = KP
    KN = KP
	
End Sub

Private Sub Search1(ByRef I As Integer)
	
	Do 
        KQ = KQ - 1
        If RP(KQ) = -2 Then
            I = RI(KQ)
            PX = 99
            Exit Sub
        End If
		
	Loop While KQ > 0
    ' No marked entry was found. KR keeps the old top before every placement left on the stack is
    ' undone.
    KR = KP

    Do 
        ' Only entries with RP >= 0 are undone with UnFix. Parent entries, marked -1 or -2, are
        ' passed over.
        If RP(KP) >= 0 Then UnFix(RI(KP), RD(KP), RH(KP), RG(KP))
        KP = KP - 1
        
	Loop While KP > 0
	
    ' PX = 0 tells the caller that no marked entry was found and the stack has been emptied.
    PX = 0

End Sub

''' <summary>
''' Pops entries from the top. Parent entries (RP &lt; 0) are restored with PushDown. Each leaf at
''' or above KQ is lifted with PullUp, and I, D, H end up holding the last leaf lifted.
''' </summary>
Private Sub BackAll(ByRef I As Integer, ByRef D As Integer, ByRef H As Integer)
	
    Do 
        If RP(KP) < 0 Then
            ' Entry 0 is the root and is never popped.
            If KP = 0 Then Exit Sub
            PushDown(RI(KP), RD(KP), RH(KP), RG(KP))
            KP = KP - 1
        Else
            ' A leaf below the current node KQ stops the unwinding and stays in place.
            If KP < KQ Then Exit Sub
            I = RI(KP)
            D = RD(KP)
            H = RH(KP)
            PullUp(I, D, H)
            ' Marks the lifted leaf's parent with -2, the mark Search1 looks for.
            KR = RP(KP)
            RP(KR) = -2
            KP = KP - 1
        End If
    Loop 
	
End Sub

Private Function CheckDown(ByVal I As Integer, ByVal D As Integer, ByVal H As Integer) As Integer
	
    Dim F As Integer
    Dim F0 As Integer
    Dim E As Integer
    Dim V As Integer
    Dim T1 As Integer
    Dim V1 As Integer
    Dim L As Integer
    Dim K As Integer
    Dim T As Integer
    Dim S As Integer
    Dim L1 As Integer
    Dim L2 As Integer
    Dim K2 As Integer
	
	Dim J As Integer
    Dim FNum(MMove) As Integer
    Dim H1 As Integer
    Dim H2 As Integer
    Dim K1 As Integer
	Dim H0 As Integer
	
	' H is advanced block by block below, so the starting hour is kept here for CheckLinkTD.
	H0 = H
	
    ' Code 2 means the whole span runs past the day's hours. For example, with DayHour(D) = 6, H =
    ' 5 and DLH(I) = 2, 7 > 6 is rejected.
    If H + DLH(I) > DayHour(D) Then
        CheckDown = 2
        ED = D
        Exit Function
    End If
    
    ' Example: a block at J with DBQ = 1 and DBH = 1 uses entries J and J+1 at hours H and H+1, so
    ' the next block starts at entry J+2 and hour H+2.
    J = I
    For K1 = 0 To DLN(I)
		
		V = DBC1(J)
        T1 = DBQ(J)
		L = DBH(J)
		If L > 0 Then
			' Code 3 means the boundary hour DBX(J) falls inside the block's hours H to H+L-1, so
			' the block would straddle it.
			If ContF = True Then
				F = DBX(J)
				If F >= H And F < H + L Then
					CheckDown = 3
					EV = F
					Exit Function
				End If
			End If
		End If
		
        ' Covers every hour of the block, from H to H+L inclusive.
        For H1 = H To H + L
			
			' FNum counts how many of this block's entries use each facility at the current hour,
			' so it is reset for every hour.
			Array.Clear(FNum, 0, FNum.Length)
			
			For E = DBC1(J) To DBC2(J)
				' Code 4 means one of the block's classes already has something at this hour.
				If CTable(GC(E), D, H1) <> 0 Then
					CheckDown = 4
                    EC = GC(E)
                    ED = D
                    EH = H1
                    Exit Function
				End If
			Next E
			
            For K = 0 To T1
			
                T = DAT(J + K)
                F0 = DAF(J + K)
                E = DAE(J + K)
				
                ' Code 5 means the teacher is already busy at this hour.
                If TTable(T, D, H1) <> 0 Then
                    CheckDown = 5
                    ET = T
                    ED = D
                    EH = H1
                    Exit Function
                    
                End If
				
				
                If DAC(J + K) > 0 Then
                    ' TTable(T, D, 0) serves as the teacher's count for the day. Code 6 is
                    ' returned when the count is above zero and adding L reaches GetTDTot(T, D).
                    If TTable(T, D, 0) + L >= GetTDTot(T, D) Then
                        If TTable(T, D, 0) > 0 Then
                            CheckDown = 6
                            ET = T
                            ED = D
                            Exit Function
                        End If
                    End If
                    
					
                    ' Code 32 means TKTable flags this hour with 1 for the teacher.
                    If TKTable(T, D, H1) = 1 Then
                        CheckDown = 32
                        ET = T
                        ED = D
                        EH = H1
                        Exit Function
                    End If
                End If
                    
                If F0 > 0 Then
                    ' A negative FTable value rejects the facility outright (code 10).
                    If FTable(F0, D, H1) < 0 Then
                        CheckDown = 10
                        EF = F0
                        ED = D
                        EH = H1
                        Exit Function
                    Else
                        FNum(F0) = FNum(F0) + 1
                        If FCheckF = True Then
                            ' The part of FTable below MMove, plus this block's own uses, gives
                            ' the count A passed to CheckFTable. A nonzero code from it is
                            ' returned unchanged. Both read the block's first hour H.
                            F = FTable(F0, D, H) Mod MMove + FNum(F0)
                            F = CheckFTable(F0, E, D, H, F)
                            If F > 0 Then
                                CheckDown = F
                                EF = F0
                                ED = D
                                EH = H
                                Exit Function
                            End If
                            If BunruiF = True And E > 0 Then
                                ' Category 3 requires the whole day to pass CheckBlockDown.
                                ' Category 4 tests only the half of the day containing H: hours up
                                ' to LunchP, or from LunchP+1 to the day's end. A failure gives
                                ' code 30.
                                Select Case BunruiP(F0)
                                    Case 3
                                        If CheckBlockDown(F0, E, D, 1, DayHour(D)) = False Then
                                            CheckDown = 30
                                            EF = F0
                                            ED = D
                                            EH = H
                                            Exit Function
                                        End If
                                    Case 4
                                        If H <= LunchP Then
                                            If CheckBlockDown(F0, E, D, 1, LunchP) = False Then
                                                CheckDown = 30
                                                EF = F0
                                                ED = D
                                                EH = H
                                                Exit Function
                                            End If
                                        Else
                                            If CheckBlockDown(F0, E, D, LunchP + 1, DayHour(D)) = False Then
                                                CheckDown = 30
                                                EF = F0
                                                ED = D
                                                EH = H
                                                Exit Function
                                            End If
                                        End If
                                End Select
                            End If
                        End If
                    End If
                End If
            Next K
                
        Next H1
			
			
        ' Code 7 means a teacher entry (DAC > 0) would break the consecutive-hours limit checked
        ' by CheckTDCont.
        If TDContF = True Then
            For K = 0 To T1
                If DAC(J + K) > 0 Then
                    T = DAT(J + K)
                    If CheckTDCont(L, T, D, H) = False Then
                        CheckDown = 7
                        ET = T
                        ED = D
                        Exit Function
                    End If
                End If
            Next K
        End If

        If SameSF = True Then
            ' A negative result means there is no per-subject limit, so the global SameSN is
            ' compared with the NCS counts. Otherwise, for each class, the hours on day D holding
            ' an entry with the same GetS value are counted, and reaching SameSN1 gives code 35.
            SameSN1 = GetSameSN(J)
            If SameSN1 < 0 Then
                For K = 0 To T1
                    S = DDS(J + K)
					
                    For E = DSC1(J + K) To DSC2(J + K)
                        V = GC(E)
                        If NCS(V, S, D) >= SameSN Then
                            CheckDown = 1
                            ED = D
                            Exit Function
                        End If
                    Next E
                Next K
            Else
                F = GetS(J)
                If F > 0 Then
                    For V = DBC1(J) To DBC2(J)
                        T = GC(V)
                        S = 0
                        For H1 = 1 To DayHour(D)
                            E = CTable(T, D, H1)
                            If E > 0 Then
                                ' E Mod 10000 takes the entry index from the class table value.
                                V1 = GetS(E Mod 10000)
                                If V1 = F Then
                                    S = S + 1
                                End If
                            End If
                        Next H1
						
                        If S >= SameSN1 Then
                            CheckDown = 35
                            Exit Function
                        End If
                    Next V
                End If
            End If
        End If

        ' Code 20 means an NCK count for the entry's DDK value and class has already reached
        ' SameKN on this day.
        If SameKF = True Then
            For K = 0 To T1
                S = DDK(J + K)
                    
                For E = DKC1(J + K) To DKC2(J + K)
                    T = GC(E)
                    If NCK(T, S, D) >= SameKN Then
                        CheckDown = 20
                        ED = D
                        Exit Function
                    End If
                Next E
            Next K
        End If
            
        If SepaSF = True Then
            SepaSN1 = GetSepaSN(J)
            If SepaSN1 < 0 Then
                ' The window after the block holds min(SepaSN, hours left after H+L). For example,
                ' with DayHour 6, H = 2, L = 1 and SepaSN 2, it covers hours 4 and 5, and the
                ' window before covers min(2, H-1) = 1 hour, hour 1.
                V1 = DayHour(D) - H - L
                If SepaSN < V1 Then V1 = SepaSN
                T = D
                For H1 = H + L + 1 To H + L + V1
                    For V = DBC1(J) To DBC2(J)
                        E = CTable(GC(V), T, H1)
                        If E > 0 Then
                            ' F is the neighbouring block's first entry. Code 26 is returned when
                            ' one of our entries and one of its entries have the same nonzero DDS
                            ' value and share a class.
                            F = E Mod 10000
                            For K = 0 To T1
                                L1 = J + K
                                If DDS(L1) > 0 Then
                                    For K2 = 0 To DBQ(F)
                                        L2 = F + K2
                                        If DDS(L1) = DDS(L2) Then
                                            ' E is reused as the inner loop variable here. This is
                                            ' harmless because it is reassigned at the next V.
                                            For E = DSC1(L1) To DSC2(L1)
                                                For H2 = DSC1(L2) To DSC2(L2)
                                                    If GC(E) = GC(H2) Then
                                                        CheckDown = 26
                                                        Exit Function
                                                    End If
                                                Next H2
                                            Next E
                                        End If
                                    Next K2
                                End If
                            Next K
                        End If
                    Next V
						
                Next H1
                    
                ' The same test is repeated for the window before the block, counting down from
                ' H-1.
                V1 = H - 1
                If SepaSN < V1 Then V1 = SepaSN
                T = D
                For H1 = H - 1 To H - V1 Step -1
                    For V = DBC1(J) To DBC2(J)
                        E = CTable(GC(V), T, H1)
                        If E > 0 Then
                            F = E Mod 10000
                            For K = 0 To T1
                                L1 = J + K
                                If DDS(L1) > 0 Then
                                    For K2 = 0 To DBQ(F)
                                        L2 = F + K2
                                        If DDS(L1) = DDS(L2) Then
                                            For E = DSC1(L1) To DSC2(L1)
                                                For H2 = DSC1(L2) To DSC2(L2)
                                                    If GC(E) = GC(H2) Then
                                                        CheckDown = 26
                                                        Exit Function
                                                    End If
                                                Next H2
                                            Next E
                                        End If
                                    Next K2
                                End If
                            Next K
                        End If
                    Next V
                Next H1
            Else
                ' With a per-subject separation, any class slot within SepaSN1 hours on either
                ' side whose entry has the same GetS value gives code 36.
                F = GetS(J)
                If F > 0 Then
                    V1 = DayHour(D) - H - L
                    If SepaSN1 < V1 Then V1 = SepaSN1
                    T = D
                    For H1 = H + L + 1 To H + L + V1
                        For V = DBC1(J) To DBC2(J)
                            E = CTable(GC(V), T, H1)
                            If E > 0 Then
                                S = GetS(E Mod 10000)
                                If S = F Then
                                    CheckDown = 36
                                    Exit Function
                                End If
                            End If
                        Next V
                    Next H1
                        
                    V1 = H - 1
                    If SepaSN1 < V1 Then V1 = SepaSN1
                    T = D
                    For H1 = H - 1 To H - V1 Step -1
                        For V = DBC1(J) To DBC2(J)
                            E = CTable(GC(V), T, H1)
                            If E > 0 Then
                                S = GetS(E Mod 10000)
                                If S = F Then
                                    CheckDown = 36
                                    Exit Function
                                End If
                            End If
                        Next V
                    Next H1
                End If
            End If
        End If
		
        ' Same window test as the SepaSF branch above, using DDK, the DKC ranges and SepaKN. A
        ' match gives code 25.
        If SepaKF = True Then
            V1 = DayHour(D) - H - L
            If SepaKN < V1 Then V1 = SepaKN
            T = D
            For H1 = H + L + 1 To H + L + V1
                For V = DBC1(J) To DBC2(J)
                    E = CTable(GC(V), T, H1)
                    If E > 0 Then
                        F = E Mod 10000
                        For K = 0 To T1
                            L1 = J + K
                            If DDK(L1) > 0 Then
                                For K2 = 0 To DBQ(F)
                                    L2 = F + K2
                                    If DDK(L1) = DDK(L2) Then
                                        For E = DKC1(L1) To DKC2(L1)
                                            For H2 = DKC1(L2) To DKC2(L2)
                                                If GC(E) = GC(H2) Then
                                                    CheckDown = 25
                                                    Exit Function
                                                End If
                                            Next H2
                                        Next E
                                    End If
                                Next K2
                            End If
                        Next K
                    End If
                Next V
            Next H1

            V1 = H - 1
            If SepaKN < V1 Then V1 = SepaKN
            T = D
            For H1 = H - 1 To H - V1 Step -1
                For V = DBC1(J) To DBC2(J)
                    E = CTable(GC(V), T, H1)
                    If E > 0 Then
                        F = E Mod 10000
                        For K = 0 To T1
                            L1 = J + K
                            If DDK(L1) > 0 Then
                                For K2 = 0 To DBQ(F)
                                    L2 = F + K2
                                    If DDK(L1) = DDK(L2) Then
                                        For E = DKC1(L1) To DKC2(L1)
                                            For H2 = DKC1(L2) To DKC2(L2)
                                                If GC(E) = GC(H2) Then
                                                    CheckDown = 25
                                                    Exit Function
                                                End If
                                            Next H2
                                        Next E
                                    End If
                                Next K2
                            End If
                        Next K
                    End If
                Next V
            Next H1

        End If
		
        If CPContF = True Then
            F = GetS(J)
            If F > 0 Then
                For V = DBC1(J) To DBC2(J)
                    T = GC(V)
                    ' The hour before is not checked when the block starts at hour 1 or right
                    ' after lunch. If the pair (previous GetS, this GetS) appears among DS1/DS2
                    ' entries 1 to NLX, the result is code 18.
                    If H <> 1 And H <> LunchP + 1 Then
                        E = CTable(T, D, H - 1)
                        If E > 0 Then
                            S = GetS(E Mod 10000)
                            For K2 = 1 To NLX
                                If S = DS1(K2) And F = DS2(K2) Then
                                    CheckDown = 18
                                    Exit Function
                                End If
                            Next K2
                        End If
                    End If
                        
                    ' The hour after is not checked when the block ends at NHour or at LunchP. A
                    ' match of the pair (this, next) gives code 19.
                    If H + L <> NHour And H + L <> LunchP Then
                        E = CTable(T, D, H + L + 1)
                        If E > 0 Then
                            S = GetS(E Mod 10000)
                            For K2 = 1 To NLX
                                If F = DS1(K2) And S = DS2(K2) Then
                                    CheckDown = 19
                                    Exit Function
                                End If
                            Next K2
                        End If
                    End If
                Next V
            End If
        End If

        ' Moves to the next linked block: past this block's T1+1 entries and its L+1 hours.
        J = J + 1 + T1
        H = H + 1 + L
    Next K1
	
	CheckDown = 0

    ' Linked items get a further check by CheckLinkTD from the original hour, and its result
    ' replaces the 0.
    If DLN(I) > 0 Then CheckDown = CheckLinkTD(I, D, H0)
	
End Function


    ''' <summary>
    ''' Returns whether teacher T's run of consecutive busy hours on day D stays within limits once
    ''' a block of V+1 hours is added at H. The run extends both ways while GetV1 of the TTable
    ''' value is positive, and H1 and H2 return its first and last hour.
    ''' </summary>
    Private Function CheckTDCont(ByVal V As Integer, ByVal T As Integer, ByVal D As Integer, ByVal H As Integer, Optional ByRef H1 As Integer = 0, Optional ByRef H2 As Integer = 0) As Boolean
	
	Dim CC As Integer
	Dim K As Integer
	Dim TDC As Integer
	Dim V1 As Integer
	
	TDC = GetTDCont(T, D)
	
	CC = V + 1
	H1 = H
	H2 = H + V
	
	For K = H - 1 To 1 Step - 1
		V1 = TTable(T, D, K)
		If GetV1(V1) > 0 Then
			CC = CC + 1
			H1 = K
		Else
			Exit For
		End If
	Next K
	
	For K = H + V + 1 To DayHour(D)
		V1 = TTable(T, D, K)
		If GetV1(V1) > 0 Then
			CC = CC + 1
            H2 = K
        Else
            Exit For
        End If
	Next K

    ' The run is within the daily limit TDC.
    If CC <= TDC Then
        CheckTDCont = True
        Exit Function
    End If

    ' No neighbouring hours joined the block, so the block alone is accepted even when it is
    ' longer than TDC.
    If CC = V + 1 Then
        CheckTDCont = True
        Exit Function
    End If
	
    ' The extra allowance applies only to a run spanning lunch. Each side must stay within TDC and
    ' the total within TDC + V1. For example, with TDC 2, V1 1 and LunchP 4, hours 3 to 5 pass (2,
    ' 1, total 3), while hours 3 to 6 fail (total 4).
    V1 = GetTDContPlus(T, D)
    If V1 > 0 Then
        If H2 <= LunchP Or H1 > LunchP Then
            CheckTDCont = False
        ElseIf LunchP - H1 + 1 > TDC Then
            CheckTDCont = False
        ElseIf H2 - LunchP > TDC Then
            CheckTDCont = False
        ElseIf H2 - H1 + 1 > TDC + V1 Then
            CheckTDCont = False
        Else
            CheckTDCont = True
        End If
    Else
        CheckTDCont = False
    End If
	
End Function
	
''' <summary>
''' Applies the same limit and lunch rule as CheckTDCont to a known run of NCont hours ending at H2,
''' without the exemption for a lone block.
''' </summary>
Private Function CheckTDContJust(ByVal T As Integer, ByVal D As Integer, ByVal H2 As Integer, ByVal NCont As Integer) As Boolean
	
    Dim A0 As Integer
    Dim H1 As Integer
	
    Dim TDC As Integer

    TDC = GetTDCont(T, D)
	
    If NCont <= TDC Then
        CheckTDContJust = True
        Exit Function
    End If
	
    A0 = GetTDContPlus(T, D)
    If A0 > 0 Then
        ' Example: H2 = 5 and NCont = 3 give a run starting at H1 = 3.
        H1 = H2 - NCont + 1
        
        If H2 <= LunchP Or H1 > LunchP Then
            CheckTDContJust = False
        ElseIf LunchP - H1 + 1 > TDC Then
            CheckTDContJust = False
        ElseIf H2 - LunchP > TDC Then
            CheckTDContJust = False
        ElseIf H2 - H1 + 1 > TDC + A0 Then
            CheckTDContJust = False
        Else
            CheckTDContJust = True
        End If
    Else
        CheckTDContJust = False
    End If
	
End Function
	
    ''' <summary>
    ''' Column 0 of SPara gives the per-subject limit for a single-entry block (keyed by DAS).
    ''' Column 0 of BPara gives it for a multi-entry block (keyed by DBS). Off returns -1, which
    ''' sends CheckDown to the global rule.
    ''' </summary>
    Private Function GetSameSN(ByVal J As Integer) As Integer

        If SParaF = True Then
            If DBQ(J) = 0 Then
                GetSameSN = SPara(DAS(J), 0)
            Else
                GetSameSN = BPara(DBS(J), 0)
            End If
        Else
            GetSameSN = -1
        End If

    End Function

    ''' <summary>
    ''' Same lookup as GetSameSN, but reading column 1, the separation distance.
    ''' </summary>
    Private Function GetSepaSN(ByVal J As Integer) As Integer

        If SParaF = True Then
            If DBQ(J) = 0 Then
                GetSepaSN = SPara(DAS(J), 1)
            Else
                GetSepaSN = BPara(DBS(J), 1)
            End If
        Else
            GetSepaSN = -1
        End If

    End Function

	
    ''' <summary>
    ''' A is the facility's use count including this placement. The result is 0 when allowed, or
    ''' code 11, 29, 17 or 12.
    ''' </summary>
    Private Function CheckFTable(ByVal F As Integer, ByVal E As Integer, ByVal D As Integer, ByVal H As Integer, ByVal A As Integer) As Integer

        If KyoyouF = True Then
            If A > FKyoyou(F) Then
                CheckFTable = 11
                Exit Function
            End If
        Else
            ' Without per-facility limits the count is capped at MMove-1, so it still fits in the
            ' Mod MMove part of FTable.
            If A > MMove - 1 Then
                CheckFTable = 29
                Exit Function
            End If
        End If

        If KibouF = True Then
            ' The FTable value divided by MMove is the wanted limit compared here.
            If A > FTable(F, D, H) \ MMove Then
                CheckFTable = 17
                Exit Function
            End If
        End If

        If BunruiF = True Then
            If E > 0 Then
                ' ETable holds bit flags for each facility, day and hour. Category 1 fails (code
                ' 12) when any bit of EFull(E) is set, and category 2 when any bit of EEmpty(E) is
                ' set.
                Select Case BunruiP(F)
                    Case 1
                        If (ETable(F, D, H) And EFull(E)) > 0 Then
                            CheckFTable = 12
                            Exit Function
                        End If

                    Case 2
                        If (ETable(F, D, H) And EEmpty(E)) > 0 Then
                            CheckFTable = 12
                            Exit Function
                        End If
                End Select
            End If
        End If

        CheckFTable = 0
	
    End Function
	
	
    ''' <summary>
    ''' Returns False as soon as any hour from HS to HE has a bit of EEmpty(E) set in ETable, and
    ''' True otherwise, including when HS &gt; HE.
    ''' </summary>
    Private Function CheckBlockDown(ByVal F As Integer, ByVal E As Integer, ByVal D As Integer, ByVal HS As Integer, ByVal HE As Integer) As Boolean
	    
        Dim J As Integer
	
        For J = HS To HE 
            If (ETable(F, D, J) And EEmpty(E)) > 0 Then
                CheckBlockDown = False
                Exit Function
            End If
        Next J
	
        CheckBlockDown = True
	
    End Function
End Module
