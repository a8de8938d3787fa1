' Shows a grid of teachers against the hours of one day and lets the user pick one teacher column;
' the caption reads as assigning a self-study supervisor. The choice is handed back through the
' shared KanReturn and PA values when the form closes. All drawing goes into the off-screen
' Bitmap1 through Graphics1, with the shared GraphicsA pointed at it before the helpers run, and
' Picture1's Paint handler copies that bitmap to the screen. RefreshForm sizes the bitmap and
' scroll bar to the window, then DisplayTable redraws columns ColA to ColC from the scroll
' position. Arrow keys, clicks and the scroll bar move ColP and ColA.
Option Strict Off
Option Explicit On
Friend Class FormAssignKan
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Set at the end of Load and cleared on close, so Resize rebuilds the bitmap only while the
	''' layout values are in place.
	''' </summary>
	Public LoadF As Boolean
	''' <summary>
	''' ColP is the selected teacher column, ColA the first visible column and ColB the last fully
	''' visible one; all are positions in TKan.
	''' </summary>
	Dim RowP, ColP, ColB As Integer
	Dim ColND, ColN As Integer
	Dim ColA As Integer
	Dim ColC As Integer
	Dim RowB As Integer
	Dim RowND, RowN As Integer
	Dim RowA As Integer
	Dim RowC As Integer
	
	Dim DataL, DataH As Integer
	Dim FixL, CellL, CellH As Integer
	Dim FixH As Integer
	Dim FixWidth, CellWidth As Integer
	Dim CellHeight As Integer
	Dim FixHeight As Integer
	''' <summary>
	''' S2 is the hour row that DrawPos outlines; S1 is the day index passed as D into TTable and
	''' TKTable.
	''' </summary>
	Public S2 As Integer
	Public S1 As Integer
	
	''' <summary>
	''' A 1x1 placeholder, replaced in RefreshForm once the real size is known.
	''' </summary>
	Private Bitmap1 As New System.Drawing.Bitmap(1, 1)
	Private Graphics1 As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Bitmap1)
	
	Private Sub FormAssignK_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		Text = "自習監督の割付：" & MakeDate(S1)
		
		LoadForm(Me, Nothing)
		
		
		ColN = NKan
		ColN = NKan
		RowN = NHour
		
		' Five characters of hour labels plus one cell width for the fixed TKan(0) column, which
		' never scrolls.
		FixL = 5 + KomaL
		FixH = 2
		ColP = 1
		RowP = 1
		ColA = 1
		RowA = 1
		
		Call RefreshForm()
		Picture1.Select()
		LoadF = True
		' Defaults the result to 3, the same as Escape, so closing by any other route counts as a
		' cancel.
		KanReturn = 3
	End Sub
	
	Private Sub FormModifyTT_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
		If LoadF = True Then
			Call RefreshForm()
		End If
	End Sub
	Public Sub RefreshForm()
		DataL = KomaL
		DataH = 2
		CellL = DataL
		CellH = DataH
		
		Picture1.Width = Me.ClientRectangle.Width
		' Two header text rows (name and count) plus two rows per hour.
		Picture1.Height = (2 + 2 * NHour) * CharHeight + 5
		HScroll1.Left = Picture1.Left
		HScroll1.Top = Picture1.Top + Picture1.Height
		HScroll1.Width = Picture1.Width
		Picture1.BackColor = System.Drawing.ColorTranslator.FromOle(PicBackColor)
		' Counts how many whole cells fit after the fixed area, e.g. 100 characters wide with
		' KomaL 6 gives FixL 11 and (100-11)\6 = 14 columns.
		ColND = (Picture1.ClientRectangle.Width \ CharWidth - FixL) \ CellL
		If ColND < 1 Then
			ColND = 1
		End If
		
		RowND = NHour
		' The Graphics must be released before the bitmap it draws on.
		Graphics1.Dispose()
		Bitmap1.Dispose()
		' Sized for one more column than ColND, so the partly visible column ColC also fits.
		Bitmap1 = New System.Drawing.Bitmap((3 + KomaL + KomaL * (ColND + 1)) * CharWidth + 5, (1 + 2 * (RowND + 1)) * CharHeight + 5)
		Graphics1 = System.Drawing.Graphics.FromImage(Bitmap1)
		If ColND < 1 Then
			ColND = 1
		End If
		' When every column fits, the scroll range stays at 1 and the view cannot move.
		If ColN < ColND Then
			HScroll1.Maximum = 1
		Else
			HScroll1.Maximum = ColN
		End If
		
		Call DisplayTable()
		SettingNo = 0
	End Sub
	
	Private Sub FormAssignK_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		
		If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
			System.Windows.Forms.Help.ShowHelp(FormMain, HelpFile, System.Windows.Forms.HelpNavigator.Topic, "監督の手動割付.htm")
		End If
		
	End Sub
	
	Private Sub FormAssignK_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
		SaveForm(Me, Nothing)
		LoadF = False
	End Sub
	
	Public Sub MenuK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuKanCancel.Click, mnuKanPass.Click, mnuKanTry.Click
		Dim Ret As Integer
		
		' Each menu item carries its result code in Tag.
		Ret = CInt(DirectCast(eventSender, System.Windows.Forms.ToolStripMenuItem).Tag)
		KanReturn = Ret
		PA = ColP
		Me.Close()
	End Sub
	
	Private Sub HScroll1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HScroll1.ValueChanged
		Call DisplayTable()
	End Sub

	Private Sub Picture1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture1.GotFocus
		DrawPos(ColP, PosColor)
	End Sub

	Private Sub Picture1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Picture1.LostFocus
		DrawPos(ColP, PicBackColor)
	End Sub

	Private Sub Picture1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Picture1.DoubleClick
		KanReturn = 1
		PA = ColP
		Me.Close()
	End Sub
	
	
	Private Sub Picture1_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Picture1.PreviewKeyDown
		

		Select Case e.KeyCode
			Case System.Windows.Forms.Keys.Left
				DrawPos(ColP, PicBackColor)
				' If the move passes the visible edge, PRight changes HScroll1.Value, which
				' redraws the whole table through ValueChanged before the new box is drawn.
				Call PLeft(ColP)
				DrawPos(ColP, PosColor)
				e.IsInputKey = True
			Case System.Windows.Forms.Keys.Right
				DrawPos(ColP, PicBackColor)
				Call PRight(ColP)
				DrawPos(ColP, PosColor)
				e.IsInputKey = True
			Case System.Windows.Forms.Keys.Enter
				KanReturn = 1
				PA = ColP
				e.IsInputKey = True
				Me.Close()
			Case System.Windows.Forms.Keys.Escape
				KanReturn = 3
				e.IsInputKey = True
				Me.Close()
			Case Else
				' Marking every key as an input key keeps arrows and Enter on the picture box
				' instead of moving focus.
				e.IsInputKey = True
		End Select
		
	End Sub
	
	Private Sub Picture1_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseDown
		Dim X As Integer = eventArgs.X
		Dim Y As Integer = eventArgs.Y
		Dim Button As System.Windows.Forms.MouseButtons = eventArgs.Button
		Dim D, K1 As Integer
		
		If Button = System.Windows.Forms.MouseButtons.Left Then
			
			Call GetPos(X, ColA, K1)
			
			' Clicks in the label area (K1 = 0) or beyond the last full column are ignored.
			If K1 < ColA Or K1 > ColB Then
				Exit Sub
			End If
			DrawPos(ColP, PicBackColor)
			ColP = K1
			DrawPos(ColP, PosColor)
		End If
		
	End Sub
	
	Private Sub GetPos(ByRef X As Integer, ByRef ColA As Integer, ByRef K1 As Integer)
		Dim Xr As Integer
		
		' Skips the label area and the fixed column, e.g. CharWidth 8, KomaL 4, LineLeft 0, ColA
		' 3: X = 140 gives Xr 68, 68\32 = 2, so K1 = 5.
		Xr = X - LineLeft - CharWidth * (5 + KomaL)
		If Xr < 0 Then
			K1 = 0
		Else
			K1 = (Xr \ (CharWidth * KomaL)) + ColA
		End If
	End Sub
	
	Private Sub DisplayTable()
		Dim T, D, K, X, XX, XC, YY As Integer
		Dim FG_Color, BG_Color As Integer
		
		GraphicsA = Graphics1
		ColA = HScroll1.Value
		' ColC is one past ColB when more columns remain, so a partial column is drawn at the
		' right edge.
		ColB = ColA + ColND - 1
		If ColB > ColN Then
			ColB = ColN
		End If
		ColC = ColB
		If ColB < ColN Then
			ColC = ColB + 1
		End If
		
		
		Call FillBox(0, 0, Bitmap1.Width, Bitmap1.Height, PicBackColor)

		Call DrawFrame(ColND, NHour, KomaL, 2)
		
		Call PrintD(1, 0, TitleColor, "教師")
		Call PrintD(1, 1, TitleColor, "回数")
		
		'授業Ｈ軸
		YY = 2
		For K = 1 To NHour
			Call PrintD(2, YY, TitleColor, HourName(K))
			YY = YY + 2
		Next K
		
		' TKan(0) always sits in the first data slot; scrolled columns start one cell to its
		' right.
		X = 6
		Call DisplayT(TKan(0), S1, X)
		
		For XC = ColA To ColC
			
			X = X + KomaL
			Call DisplayT(TKan(XC), S1, X)
			
		Next XC
		
		' Keeps the selection inside the visible full columns after a scroll or resize.
		If ColP < ColA Then
			ColP = ColA
		ElseIf ColP > ColB Then 
			ColP = ColB
		End If
		DrawPos(ColP, PosColor)
		
		Picture1.Refresh()
		
	End Sub
	
	Private Sub DisplayT(ByVal T As Integer, ByVal D As Integer, ByVal X As Integer)
		Dim K As Integer
		
		Call PrintD(X, 0, TitleColor, UStr(TName(T), LenK))
		Call PrintD(X, 1, TitleColor, UInt(TK(T), LenK))
		
		For K = 1 To NHour
			DisplayKoma(T, D, K, X)
		Next K
		
	End Sub
	
	Public Sub DisplayKoma(ByVal T As Integer, ByVal D As Integer, ByVal H As Integer, ByVal X As Integer)
		Dim FG_Color, FG_Color2, BG_Color, FrameColor As Integer
        Dim Y, Y2, XX As Integer
        Dim Code, TCode, Code2, Code3 As Integer
		
		GraphicsA = Graphics1
		' Row 0 holds names and row 1 counts, so hour H starts at text row 2H.
		Y = 2 + (H - 1) * 2

		'１コマの処理
		Code = TTable(T, D, H)
		' The thousands band of the code picks the color set; -1 and 0 use the plain picture
		' colors.
		Select Case Code
			Case Is > 20000
				FG_Color = FixForeColor
				FG_Color2 = FixForeColor2
				BG_Color = FixBackColor
			Case Is > 10000
				FG_Color = FlexForeColor
				FG_Color2 = FlexForeColor2
				BG_Color = FlexBackColor
			Case Is > 0
				FG_Color = FreeForeColor
				FG_Color2 = FreeForeColor2
				BG_Color = FreeBackColor
			Case -1, 0
				FG_Color = PicForeColor
				FG_Color2 = PicForeColor
				BG_Color = PicBackColor
		End Select
		TCode = TKTable(T, D, H)
		' TKTable marks the cell: 1 draws only a frame in JishuuColor, above 1 also fills it, and
		' negative values dim the cell to the background.
		Select Case TCode
			Case 0
				FrameColor = BG_Color
			Case 1
				FrameColor = JishuuColor
			Case Is > 1
				FrameColor = JishuuColor
				BG_Color = JishuuColor
			Case Else
				FrameColor = PicBackColor
				BG_Color = PicBackColor
				FG_Color = JishuuColor
		End Select
		'授業セルの表示 X0 -> X1+1, Y0-> Y1+1,
		Dim X0 As Integer = LineLeft + (X - 1) * CharWidth + 2
		Dim Y0 As Integer = LineTop + H * 2 * CharHeight + 2
		Dim X1 As Integer = LineLeft + (X - 1 + KomaL) * CharWidth - 2
		Dim Y1 As Integer = LineTop + (H * 2 + 2) * CharHeight - 2
		
		Call FillBox(X0, Y0, X1, Y1, BG_Color)
		
		Using cellPen As New System.Drawing.Pen(System.Drawing.ColorTranslator.FromOle(FrameColor))
			GraphicsA.DrawRectangle(cellPen, X0, Y0, X1 - X0, Y1 - Y0)
		End Using

		Select Case Code
			Case Is > 0
				' Strips the band, e.g. 20037 becomes 37, which indexes DAS and GetCName.
				Code = Code Mod 10000
				Call PrintD(X, Y, FG_Color, UStr(SName(DAS(Code)), LenK))
				Call PrintD(X, (Y + 1), FG_Color2, UStr(GetCName(Code), LenK))
            Case -1
                Call PrintD(X, Y, FG_Color, New String("*"c, LenK))
			Case -3

				' For -3 the text comes from TTable row -TCode at the same day and hour, with
				' class name and subject lines in reversed order.
				Code = TTable(-(TCode), D, H)
				Code = Code Mod 10000
				Call PrintD(X, Y, FG_Color, UStr(GetCName(Code), LenK))
				Call PrintD(X, Y + 1, FG_Color, UStr(SName(DAS(Code)), LenK))

		End Select
	End Sub
	
	Private Sub DrawFrame(ByRef ColND As Integer, ByRef NHour As Integer, ByRef KomaL As Integer, ByRef KomaH As Integer)
		Dim XP, YP, X1, X2, Y1, Y2 As Integer
		Dim XX, YY, c, H As Integer
		
		X1 = LineLeft
		Y1 = LineTop
		' Width covers the fixed area plus the columns ColA through ColC, including the partial
		' one.
		XP = (FixL + ((ColC - ColA + 1) * KomaL)) * CharWidth
		YP = (FixH + KomaH * NHour) * CharHeight
		X2 = X1 + XP
		Y2 = Y1 + YP
		
		myPen = New System.Drawing.Pen(System.Drawing.ColorTranslator.FromOle(LineColor))
		'外枠を描く
		GraphicsA.DrawRectangle(myPen, X1, Y1, XP, YP)
		
		XX = X1 + 5 * CharWidth
		' Draws one line to the left of TKan(0) and one after each visible column.
		For c = ColA - 1 To ColC
			GraphicsA.DrawLine(myPen, XX, Y1, XX, Y2)
			XX = XX + KomaL * CharWidth
		Next c
		
		YY = Y1 + 2 * CharHeight
		For H = 1 To NHour
			GraphicsA.DrawLine(myPen, X1, YY, X2, YY)
			YY = YY + KomaH * CharHeight
		Next H
		
		myPen.Dispose()
	End Sub
	
	''' <summary>
	''' Erasing is done by calling this again with the background color.
	''' </summary>
	Private Sub DrawPos(ByVal R As Integer, ByVal C1 As Integer)
		Dim X, Y, Width, Height, R1 As Integer
		
		' Maps a column to its screen slot, e.g. R = ColA gives R1 1 and X at 5 + KomaL
		' characters, next to the fixed column.
		R1 = R - ColA + 1
		X = LineLeft + (5 + R1 * KomaL) * CharWidth + 1
		Y = LineTop + S2 * 2 * CharHeight + 1
		Width = KomaL * CharWidth - 2
		Height = 2 * CharHeight - 2
		myPen = New System.Drawing.Pen(System.Drawing.ColorTranslator.FromOle(C1))
		GraphicsA = Graphics1
		GraphicsA.DrawRectangle(myPen, X, Y, Width, Height)
		' Drawn on the control as well as the bitmap, so the box shows without a full repaint.
		Using picGraphics As System.Drawing.Graphics = Picture1.CreateGraphics()
			picGraphics.DrawRectangle(myPen, X, Y, Width, Height)
		End Using
		myPen.Dispose()
	End Sub
	Private Sub PRight(ByRef ColP As Integer)
		' At the last column nothing moves; stepping past ColB scrolls the view by one.
		If ColP < ColN Then
			ColP = ColP + 1
			If ColP > ColB Then
				ColA = ColA + 1
				HScroll1.Value = ColA
			End If
		End If
	End Sub
	Private Sub PLeft(ByRef ColP As Integer)
		If ColP > 1 Then
			ColP = ColP - 1
			If ColP < ColA Then
				ColA = ColA - 1
				HScroll1.Value = ColA
			End If
		End If
	End Sub
	
	''' <summary>
	''' Repaints only from the bitmap; nothing is drawn here directly.
	''' </summary>
	Private Sub Picture1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture1.Paint
		If Bitmap1 Is Nothing = False Then
			e.Graphics.DrawImage(Bitmap1, 0, 0)
		End If
	End Sub
End Class
