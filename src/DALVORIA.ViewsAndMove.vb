' Draws the day-by-hour timetable grid and a three-row column band, maps mouse pixels back to
' day/hour or column cells, and clamps cursor steps to the grid. MoveT, reached directly or
' through MoveC, lifts a koma with PullUp, tries ExeMove for each parameter set, and on success
' hands the record arrays RI, RD, RH, RG and RP to MakeSure. MakeSure works out which teachers,
' classes and F entries changed and has SetMovedT, SetMovedC and SetMovedF fill the MovedF and
' TableB highlight arrays for the open forms. It then either serializes the records to SetDoM or
' undoes them through RestoreTTM and PushDown, keeping SureF True throughout.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module DALVORIA

	''' <summary>
	''' Closes all five modify forms, then reopens only FormModifyC and FormModifyT, so the other
	''' three stay closed afterwards.
	''' </summary>
	Public Sub RefreshJigen()
		FormModifyMT.Close()
		FormModifyMC.Close()
		FormModifyF.Close()
        FormModifyC.Close()
        FormModifyT.Close()
        FormModifyC.Show()
		FormModifyT.Show()
	End Sub
	
	''' <summary>
	''' Layout in character cells: a 3-column hour header, a 2-row date header, then KomaL columns
	''' per day from DayTop to DayBottom and KomaH rows per hour. The KomaL parameter hides any
	''' module-level value of that name here.
	''' </summary>
	Public Sub DrawFrame(ByVal KomaL As Integer, ByVal KomaH As Integer)
		Dim Color As Integer
		Dim i, j, L1, H1, X1, Y1, X2, Y2, YT, XL, XT, YH As Integer
		Dim DrawPen As System.Drawing.Pen
		
        DrawPen = New System.Drawing.Pen(ColorTranslator.FromOle(LineColor))
        X1 = LineLeft
        Y1 = LineTop
        ' Example: DayTop 1, DayBottom 5, KomaL 4 gives 3 + 4 * 5 = 23 character widths.
        L1 = (3 + KomaL * (DayBottom - DayTop + 1)) * CharWidth
        H1 = (2 + KomaH * NHour) * CharHeight
        X2 = X1 + L1
        Y2 = Y1 + H1
        GraphicsA.DrawRectangle(DrawPen, X1, Y1, L1, H1)
        XL = X1
		XL = X1 + 3 * CharWidth
		' One vertical line per day, the first at the edge of the hour header; the rectangle
		' supplies the right border.
		For i = DayTop To DayBottom
            GraphicsA.DrawLine(DrawPen, XL, Y1, XL, Y2)
			XL = XL + KomaL * CharWidth
		Next i
		YH = Y1 + 2 * CharHeight
        For j = 1 To NHour
            GraphicsA.DrawLine(DrawPen, X1, YH, X2, YH)
			YH = YH + KomaH * CharHeight
		Next j
		DrawPen.Dispose()
		XT = 4
		For i = DayTop To DayBottom
			Color = TitleColor
            ' When a date range is active, days outside ParaDateS..ParaDateE get gray titles
            ' instead of TitleColor.
            If ParaDateF Then
                If i < ParaDateS Or i > ParaDateE Then
                    Color = RGB(128, 128, 128)
                End If
            End If
            ' Row 0 holds the date and row 1 the weekday name, starting at column 4, one cell past
            ' the hour header.
            PrintD(XT, 0, Color, DT(i))
            PrintD(XT, 1, Color, DayName(DW(i)))
			XT = XT + KomaL
		Next i

		YT = 2
		For j = 1 To NHour
			PrintD(1, YT, TitleColor, HourName(j))
			YT = YT + KomaH
		Next j
	End Sub
	
	''' <summary>
	''' Draws one band of UpKomaCols columns using the module-level KomaL, behind a 7-character
	''' header; CheckPosK and GetPosK use the same geometry.
	''' </summary>
	Public Sub DrawFrameK()
		Dim i, H1, L1, X1, Y1, X2, Y2, XL As Integer
        Dim DrawPen As System.Drawing.Pen
        DrawPen = New System.Drawing.Pen(System.Drawing.ColorTranslator.FromOle(LineColor))
		X1 = LineLeft
		Y1 = LineTop
		L1 = (7 + KomaL * UpKomaCols) * CharWidth
		H1 = 3 * CharHeight
        Y2 = Y1 + H1
        GraphicsA.DrawRectangle(DrawPen, X1, Y1, L1, H1)
        XL = X1 + 7 * CharWidth
        For i = 1 To UpKomaCols
            GraphicsA.DrawLine(DrawPen, XL, Y1, XL, Y2)
			XL = XL + KomaL * CharWidth
		Next i
		DrawPen.Dispose()
	End Sub
	
	''' <summary>
	''' Converts a pixel position to day D and hour H. D is 0 left of the day columns or past
	''' DayBottom; H is 0 in the date header, where D is still reported; both are 0 above the frame
	''' or below hour NHour.
	''' </summary>
	Public Sub GetPos(ByVal X As Integer, ByVal Y As Integer, ByRef D As Integer, ByRef H As Integer)
		Dim X1, Y1 As Integer
		X1 = X - LineLeft - CharWidth * 3
		Y1 = Y - LineTop - CharHeight * 2
		' The negative case is handled first because integer division truncates toward zero and
		' would map a point just inside the header to the first day.
		If X1 < 0 Then
			D = 0
		Else
			' Example: CharWidth 8, KomaL 4, LineLeft 10, X 70 gives X1 = 36 and 36 \ 32 = 1, so D
			' = DayTop + 1.
			D = CInt(X1 \ (CharWidth * KomaL)) + DayTop
			If D > DayBottom Then
				D = 0
			End If
		End If
		If Y1 < 0 Then
            If Y1 < -CharHeight * 2 Then
				D = 0
				H = 0
			Else
				H = 0
			End If
		Else
            ' Hours are taken as fixed two-row bands here, independent of the KomaH passed to
            ' DrawFrame.
            H = CInt(Y1 \ (CharHeight * 2)) + 1
            If H > NHour Then
				D = 0
				H = 0
			End If
		End If
	End Sub
	
	''' <summary>
	''' Maps X to a band column offset by KomaA; K1 is 0 over the header, with no upper limit
	''' against UpKomaCols.
	''' </summary>
	Public Sub GetPosK(ByVal X As Integer, ByVal KomaA As Integer, ByRef K1 As Integer)
		Dim X1 As Integer
		X1 = X - LineLeft - CharWidth * 7
		If X1 < 0 Then
			K1 = 0
		Else
            K1 = CInt(X1 \ (CharWidth * KomaL)) + KomaA
		End If
	End Sub
	
	''' <summary>
	''' OkF is True only strictly inside the DrawFrameK rectangle; border pixels count as outside.
	''' </summary>
	Public Sub CheckPosK(ByVal X As Integer, ByVal Y As Integer)
		Dim X1, Y1 As Integer
		X1 = X - LineLeft
		Y1 = Y - LineTop
		If X1 > 0 And X1 < (7 + KomaL * UpKomaCols) * CharWidth And Y1 > 0 And Y1 < 3 * CharHeight Then
			OkF = True
		Else
			OkF = False
		End If
	End Sub
	
	''' <summary>
	''' The four cursor steps clamp H to 1..NHour and D to DayTop..DayBottom, leaving the value
	''' unchanged at an edge.
	''' </summary>
	Public Sub PDown(ByRef D As Integer, ByRef H As Integer)
		If H < NHour Then
			H = H + 1
		End If
	End Sub
	
	Public Sub PUp(ByRef D As Integer, ByRef H As Integer)
		If H > 1 Then
			H = H - 1
		End If
	End Sub
	
	Public Sub PRight(ByRef D As Integer, ByRef H As Integer)
		If D < DayBottom Then
			D = D + 1
		End If
	End Sub
	
	Public Sub PLeft(ByRef D As Integer, ByRef H As Integer)
		If D > DayTop Then
			D = D - 1
		End If
	End Sub
	
	''' <summary>
	''' ModifyNo 1 tells MakeSure to scan from record 0 and to restore the lifted block with
	''' PushDown on rejection.
	''' </summary>
	Public Sub MoveT(ByVal T As Integer, ByVal D1 As Integer, ByVal H1 As Integer, ByVal D2 As Integer, ByVal H2 As Integer)
		Dim T1, K, H0, HT, G, J, L As Integer
		ModifyNo = 1
        DrawPosF = False
        OkF = False
		H0 = H1
		K = TTable(T, D1, H0)
		J = GetI(K)
		' HT is the top hour of the clicked block, so a block spanning several hours is checked
		' and moved as a whole.
		HT = FindTop(J, T, D1, H0)
		If CheckKomaKan(J, D1, HT) Then
            MsgOkE("監督が付いているため、移動できません。")
        Else
            G = GetJ(K)
            If D2 = D1 Then
                T1 = DBH(G)
                ' On the same day, a target span H2..H2+T1 covering H1 is refused. Example: T1 1,
                ' H1 3, H2 2 gives 2 <= 3 and 3 >= 3.
                If H2 <= H1 And H2 + T1 >= H1 Then
                    OutMess(GetError(28) & "ため、移動できません。")
                    Exit Sub
                End If
            End If
			J = GetI(K)
			H1 = FindTop(J, T, D1, H0)
			' Shifts the target by the clicked cell's offset from the block top. Example: clicked
			' H0 4, top H1 3, target 5 becomes 4.
			H2 = H2 + H1 - H0
			If H2 < 1 Then
				OutMess(GetError(27) & "ため、移動できません。")
			Else
				' RD(0), RH(0) and RG(0) keep the old day, top hour and K \ 10000 so PushDown can
				' put the block back; the -1 marker is reset to 0 on success.
				PullUp(J, D1, H1)
				RD(0) = D1
				RH(0) = H1
				RG(0) = CInt(K \ 10000)
				TTable(T, D1, H0) = -1
				TitleA = "移動"
				GetUseParaModify()
                FormExe.btnPassKoma.Text = ""
                FormExe.Show()
                FormExe.DisplayKomaModify(J)
				' Parameter sets are tried in turn; PX 0, -2 or -3 ends the loop, any other value
				' moves on to the next set.
				For L = 1 To UseParaN
					ParaP = UseParaP(L)
					GetPara(ParaP)
					DispParaNo(UseParaNo(L))
					ExeMove(J, D2, H2)
					If PX = 0 Or PX = -2 Or PX = -3 Then
                        Exit For
					End If
				Next L
				FormExe.Close()
				' PX 0 means the block was placed, so MakeSure asks for confirmation; otherwise
				' the block returns and a positive PX selects the error text.
				If PX = 0 Then
					TTable(T, D1, H0) = 0
					MessResult(1)
					MakeSure(KN, 0)
				Else
					PushDown(RI(0), RD(0), RH(0), RG(0))
					If PX > 0 Then
						OutMess(GetError(PX) & "ため、移動できません。")
					End If
				End If
			End If
		End If
	End Sub
	
	''' <summary>
	''' CTable's value mod 10000 is an entry index, and DAT maps it to the teacher whose table MoveT
	''' works on. Example: 30125 gives entry 125.
	''' </summary>
	Public Sub MoveC(ByVal C As Integer, ByVal D1 As Integer, ByVal H1 As Integer, ByVal D2 As Integer, ByVal H2 As Integer)
		Dim T1 As Integer
		Dim D As Integer
		
		T1 = CTable(C, D1, H1)
        D = T1 Mod 10000
		Call MoveT(DAT(D), D1, H1, D2, H2)
	End Sub
	
	''' <summary>
	''' CFlag has 101 slots, so KN must stay at or below 100.
	''' </summary>
	Private Sub MakeSure(ByVal KN As Integer, ByVal FreeP As Integer)
		Dim L, J, I, P, O, Q, N, L1, S As Integer
		Dim MS As String
		Dim CFlag(100) As Integer
		Const C0 As Integer = 100
		Const F0 As Integer = 200
		Dim TF(F0), CF() As Integer
        Dim FF() As Integer
		ReDim CF(C0)
		ReDim FF(C0)
		SureF = True
		S = ModifyNo - 1
		' A placement record repeating the koma, day and hour of an earlier record from index 1 is
		' flagged with it, and both are left out of the changed lists.
		For I = S To KN
            If RP(I) >= 0 Then
                For J = 1 To I - 1
                    If RI(I) = RI(J) Then
                        If RD(I) = RD(J) And RH(I) = RH(J) Then
                            CFlag(I) = 1
                            CFlag(J) = 1
                            Exit For
                        End If
                    End If
                Next J
            End If
        Next I
        MovedKomaN = 0
        BeforeN = 0
        ' Unflagged records with RP >= 0 are new placements, listed in MovedKomaP; those with RP <
        ' 0 are old positions, listed in BeforeP.
        For L = S To KN
            If CFlag(L) = 0 Then
                If RP(L) >= 0 Then
                    MovedKomaN = MovedKomaN + 1
                    MovedKomaP(MovedKomaN) = L
                    N = RI(L)
                    ' Walks DLN + 1 segments of DBQ + 1 consecutive entries each, so N jumps by P
                    ' + 1. Teacher numbers index TF up to 200, class and F numbers index CF and FF
                    ' up to 100.
                    For L1 = 0 To DLN(N)
                        P = DBQ(N)
                        For J = 0 To P
                            TF(DAT(N + J)) = 1
                            FF(DAF(N + J)) = 1
                        Next J
                        For I = DBC1(N) To DBC2(N)
                            CF(GC(I)) = 1
                        Next I
                        N = N + P + 1
                    Next L1
                Else
                    BeforeN = BeforeN + 1
                    BeforeP(BeforeN) = L
                End If
            End If
        Next L
		
        NMoved = 0
        For I = 1 To NT
            O = TNo(I)
            If TF(O) = 1 Then
                NMoved = NMoved + 1
                MovedW(NMoved) = 1
                MovedP(NMoved) = O
            End If
        Next I
        For I = 1 To NC
            P = CNo(I)
            If CF(P) = 1 Then
                NMoved = NMoved + 1
                MovedW(NMoved) = 2
                MovedP(NMoved) = P
            End If
        Next I
        For I = 1 To NF
            Q = FNo(I)
            If FF(Q) = 1 Then
                NMoved = NMoved + 1
                MovedW(NMoved) = 3
                MovedP(NMoved) = Q
            End If
        Next I

        ' Highlights the scrolled teacher in table mode 1, otherwise the moved koma's teacher; if
        ' another teacher is shown, the combo selection is changed instead of redrawing.
        If FormModifyT.LoadF Then
            I = FormModifyT.VScroll1.Value
            If TableNo = 1 Then
                O = TNo(I)
            Else
                O = DAT(RI(0))
            End If
            Call SetMovedT(O)
            If I = TP(O) Then
                FormModifyT.DisplayTable(O)
                FormModifyT.SetUpKoma(O)
            Else
                FormModifyT.Combo1.SelectedIndex = TP(O) - 1
            End If
        End If

        If FormModifyC.LoadF Then
            I = FormModifyC.VScroll1.Value
            If TableNo = 2 Then
                P = CNo(I)
            Else
                ' Falls back to the scrolled class when the koma's first class entry is 0.
                P = GC(DBC1(RI(0)))
                If P = 0 Then P = CNo(I)
            End If
            Call SetMovedC(P)
            If I = CP(P) Then
                FormModifyC.DisplayTable(P)
                FormModifyC.SetUpKoma(P)
            Else
                FormModifyC.Combo1.SelectedIndex = CP(P) - 1
            End If
        End If

        If FormModifyF.LoadF Then
            I = FormModifyF.VScroll1.Value
            Q = FNo(I)
            Call SetMovedF(Q)
            If I = FP(Q) Then
                FormModifyF.DisplayTable(Q)
            Else
                FormModifyF.Combo1.SelectedIndex = FP(Q) - 1
            End If
        End If

        If FormUpKoma.LoadF Then
            FormUpKoma.SetData()
        End If

        ' FormSure sets OkF. On confirmation the count, FreeP for ModifyNo 2, and five integers
        ' per record are joined with MarkedW and passed to SetDoM.
        FormSure.ShowDialog()
        If OkF Then
            MS = SetInt(KN)
            If ModifyNo = 2 Then
                MS = MS + SetInt(FreeP)
            End If
            For I = 0 To KN
                MS = MS + SetInt3(RI(I), RD(I), RH(I)) + SetInt(RG(I)) + SetInt(RP(I))
            Next I
            SetDoM(ModifyNo, MS + MarkedW)
        Else
            ' Rejection undoes the records, then restores the lifted koma: PushDown for ModifyNo
            ' 1, or reinsertion of RI(0) into UpKoma at FreeP, shifting later entries up one slot.
            RestoreTTM(KN)
            If ModifyNo = 1 Then
                PushDown(RI(0), RD(0), RH(0), RG(0))
            Else
                For I = NUpKoma To FreeP Step -1
                    UpKoma(I + 1) = UpKoma(I)
                Next I
                UpKoma(FreeP) = RI(0)
                NUpKoma = NUpKoma + 1
            End If
        End If

        ' With the highlights cleared, the second refresh redraws the open forms without marks,
        ' reusing the O, P and Q chosen above.
        System.Array.Clear(MovedF, 0, MovedF.Length)
        System.Array.Clear(TableB, 0, TableB.Length)

        If FormModifyT.LoadF Then
            If FormModifyT.VScroll1.Value = TP(O) Then
                FormModifyT.DisplayTable(O)
                FormModifyT.SetUpKoma(O)
            Else
                FormModifyT.Combo1.SelectedIndex = TP(O) - 1
            End If
        End If

        If FormModifyC.LoadF Then
            If FormModifyC.VScroll1.Value = CP(P) Then
                FormModifyC.DisplayTable(P)
                FormModifyC.SetUpKoma(P)
            Else
                FormModifyC.Combo1.SelectedIndex = CP(P) - 1
            End If
        End If

        If FormModifyF.LoadF Then
            If FormModifyF.VScroll1.Value = FP(Q) Then
                FormModifyF.DisplayTable(Q)
            Else
                FormModifyF.Combo1.SelectedIndex = FP(Q) - 1
            End If
        End If

        If FormModifyMT.LoadF Then
            Call FormModifyMT.DisplayTable()
            Call FormModifyMT.SetUpKoma()
        End If

        If FormModifyMC.LoadF Then
            Call FormModifyMC.DisplayTable()
            Call FormModifyMC.SetUpKoma()
        End If

        If FormUpKoma.LoadF Then
            FormUpKoma.SetData()
        End If
        SureF = False

    End Sub

    ''' <summary>
    ''' Walks records from K downward. A record with RP &gt;= 0 is pulled off and the record its RP
    ''' points to is set to -2, so it is pushed back when reached; a negative RP at record 0 stops
    ''' the loop.
    ''' </summary>
    Private Sub RestoreTTM(ByVal K As Integer)
		Do 
			If RP(K) < 0 Then
				If K > 0 Then
					PushDown(RI(K), RD(K), RH(K), RG(K))
					K = K - 1
				Else
					Exit Do
				End If
			ElseIf K < 0 Then 
				Exit Do
			Else
				PullUp(RI(K), RD(K), RH(K))
				RP(RP(K)) = -2
				K = K - 1
			End If
		Loop 
	End Sub
	
	''' <summary>
	''' MovedF marks the hours of new placements that appear in teacher T's table; TableB receives
	''' T's entry indices at the old positions.
	''' </summary>
	Public Sub SetMovedT(ByVal T As Integer)
		Dim i, f, d, j, L, Q, P, R, K, N, U, M As Integer
		
        System.Array.Clear(MovedF, 0, MovedF.Length)
        System.Array.Clear(TableB, 0, TableB.Length)

        For i = 1 To MovedKomaN
            j = MovedKomaP(i)
            P = RI(j)
            f = RD(j)
            d = RH(j)
            R = P
            For N = 0 To DLN(P)
                K = TTable(T, f, d) Mod 10000
                U = DBQ(R)
                M = DBH(R)
                ' Example: R 50, U 1, M 1, d 3 marks hours 3 and 4 when the cell holds entry 50 or
                ' 51; the next segment starts at R 52, hour 5.
                If R <= K And K <= R + U Then
                    For L = 0 To M
                        MovedF(f, d + L) = 1
                    Next L
                End If
                R = R + U + 1
                d = d + M + 1
            Next N
        Next i

        For i = 1 To BeforeN
            j = BeforeP(i)
            P = RI(j)
            f = RD(j)
            d = RH(j)
            R = P
            For N = 0 To DLN(P)
                U = DBQ(R)
                M = DBH(R)
                For L = 0 To U
                    If T = DAT(R + L) Then
                        For Q = 0 To M
                            TableB(f, d + Q) = R + L
                        Next Q
                    End If
                Next L
                R = R + U + 1
                d = d + M + 1
            Next N
        Next i
    End Sub
	
	''' <summary>
	''' As SetMovedT for class C, but a segment matches only when the cell's index equals its first
	''' entry R, and TableB stays cleared.
	''' </summary>
	Public Sub SetMovedC(ByVal C As Integer)
		Dim i, f, d, j, L, R, P, N, U, M As Integer
		
        System.Array.Clear(MovedF, 0, MovedF.Length)
        System.Array.Clear(TableB, 0, TableB.Length)

        For i = 1 To MovedKomaN
            j = MovedKomaP(i)
            P = RI(j)
            f = RD(j)
            d = RH(j)
            R = P
            For N = 0 To DLN(P)
                U = DBQ(R)
                M = DBH(R)
                If R = CTable(C, f, d) Mod 10000 Then
                    For L = 0 To M
                        MovedF(f, d + L) = 1
                    Next L
                End If
                R = R + U + 1
                d = d + M + 1
            Next N
        Next i
    End Sub
	
	''' <summary>
	''' As SetMovedT for F, matching any segment entry whose DAF equals F without reading a table;
	''' TableB stays cleared.
	''' </summary>
	Public Sub SetMovedF(ByVal F As Integer)
		Dim i, fd, d, j, L, Q, P, R, N, U, M As Integer
		
        System.Array.Clear(MovedF, 0, MovedF.Length)
        System.Array.Clear(TableB, 0, TableB.Length)

        For i = 1 To MovedKomaN
            j = MovedKomaP(i)
            P = RI(j)
            fd = RD(j)
            d = RH(j)
            R = P
            For N = 0 To DLN(P)
                U = DBQ(R)
                M = DBH(R)
                For L = 0 To U
                    If F = DAF(R + L) Then
                        For Q = 0 To M
                            MovedF(fd, d + Q) = 1
                        Next Q
                    End If
                Next L
                R = R + U + 1
                d = d + M + 1
            Next N
        Next i
    End Sub
End Module
