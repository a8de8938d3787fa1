''' <summary>
''' Edits a start date and up to four weekly timetable file names, shown as grid rows A to D, and on
''' OK copies them into the shared StartDay, NFile and WeekFileName values and sets the change
''' flags. Grid cells are edited through the separate Text1 box placed over the cell: SetText opens
''' it and GetText writes it back, using the IP/JP position and the TextF flag that both rely on.
''' The Insert and Delete buttons shift names within the four fixed rows, and Browse fills a row
''' from a file dialog. OK counts files up to the last non-empty row, so blank rows before it are
''' kept.
''' </summary>
Friend Class FormSetFileName

	''' <summary>
	''' IP and JP hold the 1-based row and column of the cell being worked on, so every grid index
	''' subtracts 1.
	''' </summary>
	Dim JN, IP, JP As Integer
	Dim TextObj As TextBox
	''' <summary>
	''' TextF is True only while Text1 holds an edit not yet written back; GetText does nothing when
	''' it is False.
	''' </summary>
	Dim TextF, KeyF As Boolean


	Private Sub FormSetFileName_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load

		LoadForm(Me)

		txtStart.Text = StartDay

		SetDGVStyle(DataGridView1)

		'項目名等の設定
		With DataGridView1
			'列数と行数の定義
			.RowCount = 4
			.ColumnCount = 1

			' The row header width stored under ColWidth0 when the form closes is read back here,
			' defaulting to 8 character widths plus 2.
			.RowHeadersWidth = GetKeyInt(Name, "ColWidth0", 8 * CharWidth + 2)

			.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

			'列名
			.TopLeftHeaderCell.Value = "週"
			.Columns(0).HeaderCell.Value = "時間番の時間割ファイル名(*.ttm)"

			'行データのデータ部分の書き込み
			For j As Integer = 1 To 4
				' Chr(64 + j) labels rows 1 to 4 as A to D.
				.Rows(j - 1).HeaderCell.Value = Chr(64 + j).ToString
				.Rows(j - 1).Cells(0).Value = WeekFileName(j)
			Next j

			.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable

			.CurrentCell = .Rows(0).Cells(0)
		End With

		' The first cell stays current but unhighlighted until the grid gets focus, when the Enter
		' handler selects it again.
		DataGridView1.ClearSelection()

		'カレントセルの初期化
		IP = 1

		txtStart.Select()

	End Sub

	Private Sub FormSetFileName_KeyDown(ByVal eventSender As Object, ByVal eventArgs As KeyEventArgs) Handles MyBase.KeyDown
		If eventArgs.KeyCode = Keys.F1 Then
			' The help topic is the form caption followed by ".htm".
			Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, Me.Text & ".htm")
		End If
	End Sub

	Private Sub FormSetFileName_FormClosed(ByVal eventSender As Object, ByVal eventArgs As FormClosedEventArgs) Handles MyBase.FormClosed
		SaveForm(Me)

		SetKeyInt(Me.Name, "ColWidth0", DataGridView1.RowHeadersWidth)
	End Sub

	'テキストボックスをクリックしたときの処理
	Private Sub Text_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtStart.Click
		' These buttons act on the current grid row, so they are turned off while the date box is
		' being used.
		btnSet.Enabled = False
		btnInsert.Enabled = False
		btnDelete.Enabled = False
	End Sub

	Private Sub DataGridView1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView1.Enter

		DataGridView1.CurrentCell.Selected = True

		btnSet.Enabled = True
		btnInsert.Enabled = True
		btnDelete.Enabled = True

	End Sub


	Private Sub DataGridView1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.LostFocus
		Call DataGridView1.ClearSelection()
	End Sub

	Private Sub DataGridView1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles DataGridView1.Click
		IP = DataGridView1.CurrentCell.RowIndex + 1
	End Sub

	Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
		If e.ColumnIndex >= 0 And e.RowIndex >= 0 Then
			Call SetText()
		End If
	End Sub
	Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
		If e.KeyCode = Keys.Enter Then
			' Enter opens the editor only when the current cell is on screen; the key is
			' suppressed so the grid does not move to the next row.
			If CurrentCellDisplayed(DataGridView1) Then
				Call SetText()
			End If
			e.SuppressKeyPress = True
		End If
	End Sub

	Private Sub Text1_KeyDown(ByVal eventSender As Object, ByVal eventArgs As KeyEventArgs) Handles Text1.KeyDown
		Select Case eventArgs.KeyCode
			Case Keys.Enter

				GetText()
				eventArgs.SuppressKeyPress = True

			Case Keys.Escape
				' TextF is cleared before focus leaves Text1, so the Leave handler's GetText
				' discards the typed text.
				TextF = False
				DataGridView1.Select()
				TextObj.Visible = False

				eventArgs.SuppressKeyPress = True
		End Select
	End Sub
	Private Sub Text1_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text1.Leave
		Call GetText()
	End Sub

	Private Sub SetText(Optional ByVal KeyA As Integer = 0)
		Dim T As String

		KeyF = True

		' With KeyA = 0 the cell text is loaded fully selected; otherwise the box starts with that
		' one character and the caret after it.
		IP = DataGridView1.CurrentCell.RowIndex + 1
		JP = DataGridView1.CurrentCell.ColumnIndex + 1

		TextObj = Text1

		'テキストボックスの位置を設定
		With DataGridView1.GetCellDisplayRectangle(JP - 1, IP - 1, False)
			' The cell rectangle is relative to the grid, so the grid's Left and Top are added to
			' place the box in the grid's parent.
			TextObj.SetBounds(DataGridView1.Left + .Left, DataGridView1.Top + .Top, .Width, .Height)
		End With

		If KeyA = 0 Then
			T = CStr(DataGridView1.CurrentCell.Value)

			TextObj.Text = T
			TextObj.SelectionStart = 0
			TextObj.SelectionLength = Len(T)
			TextObj.Visible = True
			TextObj.Select()

		Else
			TextObj.Visible = True
			TextObj.Select()

			TextObj.Text = Chr(KeyA)
			TextObj.SelectionStart = 1
			TextObj.SelectionLength = 0
		End If

		TextObj.BringToFront()
		TextF = True
		KeyF = False
	End Sub

	Sub GetText()
		Dim DataGridViewCell1 As DataGridViewCell

		'管理フラグが立っていなければ処理しない
		If TextF = False Then Exit Sub

		'座標の指定
		DataGridViewCell1 = DataGridView1.Rows(IP - 1).Cells(JP - 1)
		DataGridViewCell1.Value = TextObj.Text

		TextF = False
		TextObj.Visible = False
		DataGridView1.Select()
	End Sub

	Private Sub btnSet_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles btnSet.Click
		Dim FileN As String
		Dim DirN As String
		Dim E As Exception

		'現在の値をファイル名変数に代入
		IP = DataGridView1.CurrentCell.RowIndex + 1
		FileN = CStr(DataGridView1.Rows(IP - 1).Cells(0).Value)
		With FormMain.OpenFileDialog1
			Try
				'ディレクトリ名を代入
				DirN = System.IO.Path.GetDirectoryName(FileN)
				.InitialDirectory = DirN
			Catch E
			End Try

			'ファイル名を代入
			.FileName = System.IO.Path.GetFileName(FileN)

			'プロパティの設定
			.CheckFileExists = True
			.CheckPathExists = True
			.ShowReadOnly = False
			.Filter = "時間割ファイル(*.ttm)|*.ttm|すべてのファイル(*.*)|*.*"
			.FilterIndex = 1
			.DefaultExt = ""

			'ダイアログ表示と結果を判別
			If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then

				'選択されたファイル名を設定
				DataGridView1.Rows(IP - 1).Cells(0).Value = .FileName

			End If
		End With
		DataGridView1.Select()
	End Sub

	'挿入ボタンの処理
	Private Sub btnInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsert.Click
		Dim i As Integer

		With DataGridView1
			IP = .CurrentCell.RowIndex + 1
			'一行ずつ繰り上げる
			For i = 3 To IP Step -1
				.Rows(i).Cells(0).Value = .Rows(i - 1).Cells(0).Value
			Next i

			.Rows(IP - 1).Cells(0).Value = ""

			.CurrentCell = .Rows(IP - 1).Cells(0)

			.Select()
		End With

	End Sub

	'削除ボタンの処理
	Private Sub cmdDelete_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles btnDelete.Click
		Dim i As Integer

		With DataGridView1
			IP = .CurrentCell.RowIndex + 1
			'一行ずつ繰り下げる
			For i = IP To 3
				.Rows(i - 1).Cells(0).Value = .Rows(i).Cells(0).Value
			Next i
			.Rows(3).Cells(0).Value = ""

			.CurrentCell = .Rows(IP - 1).Cells(0)

			.Select()
		End With

	End Sub

	'OKボタンの処理
	Private Sub cmdOk_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles btnOK.Click
		Dim F_name(4) As String
		Dim D_str, D_str2 As String
		Dim TMP1 As String
		Dim J_max As Integer
		Dim J As Integer
		Dim E As Exception

		D_str = txtStart.Text
		Try
			' Parsing and then reformatting with the same pattern drops leading zeros from month
			' and day; "/" means the current culture's date separator.
			D_str2 = DateTime.ParseExact(D_str, "yyyy/M/d", Nothing).ToString("yyyy/M/d")
			D_str = D_str2
			txtStart.Text = D_str2
		Catch E

			MsgOkE("正しい日付を入力してください。")
			txtStart.Select()
			Exit Sub
		End Try

		With DataGridView1
			For j = 1 To 4
				F_name(j) = CStr(.Rows(j - 1).Cells(0).Value)
			Next
		End With

		J_max = 0
		' J_max is the position of the last non-empty name, not a count: names only in A and C
		' give 3.
		For J = 4 To 1 Step -1
			If Len(F_name(J)) > 0 Then
				J_max = J 'ファイル数を求める
				Exit For
			End If
		Next J

		'ファイル名調査
		If J_max = 0 Then

			'ファイル名未入力の場合
			MsgOkE("時間割ファイル名を入力してください。")
			DataGridView1.CurrentCell = DataGridView1.Rows(0).Cells(0)
			DataGridView1.Select()
			Exit Sub
		End If

		'開始年月日の設定
		If StartDay <> D_str Then
			StartDay = D_str

			'授業計画の設定
			SetPlanDay()

			If FormDataA(2).LoadF = True Then
				SetData(2)
			End If
			'変更フラグの設定
			ChangedStartDayF = True

			'授業計画変更フラグの設定
			ChangedPlanF = True

			'年度初めフラグ
			StartNendoF = True

			MsgOkI("年度初めの場合は、下記の手続きを行ってください。" & vbCrLf &
								"１．［日課］－［授業計画］の入力" & vbCrLf &
								"２．［ツール］－［新年度処理］の実行")

		End If

		'ファイル数の設定
		If NFile <> J_max Then
			NFile = J_max

			'変更フラグの設定
			ChangedPlanF = True
		End If

		'ファイル数分だけ設定
		For j = 1 To J_max
			TMP1 = F_name(j)

			'ファイル名に変更があれば処理
			If WeekFileName(j) <> TMP1 Then

				'ファイル名の設定
				WeekFileName(j) = TMP1

				'授業計画変更フラグの設定
				ChangedPlanF = True
			End If
		Next

		'週数の設定
		For j = NFile + 1 To 4
			WeekFileName(j) = ""
		Next j

		Me.Close()
	End Sub

	Private Sub cmdCancel_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles btnCancel.Click

		Me.Close()

	End Sub

End Class
