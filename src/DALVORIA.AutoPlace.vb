' Handles status-bar messages, elapsed-time text, a most-recent-first list of child form numbers,
' and locking or unlocking the main menus and open child forms during long operations. It also
' runs two batch jobs. PushKoma takes the pending entries of UpKoma from PA to PB and tries each
' usable parameter set on them through PushB and ExeTry, reading the shared result code PX after
' each call. DoVerify runs JustExe over every T, C and F entry and reports what each check caught.
' AllEnabledOff fills FormF, and AllEnabledOn reads it, so the two must be called as a pair.
Option Strict Off
Option Explicit On
Partial Module DALVORIA

	'   所要時間を文字列にする
	Private Function GetExeTime() As String
		Dim NDays As Long
		Dim NHours, NMinutes, NSeconds As Integer
		
		' The pieces come from the span between SDateTime and EDateTime, and zero or negative
		' pieces are skipped, so 1 day, 0 hours, 5 minutes and 3 seconds gives "(所要時間：1日5分3秒)". If
		' every piece is skipped the text falls back to "0秒".
		With EDateTime.Subtract(SDateTime)
			NDays = .Days
			NHours = .Hours
			NMinutes = .Minutes
			NSeconds = .Seconds
		End With
		
		GetExeTime = ""
		If NDays > 0 Then GetExeTime = GetExeTime & NDays & "日"
		If NHours > 0 Then GetExeTime = GetExeTime & NHours & "時間"
		If NMinutes > 0 Then GetExeTime = GetExeTime & NMinutes & "分"
		If NSeconds > 0 Then GetExeTime = GetExeTime & NSeconds & "秒"
		If Len(GetExeTime) = 0 Then GetExeTime = "0秒"
		
		GetExeTime = "(所要時間：" & GetExeTime & ")"
	End Function
	
	'   SetMess(W)   ステータスバーにメッセージを設定する
	Public Sub SetMess(ByVal W As String)
		FormMain.ToolStripStatusLabel1.Text = W
		' Label 2 is shown together with the message, and ClearMess hides it again.
		FormMain.ToolStripStatusLabel2.Visible = True
	End Sub
	
	'   ClearMess()   ステータスバーのメッセージをクリアする
	Public Sub ClearMess()
		FormMain.ToolStripStatusLabel1.Text = ""
		FormMain.ToolStripStatusLabel2.Visible = False
	End Sub
	
	'   SetFormOrder(FormNo)   フォームの番号を前の方へ移す
	Public Sub SetFormOrder(ByVal FormNo As Integer)
		Dim I As Integer
		
		' FormOrder(1 To MFormOrder) is kept most-recent-first. The matching entry is removed, the
		' entries before it move back one slot, and FormNo goes to slot 1, so {3,1,5} with FormNo
		' 5 becomes {5,3,1}. If FormNo is not in the list, nothing changes.
		I = 1
		Do 
			If FormOrder(I) = FormNo Then
				For J As Integer = I - 1 To 1 Step -1
					FormOrder(J + 1) = FormOrder(J)
				Next 
				FormOrder(1) = FormNo
				Exit Do
			End If
			I = I + 1
		Loop While I <= MFormOrder
	End Sub
	
	'   AllEnabledOff(FormName)   すべてのメニューなどを使用禁止にする
	Public Sub AllEnabledOff(ByVal FormName As String)
		Dim ＦＭ As Object
		Dim FFN As String
		
		With FormMain
			.MenuFile.Enabled = False
			.MenuEdit.Enabled = False
			.MenuView.Enabled = False
			.MenuMain.Enabled = False
			.MenuTool.Enabled = False
			.MenuHelp.Enabled = False
			.Toolbar2.Enabled = False
		End With
		' FormF is rebuilt on every call and AllEnabledOn re-enables exactly what is flagged here.
		' FormMain and the calling form are never flagged. Slots 1 to 7 are the fixed forms, 8 to
		' 10 are FormLabel with LabelNo+7, and 11 and up are FormData with FormNo+10.
		Array.Clear(FormF, 0, FormF.Length)
		For Each ＦＭ In My.Application.OpenForms
			FFN = CType(ＦＭ, Form).Name
			Select Case FFN
				Case "FormMain"
				Case FormName
				Case Else
					Select Case FFN
						Case "FormModifyT"
							FormF(1) = True
						Case "FormModifyC"
							FormF(2) = True
						Case "FormModifyF"
							FormF(3) = True
						Case "FormModifyMT"
							FormF(4) = True
						Case "FormModifyMC"
							FormF(5) = True
						Case "FormUpKoma"
							FormF(6) = True
						Case "FormKomaData"
							FormF(7) = True
						Case "FormLabel"
							FormF(CType(ＦＭ, FormLabel).LabelNo + 7) = True
						Case "FormData"
							FormF(CType(ＦＭ, FormData).FormNo + 10) = True
					End Select
			End Select
		Next 
		For I As Integer = MFormOrder To 1 Step -1
			If FormF(FormOrder(I)) Then
				Select Case FormOrder(I)
					Case 1
						FormModifyT.Enabled = False
					Case 2
						FormModifyC.Enabled = False
					Case 3
						FormModifyF.Enabled = False
					Case 4
						FormModifyMT.Enabled = False
					Case 5
						FormModifyMC.Enabled = False
					Case 6
						FormUpKoma.Enabled = False
					Case 7
						FormKomaData.Enabled = False
					' Cases 1 to 7 are matched first, so this branch only receives the label slots
					' 8 to 10.
					Case Is <= 10
						FormLabelA(FormOrder(I) - 7).Enabled = False
					Case Else
						FormDataA(FormOrder(I) - 10).Enabled = False
				End Select
			End If
		Next I
	End Sub
	
	'   AllEnabledOn()   Enabled を ON に戻す
	Public Sub AllEnabledOn()
		Dim I As Integer
		
		With FormMain
			.MenuFile.Enabled = True
			.MenuEdit.Enabled = True
			.MenuView.Enabled = True
			.MenuMain.Enabled = True
			.MenuTool.Enabled = True
			.MenuHelp.Enabled = True
			.Toolbar2.Enabled = True
		End With
		
		' Scroll bars are refreshed after re-enabling so they redraw in the active state.
		For I = MFormOrder To 1 Step -1
			If FormF(FormOrder(I)) Then
				Select Case FormOrder(I)
					Case 1
						FormModifyT.Enabled = True
						FormModifyT.VScroll1.Refresh()
						FormModifyT.HScroll2.Refresh()
					Case 2
						FormModifyC.Enabled = True
						FormModifyC.VScroll1.Refresh()
						FormModifyC.HScroll2.Refresh()
					Case 3
						FormModifyF.Enabled = True
						FormModifyF.VScroll1.Refresh()
					Case 4
						FormModifyMT.Enabled = True
						FormModifyMT.VScroll1.Refresh()
						FormModifyMT.HScroll1.Refresh()
					Case 5
						FormModifyMC.Enabled = True
						FormModifyMC.VScroll1.Refresh()
						FormModifyMC.HScroll1.Refresh()
					Case 6
						FormUpKoma.Enabled = True
					Case 7
						FormKomaData.Enabled = True
					Case Is <= 10
						FormLabelA(FormOrder(I) - 7).Enabled = True
					Case Else
						FormDataA(FormOrder(I) - 10).Enabled = True
				End Select
			End If
		Next I
	End Sub
	
	'   PushKoma()   コマだんだんのコマを代入する
	Public Sub PushKoma()
		Dim I, IX As Integer
		Dim IP As Integer
		Dim JA As Integer
		Dim F7 As Boolean
		Dim O1, O2 As Integer
		Dim IC(8) As Integer
		Dim MsgI As String
		
		TitleA = "コマ代入"
		
		' With more than one entry in the range, the user chooses whether the first failure stops
		' the run. Cancel returns before anything has been shown or changed.
		If PA < PB Then
			Select Case MsgBox("代入できないコマが出た時点で、コマの代入を中止しますか？", MsgBoxStyle.YesNoCancel, TitleA)
				Case MsgBoxResult.Yes
					F7 = True
				Case MsgBoxResult.No
					F7 = False
				Case Else
					Exit Sub
			End Select
			FormExe.btnPassKoma.Text = "次のコマへ"
		Else
			FormExe.btnPassKoma.Text = ""
		End If
		GetUseParaModify()
		
		FormExe.Show()
		JA = 0
		I = PA
		Do 
			JA = JA + 1
			IX = UpKoma(I)
			FormExe.DisplayKomaModify(IX)
			' The parameter sets are tried in order, and the loop stops on success (PX 0) or on
			' the codes -2 and -3. IP then names the set that was used last.
			For J8 As Integer = 1 To UseParaN
				ParaP = UseParaP(J8)
				GetPara(ParaP)
				IP = UseParaNo(J8)
				DispParaNo(IP)
				PushB(IX)
				If PX = 0 Or PX = -2 Or PX = -3 Then Exit For
			Next 
			If PX = 0 Then
				IC(IP) = IC(IP) + 1
				' 自動代入に成功
				DeleteUpKoma(I)
				If NUpKoma > 0 Then FormUpKoma.DataGridView1.Rows.Remove(FormUpKoma.DataGridView1.Rows(I - 1))
				' 代入できなかった数を一つ減らす
				PB = PB - 1
				MsgI = SetInt(KN) + SetInt(I)
				For J As Integer = 0 To KN
					MsgI = MsgI & SetInt3(RI(J), RD(J), RH(J)) + SetInt(RG(J)) + SetInt(RP(J))
				Next J
				SetDoM(2, MsgI)
			Else
				IC(8) = IC(8) + 1 ' 代入できなかったコマの数を数える
				If PX = -3 Or F7 Then
					MsgI = "中止します。"
					Exit Do
				End If
				I = I + 1
			End If
			If I > PB Then
				MsgI = "終了しました。"
				Exit Do
			End If
		Loop 
		
		FormExe.Close()
		
		DisplayAllTable()
		' JA counts attempts and IC(8) counts failures, so 5 attempts with 2 failures is reported
		' as 3/5.
		O1 = JA - IC(8) ' 割り付けたコマの数
		
		MsgI = MsgI & vbCrLf & "代入率は " & Mid(Str(O1), 2) & "/" & Mid(Str(JA), 2) & " コマでした。"
		' Below 8 only a single set was in use, so only ParaP's tally is shown. Otherwise every
		' used set gets a line.
		If ParaModifyNo < 8 Then
			O2 = ParaP
			MsgI = MsgI & vbCrLf & "    割付条件" & KNum(O2) & "で代入したコマ：" & UInt(IC(O2), 4)
		Else
			For J8 As Integer = 1 To UseParaN
				O2 = UseParaNo(J8)
				MsgI = MsgI & vbCrLf & "    自動割付" & KNum(O2) & "で代入したコマ：" & UInt(IC(O2), 4)
			Next J8
		End If
		
		MsgI = MsgI & vbCrLf & "    代入できなかったコマ：" & UInt(IC(8), 4)
		MsgI = MsgI & vbCrLf & "    " & GetExeTime()
		MsgOkI(MsgI)
	End Sub
	
	'   PushB(I)   Ｂの次の実行部分
	Private Sub PushB(ByVal I As Integer)
		DispExeNo("2   ")
		ExeTry(I)
	End Sub
	
	'   ExeTry(I)   割付可能コマの中の一つのコマ
	Private Sub ExeTry(ByVal I As Integer)
		Dim IX As Integer
		Dim Day, Hour As Integer
		Dim JA, JH, JI As Integer
		Dim JEA(300), JED(300), JEH(300) As Integer
		Dim MaxJ, JS As Integer
		Dim T, S, R As Integer
		
		'   α１
		IX = I
		' Chain entry 0 is the entry being placed. The counters KP, KQ and KR are cleared and KS
		' is set to 1 before any slot is tried.
		KM = KX
		KP = 0
		KQ = 0
		KR = 0
		KS = 1
		
		RI(0) = I
		RG(0) = 0
		DispKM(KM)
		RP(0) = -2
		
		RDD(1) = 0
		
		'   α２
		'   コマが割付可能な日と時間を集める
		JS = 0
		' Each feasible day and hour is recorded together with a weight, the sum of KomaRank over
		' chain entries 1 to KP. BackD after each hour and DUnDo after each day undo the trial, so
		' every candidate is measured from the same state.
		For Day = TryDateS To TryDateE
			
			DUp(I, Day)
			If PX = 0 Then
				For Hour = 1 To DayHour(Day)
					UpAll(I, Day, Hour)
					
					'   MaxJ＝コマが割付可能な時の重み
					If PX = 0 Then
						MaxJ = 0
						For JF As Integer = 1 To KP
							MaxJ = MaxJ + KomaRank(RI(JF))
						Next 
						
						JS = JS + 1
						JEA(JS) = Day
						JED(JS) = Hour
						JEH(JS) = MaxJ
					End If
					
					Call BackD()
				Next Hour
				Call DUnDo()
			End If
		Next Day
		
		' A lazy selection sort. The lowest weight is taken and swapped to the end, then JS
		' shrinks. Weights {4,1,3} yield 1 first, leaving {4,3}.
		While JS > 0
			'   MaxJ の最も小さいものから試す
			JI = 1
			For JF As Integer = 2 To JS
				If JEH(JF) < JEH(JI) Then JI = JF
			Next JF
			
			JA = JEA(JI)
			JH = JED(JI)
			
			Swap(JEH(JI), JEH(JS))
			Swap(JEA(JI), JEA(JS))
			Swap(JED(JI), JED(JS))
			JS = JS - 1
			' The chosen slot is applied again from scratch because its trial was undone. KS=KP+1
			' makes Down1 continue after the entries UpAll recorded.
			I = IX
			KQ = 0
			
			DUp(I, JA)
			UpAll(I, JA, JH)
			
			DispKP("2-", KP)
			KS = KP + 1
			Down1(I, JA, JH)
			
			Search1(I)
			
			If PX = 0 Then
				Exit Sub
			End If
			
			ExeB(I)
			' A result code of 0 or below ends the attempt and is passed back through PX. A
			' positive code undoes everything with BackAll and moves on to the next cheapest slot.
			If PX <= 0 Then Exit Sub
			
			T = 0
			S = 0
			R = 0
			BackAll(T, S, R)
		End While
	End Sub
	
	'   DoVerify()   条件をチェックする
	Public Sub DoVerify()
		Dim I As Integer
		
		JustifyNo = 2 '条件のＩＤに基づき条件指定にする
		ExeNo = 4
		GetUseParaModify()
		ParaP = UseParaP(1)
		FormPara.ShowDialog()
		If Not OkF Then Exit Sub
		
		' FormResult is hidden first, so its visibility after the passes tells whether any check
		' reported something.
		FormResult.Visible = False
		GetPara(ParaP)
		
		SetSBL()
		
		For I = 1 To NT
			JustExe(1, I)
		Next 
		For I = 1 To NC
			JustExe(2, I)
		Next 
		For I = 1 To NF
			JustExe(3, I)
		Next 
		DisplayAllTable()
		
		If FormResult.Visible Then
			FormResult.List1.SelectedIndex = 0
			FormResult.Activate()
		Else
			MsgOkI("すべて条件に合っていました。")
		End If
	End Sub
	
	Public Sub JustExe(ByVal JustP As Integer, ByVal IP As Integer)
		Dim IA, IC, [IF] As Integer
		
		' PX, UA and UB are reset for each entry. IP is a list position that TNo, CNo or FNo turn
		' into the internal index.
		PX = 0
		If FormExe.Visible Then FormExe.DataGridView1.Columns(0).HeaderCell.Value = "実行中の" & MenuLabel(JustP)
		UA = 0 '　 規制回数を数える
		UB = 0 '　 規制コマ数を数える
		
		Select Case JustP
			Case 1
				IA = TNo(IP)
				If FormExe.Visible Then FormExe.DataGridView1.Rows(0).Cells(0).Value = UInt(IP, 3) & ". " & TName(IA)
				JustT(IA)
				DisplayResult(1, IA, TName(IA))
			Case 2
				IC = CNo(IP)
				If FormExe.Visible Then FormExe.DataGridView1.Rows(0).Cells(0).Value = UInt(IP, 3) & ". " & CName(IC)
				JustC(IC)
				DisplayResult(2, IC, CName(IC))
			Case 3
				[IF] = FNo(IP)
				If FormExe.Visible Then FormExe.DataGridView1.Rows(0).Cells(0).Value = UInt(IP, 3) & ". " & FName([IF])
				JustF([IF])
				DisplayResult(3, [IF], FName([IF]))
		End Select
	End Sub
	
	'   JustT(T)   T割り付け
	Private Sub JustT(ByVal T As Integer)
		Dim D, H As Integer
		Dim Dm As Integer
		Dim M As Integer
		Dim EM, TOT As Integer
		Dim J1 As Integer
		Dim MDay As Integer
		
		Try
			
			' Dm is the length of the current run of filled hours. An empty hour resets it, and
			' the first filled hour opens the run at MDay and adds its extra span. For example, an
			' item at hour 2 with span 1 makes Dm 2, and the scan continues at hour 4.
			For D = TryDateS To TryDateE
				Dm = 0
				For H = 1 To NHour
					J1 = TTable(T, D, H)
					If GetV1(J1) = 0 Then
						Dm = 0
					ElseIf Dm = 0 Then
						MDay = H
						EM = GetVTTN(J1)
						Dm = Dm + EM + 1
						H = H + EM
					Else
						Dm = Dm + 1
						If Not CheckTDContJust(T, D, H, Dm) Then
							' When the run breaks the continuity check, Just1 is tried on each
							' slot from the run start until one succeeds. The scan then restarts
							' just past the removed slot with an empty run.
							UA = UA + 1
							For M = MDay To H
								J1 = TTable(T, D, M)
								Just1(T, D, M)
								If PX = 0 Then
									UB = UB + 1
									Dm = 0
									H = M
									GoTo V3
								End If
								If JustifyNo < 3 Then
									M = M + GetVTTN(J1)
								End If
							Next M
V3: 
							MDay = H + 1
						End If
					End If
				Next H
				
				' Column 0 is compared with the daily total from GetTDTot. Slots are removed one
				' at a time until it fits, and each further round adds to UA.
				TOT = GetTDTot(T, D)
				If TTable(T, D, 0) > TOT Then
					UA = UA + 1
					For M = 1 To NHour
						J1 = TTable(T, D, M)
						If GetV1(J1) > 0 Then
							Just1(T, D, M)
							If PX = 0 Then
								UB = UB + 1
								If TTable(T, D, 0) <= TOT Then
									GoTo V4
								Else
									UA = UA + 1
								End If
							End If
							If JustifyNo < 3 Then
								M = M + GetVTTN(J1)
							End If
						End If
					Next M
				End If
V4: 
			Next D
		Catch ex As JustifyException
			
		End Try
	End Sub
	
	Private Function GetVTTN(ByVal M As Integer) As Integer
		' -3 has no extra span. Other values take the extra span from DBH, so a one-hour item
		' returns 0 and the callers skip nothing.
		If M = -3 Then
			Return 0
		Else
			Return DBH(GetJ(M))
		End If
	End Function
End Module
