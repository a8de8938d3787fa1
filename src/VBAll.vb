Option Explicit On

''' <summary>
''' 共通モジュール：ファイル入出力、メッセージ、文字列、設定と画面位置、表（DataGridView）と
''' クリップボード、フォルダー、製品登録とバージョン確認。
''' </summary>
Module VBAll

    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    '++++  ファイル入出力
    '  どのファイルも UTF-8 のテキストで、swWriteData と swWriteLine はそれぞれ 1 行に 1 つの値を
    '  書く。srReadData と srReadLine はその 1 行を読んで返す。
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private swA As IO.StreamWriter
    ''' <summary>
    ''' Only one reader and one writer exist at a time, because srOpen and swOpen close the previous
    ''' file first. A caller must therefore finish one file before it opens the next one in the same
    ''' direction.
    ''' </summary>
    Private srA As IO.StreamReader
    ''' <summary>
    ''' Callers outside this module open and close this stream. PutLine and GetLine only write and
    ''' read at its current position, and they add no buffering of their own.
    ''' </summary>
    Public FileStreamA As IO.FileStream

    Sub swOpen(ByVal FileName As String, ByVal AppendF As Boolean)
        swClose()
        ' UTF8Encoding(False) writes no byte-order mark. AppendF True adds to an existing file,
        ' and False replaces it.
        swA = New IO.StreamWriter(FileName, AppendF, New Text.UTF8Encoding(False))
    End Sub

    ''' <summary>
    ''' A is written unchanged as one line. Text holding a line break would take more than one line
    ''' and shift every later srReadData by one, so each value must fit on a single line.
    ''' </summary>
    Sub swWriteLine(ByVal A As String)
        swA.WriteLine(A)
    End Sub

    Sub swWriteData(ByVal A As String)
        swA.WriteLine(A)
    End Sub

    Sub swWriteData(ByVal A As Integer)
        ' The invariant culture keeps regional formatting out of the digits, which matches the
        ' Integer.Parse in srReadData.
        swA.WriteLine(A.ToString(Globalization.CultureInfo.InvariantCulture))
    End Sub

    Sub swWriteData(ByVal A As Long)
        swA.WriteLine(A.ToString(Globalization.CultureInfo.InvariantCulture))
    End Sub

    Sub swWriteData(ByVal A As Single)
        ' The "R" round-trip format prints enough digits for Single.Parse to give back the same
        ' value; for example, 0.1F is written as 0.1 and read back exactly.
        swA.WriteLine(A.ToString("R", Globalization.CultureInfo.InvariantCulture))
    End Sub

    Sub swWriteData(ByVal A As Boolean)
        ' This writes True or False, which Boolean.Parse in srReadData reads back.
        swA.WriteLine(A.ToString)
    End Sub

    ''' <summary>
    ''' Nothing happens when no writer is open. Written lines stay buffered until Close, so a file
    ''' is complete on disk only after swClose or the next swOpen.
    ''' </summary>
    Sub swClose()
        If swA IsNot Nothing Then swA.Close()
        swA = Nothing
    End Sub

    Sub srOpen(ByVal FileName As String)
        srClose()
        ' Encoding.UTF8 also reads files that have no byte-order mark, such as the ones swOpen
        ' writes.
        srA = New IO.StreamReader(FileName, Text.Encoding.UTF8)
    End Sub

    Sub srReadLine(ByRef A As String)
        A = srA.ReadLine()
        ' ReadLine gives Nothing past the last line. Throwing here makes a file that ends early
        ' stop the whole read at the caller, instead of handing back Nothing for the caller to
        ' parse.
        If A Is Nothing Then Throw New IO.EndOfStreamException
    End Sub

    Sub srReadData(ByRef A As String)
        srReadLine(A)
    End Sub

    Sub srReadData(ByRef A As Integer)
        Dim S As String = ""
        srReadLine(S)
        ' Parse throws FormatException on a line that is not a whole number, so a file whose lines
        ' are shifted fails instead of yielding 0.
        A = Integer.Parse(S, Globalization.CultureInfo.InvariantCulture)
    End Sub

    Sub srReadData(ByRef A As Long)
        Dim S As String = ""
        srReadLine(S)
        A = Long.Parse(S, Globalization.CultureInfo.InvariantCulture)
    End Sub

    Sub srReadData(ByRef A As Single)
        Dim S As String = ""
        srReadLine(S)
        A = Single.Parse(S, Globalization.CultureInfo.InvariantCulture)
    End Sub

    Sub srReadData(ByRef A As Boolean)
        Dim S As String = ""
        srReadLine(S)
        ' Boolean.Parse accepts True or False in any letter case, and any other text throws
        ' FormatException.
        A = Boolean.Parse(S)
    End Sub

    ''' <summary>
    ''' This lets a caller test for an optional trailing block before reading it, since srReadLine
    ''' throws at the end.
    ''' </summary>
    Function srEndOfStream() As Boolean
        Return srA.EndOfStream
    End Function

    Sub srClose()
        If srA IsNot Nothing Then srA.Close()
        srA = Nothing
    End Sub

    'パスワードファイル（FileStreamA）の 1 行
    Sub PutLine(ByVal A As String)
        ' CRLF is added, and the UTF-8 bytes go straight to FileStreamA at its position; GetLine
        ' reads the same form back.
        Dim B() As Byte = Text.Encoding.UTF8.GetBytes(A & vbCrLf)
        FileStreamA.Write(B, 0, B.Length)
    End Sub

    Function GetLine() As String
        Dim B As New List(Of Byte)
        ' GetLine reads byte by byte up to LF (10) or end of file (-1) and drops every CR (13). It
        ' decodes only the whole line, so a multi-byte UTF-8 character is never split; the bytes
        ' 41 42 0D 0A give "AB". At end of file it returns an empty string, which looks the same
        ' as an empty line.
        Dim C As Integer = FileStreamA.ReadByte()
        Do Until C < 0 Or C = 10
            If C <> 13 Then B.Add(CByte(C))
            C = FileStreamA.ReadByte()
        Loop
        Return Text.Encoding.UTF8.GetString(B.ToArray)
    End Function

    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    '++++  メッセージ
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Sub MsgOkE(ByVal M As String)
        ' Every message box takes AppName as its title, and MsgYesNo and MsgOKCancel return the
        ' pressed button for the caller to compare.
        MsgBox(M, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, AppName)
    End Sub

    Sub MsgOkI(ByVal M As String)
        MsgBox(M, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, AppName)
    End Sub

    Function MsgYesNo(ByVal M As String) As MsgBoxResult
        Return MsgBox(M, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, AppName)
    End Function

    Function MsgOKCancel(ByVal M As String) As MsgBoxResult
        Return MsgBox(M, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, AppName)
    End Function

    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    '++++  文字列と数値（全角文字は 2 桁と数える）
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Function CharLen(ByVal C As Char) As Integer
        ' ASCII (below &H80) and halfwidth katakana (&HFF61 to &HFF9F) count as one column, and
        ' every other UTF-16 char counts as two. So "Aア" is 3 columns and "Aｱ" is 2.
        Dim N As Integer = AscW(C)
        If N < &H80 Or (N >= &HFF61 And N <= &HFF9F) Then Return 1
        Return 2
    End Function

    Function NLen(ByVal S As String) As Integer
        NLen = 0
        ' Nothing counts as 0 columns, the same as an empty string.
        If S Is Nothing Then Exit Function
        For Each C As Char In S
            NLen += CharLen(C)
        Next
    End Function

    '左詰めで N 桁ちょうどにする
    Function UStr(ByVal S As String, ByVal N As Integer) As String
        Dim B As New Text.StringBuilder
        Dim L As Integer = 0
        If S IsNot Nothing Then
            For Each C As Char In S
                ' The loop stops at the first char that would pass N, so a two-column char at the
                ' edge is left out and a space pads its place. For example, "あいう" with N = 5 gives
                ' "あい" followed by one space.
                If L + CharLen(C) > N Then Exit For
                B.Append(C)
                L += CharLen(C)
            Next
        End If
        ' Math.Max keeps an N of 0 or less from throwing, and the result is then an empty string.
        Return B.Append(" "c, Math.Max(N - L, 0)).ToString
    End Function

    '右詰めで N 桁にする
    Function UInt(ByVal V As Integer, ByVal N As Integer) As String
        ' PadLeft never cuts, so a number wider than N comes back whole: UInt(42, 5) is "   42",
        ' but UInt(123456, 3) is "123456".
        Return CStr(V).PadLeft(N)
    End Function

    Function IVal(ByVal A As Object) As Integer
        Dim D As Double
        ' Nothing and DBNull give 0, so a cell or setting that was never filled still converts.
        If A Is Nothing OrElse IsDBNull(A) Then Return 0
        ' StrConv Narrow turns fullwidth digits and signs into halfwidth, so "１２" parses as 12.
        ' Fix cuts toward zero ("-3.7" gives -3), and the range check keeps CInt from overflowing.
        ' Text that is not a number, or a value of Integer.MaxValue or more in size, gives 0.
        If Double.TryParse(StrConv(CStr(A), VbStrConv.Narrow).Trim, D) AndAlso Math.Abs(D) < Integer.MaxValue Then Return CInt(Fix(D))
        Return 0
    End Function

    Function Sgn(ByVal N As Integer) As Integer
        Return Math.Sign(N)
    End Function

    '最初のカンマの前の文字列を取り出す
    Function ReadStr(ByRef S As String) As String
        ' Each call consumes one comma-separated field: with S = "a,b,c" it returns "a" and leaves
        ' "b,c". The last field empties S, and later calls return an empty string each time, so
        ' the caller needs its own count. Adjacent commas give an empty field.
        Dim I As Integer = InStr(S, ",")
        If I = 0 Then
            ReadStr = S
            S = ""
        Else
            ReadStr = Left(S, I - 1)
            S = Mid(S, I + 1)
        End If
    End Function

    Sub Swap(Of T)(ByRef A As T, ByRef B As T)
        Dim C As T = A
        A = B
        B = C
    End Sub

    '入力値を Min～Max に収める
    Sub CheckTextLeave(ByRef S As String, ByVal Min As Integer, ByVal Max As Integer, ByRef N As Integer)
        ' IVal turns text that is not a number into 0, and that 0 is then clamped like any other
        ' value.
        N = IVal(S)
        If N < Min Or N > Max Then
            MsgOkE(ErrOutNum)
            ' The value is clamped to the nearer bound. For example, with Min 1 and Max 6, "９"
            ' shows ErrOutNum once and becomes 6.
            If N < Min Then N = Min Else N = Max
        End If
        ' S is always written back as the plain halfwidth number, even when it is in range, so
        ' "０３" becomes "3".
        S = CStr(N)
    End Sub

    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    '++++  設定と画面位置
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public ProjectSubFolder As String = ProjectName & VerMajor
    Public LoadIniF As Boolean
    Public TextF As Boolean
    Public RestartF As Boolean
    Public HelpFile As String
    Public PrinterName As String
    Public PaperSize As Printing.PaperSize
    Public myPen As Pen

    Function GetKeyInt(ByVal Section As String, ByVal Key As String, ByVal DefaultValue As Integer) As Integer
        ' The default goes through GetSetting as text and comes back through IVal, so a stored
        ' value that is not a number reads as 0 rather than as DefaultValue.
        Return IVal(GetSetting(ProjectSubFolder, Section, Key, CStr(DefaultValue)))
    End Function

    Sub SetKeyInt(ByVal Section As String, ByVal Key As String, ByVal Value As Integer)
        SaveSetting(ProjectSubFolder, Section, Key, CStr(Value))
    End Sub

    Sub LoadForm(ByVal F As Form, Optional ByVal Section As String = Nothing)
        ' The section defaults to the form's Name, so two forms that share a Name also share one
        ' stored position unless a Section is given.
        If Section Is Nothing Then Section = F.Name
        With F
            .Left = GetKeyInt(Section, "Left", .Left)
            .Top = GetKeyInt(Section, "Top", .Top)
            ' Only sizable borders take the stored size, so fixed dialogs keep their designed size
            ' while their position is still restored.
            If .FormBorderStyle = FormBorderStyle.Sizable Or .FormBorderStyle = FormBorderStyle.SizableToolWindow Then
                .Width = GetKeyInt(Section, "Width", .Width)
                .Height = GetKeyInt(Section, "Height", .Height)
            End If
        End With
    End Sub

    Sub SaveForm(ByVal F As Form, Optional ByVal Section As String = Nothing)
        Dim R As Rectangle
        If Section Is Nothing Then Section = F.Name
        ' The Bounds of a maximized or minimized form would store that state's rectangle.
        ' RestoreBounds keeps the normal size and place, so LoadForm reopens the form in the
        ' normal state.
        If F.WindowState = FormWindowState.Normal Then R = F.Bounds Else R = F.RestoreBounds
        SetKeyInt(Section, "Left", R.Left)
        SetKeyInt(Section, "Top", R.Top)
        SetKeyInt(Section, "Width", R.Width)
        SetKeyInt(Section, "Height", R.Height)
    End Sub

    'チェックボックスの文字列中の「□」の並びに Ctl を重ねる（Ctl の位置に最も近い並び）
    Sub AdjustControl(ByVal Chk As CheckBox, ByVal Ctl As Control, ByVal P As Integer)
        Dim S As String = Chk.Text
        Dim BoxW As Integer = SystemInformation.MenuCheckSize.Width + 3
        Dim I, J, X, BestX As Integer
        ' BestX stays -1 until a run is found, so text without a box leaves Ctl where it is. When
        ' there are several runs, the designer position of Ctl picks among them.
        BestX = -1
        I = S.IndexOf("□"c)
        Do While I >= 0
            ' A run's left edge is Chk.Left plus the check glyph width and 3 pixels, plus the
            ' width of the text before the run measured without padding.
            X = Chk.Left + BoxW + TextRenderer.MeasureText(S.Substring(0, I), Chk.Font, Size.Empty, TextFormatFlags.NoPadding).Width
            If BestX < 0 OrElse Math.Abs(X - Ctl.Left) < Math.Abs(BestX - Ctl.Left) Then BestX = X
            J = I
            ' The whole run is skipped, spaces included, so "□□ □" counts as one run that starts
            ' at its first box.
            Do While J < S.Length AndAlso (S(J) = "□"c Or S(J) = " "c)
                J += 1
            Loop
            I = S.IndexOf("□"c, J)
        Loop
        If BestX < 0 Then Exit Sub
        Ctl.Left = BestX
        ' Ctl is centred vertically on the check box and brought to the front, so it covers the
        ' placeholder text.
        Ctl.Top = Chk.Top + (Chk.Height - Ctl.Height) \ 2
        Ctl.BringToFront()
    End Sub

    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    '++++  表（行・列は 1 から、範囲は (行1, 列1, 行2, 列2)）とクリップボード
    '  ブロックの文字列は、セルをタブで区切り、各行の終わりに vbCrLf を付ける。
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Function GetBlockData(ByVal dgv As DataGridView, ByVal R1 As Integer, ByVal C1 As Integer, ByVal R2 As Integer, ByVal C2 As Integer) As String
        Dim B As New Text.StringBuilder
        For I As Integer = R1 To R2
            For J As Integer = C1 To C2
                If J > C1 Then B.Append(vbTab)
                B.Append(CStr(dgv.Rows(I - 1).Cells(J - 1).Value))
            Next
            B.Append(vbCrLf)
        Next
        Return B.ToString
    End Function

    Sub SetBlockData(ByVal dgv As DataGridView, ByVal R1 As Integer, ByVal C1 As Integer, ByVal R2 As Integer, ByVal C2 As Integer, ByVal S As String)
        ' The trailing CRLF of a block from GetBlockData leaves one empty element at the end of
        ' Lines.
        Dim Lines() As String = S.Split(New String() {vbCrLf}, StringSplitOptions.None)
        Dim Cells() As String
        For I As Integer = R1 To R2
            ' Rows past the last element of Lines stay untouched. The empty element after a final
            ' CRLF still blanks the row it lands on: "a<Tab>b<CRLF>" pasted over rows 1 to 2 and
            ' columns 1 to 3 gives a, b and an empty cell on row 1, and an empty row 2.
            If I - R1 >= Lines.Length Then Exit For
            Cells = Lines(I - R1).Split(CChar(vbTab))
            For J As Integer = C1 To C2
                ' Cells past the end of a line are set empty, and text past C2 is dropped.
                If J - C1 < Cells.Length Then dgv.Rows(I - 1).Cells(J - 1).Value = Cells(J - C1) Else dgv.Rows(I - 1).Cells(J - 1).Value = ""
            Next
        Next
    End Sub

    Sub FillData(ByVal dgv As DataGridView, ByVal R1 As Integer, ByVal C1 As Integer, ByVal R2 As Integer, ByVal C2 As Integer, ByVal S As String)
        For I As Integer = R1 To R2
            For J As Integer = C1 To C2
                dgv.Rows(I - 1).Cells(J - 1).Value = S
            Next
        Next
    End Sub

    '各行の終わりに N 個の空のセルを加える
    Sub AddNullData(ByRef S As String, ByVal N As Integer)
        ' N tabs go before every CRLF, so "a<Tab>b<CRLF>" with N = 2 becomes a row of four cells.
        ' A last line without a CRLF is not extended.
        S = S.Replace(vbCrLf, New String(CChar(vbTab), N) & vbCrLf)
    End Sub

    Sub SetClipData()
        ' Clipboard.SetText rejects an empty string, so an empty ClipT clears the clipboard
        ' instead.
        If ClipT = "" Then
            Clipboard.Clear()
        Else
            Clipboard.SetText(ClipT)
        End If
    End Sub

    Sub GetClipData()
        ' CRLF and lone CR become LF, and then every LF becomes CRLF. So ClipT always ends in CRLF
        ' unless it is empty, just like a block from GetBlockData.
        ClipT = Clipboard.GetText().Replace(vbCrLf, vbLf).Replace(vbCr, vbLf)
        If ClipT <> "" And Not ClipT.EndsWith(vbLf) Then ClipT &= vbLf
        ClipT = ClipT.Replace(vbLf, vbCrLf)
        Dim Lines() As String = ClipT.Split(New String() {vbCrLf}, StringSplitOptions.None)
        ' The trailing CRLF leaves an empty last element, so ClipRN is the line count, and ClipCN
        ' is the largest number of tab-separated cells on any line. "a<Tab>b" and "c" on two lines
        ' give ClipRN 2 and ClipCN 2, and an empty clipboard gives 0 and 0.
        ClipRN = Lines.Length - 1
        ClipCN = 0
        For I As Integer = 0 To ClipRN - 1
            ClipCN = Math.Max(ClipCN, Lines(I).Split(CChar(vbTab)).Length)
        Next
    End Sub

    Sub GetSelectCells(ByVal dgv As DataGridView, ByRef R1 As Integer, ByRef C1 As Integer, ByRef R2 As Integer, ByRef C2 As Integer)
        ' With nothing selected, the range is the current cell alone, which must then exist.
        If dgv.SelectedCells.Count = 0 Then
            R1 = dgv.CurrentCell.RowIndex + 1 : R2 = R1
            C1 = dgv.CurrentCell.ColumnIndex + 1 : C2 = C1
            Exit Sub
        End If
        ' The result is the bounding rectangle of all selected cells, 1-based, so a selection that
        ' is not a rectangle widens to its box.
        R1 = Integer.MaxValue : C1 = Integer.MaxValue : R2 = 0 : C2 = 0
        For Each C As DataGridViewCell In dgv.SelectedCells
            R1 = Math.Min(R1, C.RowIndex + 1) : R2 = Math.Max(R2, C.RowIndex + 1)
            C1 = Math.Min(C1, C.ColumnIndex + 1) : C2 = Math.Max(C2, C.ColumnIndex + 1)
        Next
    End Sub

    ''' <summary>
    ''' Cells are selected one by one, and CurrentCell stays where it is.
    ''' </summary>
    Sub SetSelectCells(ByVal dgv As DataGridView, ByVal R1 As Integer, ByVal C1 As Integer, ByVal R2 As Integer, ByVal C2 As Integer)
        dgv.ClearSelection()
        For I As Integer = R1 To R2
            For J As Integer = C1 To C2
                dgv.Rows(I - 1).Cells(J - 1).Selected = True
            Next
        Next
    End Sub

    Sub GetSelectRows(ByVal dgv As DataGridView, ByRef R1 As Integer, ByRef R2 As Integer)
        Dim C1, C2 As Integer
        GetSelectCells(dgv, R1, C1, R2, C2)
    End Sub

    Sub SetSelectRows(ByVal dgv As DataGridView, ByVal R1 As Integer, ByVal R2 As Integer)
        ' The selection mode is CellSelect, so a row is selected as all of its cells.
        SetSelectCells(dgv, R1, 1, R2, dgv.ColumnCount)
    End Sub

    Sub GetSelectColumns(ByVal dgv As DataGridView, ByRef C1 As Integer, ByRef C2 As Integer)
        Dim R1, R2 As Integer
        GetSelectCells(dgv, R1, C1, R2, C2)
    End Sub

    '選択範囲が行全体のとき True
    Function CheckSelectRow(ByVal dgv As DataGridView) As Boolean
        Dim R1, C1, R2, C2 As Integer
        GetSelectCells(dgv, R1, C1, R2, C2)
        ' The result is True only when the box spans every column and its cell count matches the
        ' selection. With 8 columns and rows 3 to 4, 16 selected cells give True and 15 give
        ' False.
        Return C1 = 1 And C2 = dgv.ColumnCount And dgv.SelectedCells.Count = (R2 - R1 + 1) * dgv.ColumnCount
    End Function

    '右クリックの位置のセル（行見出しなら行）を選ぶ。セルか行に当たれば OkF = True
    Sub SetCellPos(ByVal dgv As DataGridView, ByVal X As Integer, ByVal Y As Integer)
        Dim H As DataGridView.HitTestInfo = dgv.HitTest(X, Y)
        ' A row header hit has a row index of 0 or more and a column of -1, so it counts. Column
        ' headers and empty space leave OkF False.
        OkF = H.RowIndex >= 0
        If Not OkF Then Exit Sub
        If H.ColumnIndex >= 0 Then
            ' A press on a cell that is already selected keeps a multi-cell selection for the
            ' context menu.
            If dgv.Rows(H.RowIndex).Cells(H.ColumnIndex).Selected Then Exit Sub
            dgv.CurrentCell = dgv.Rows(H.RowIndex).Cells(H.ColumnIndex)
        ElseIf Not dgv.Rows(H.RowIndex).Selected Then
            ' Moving to the first scrolled-in column avoids a horizontal scroll, and Math.Max
            ' covers the -1 given when no column is shown.
            dgv.CurrentCell = dgv.Rows(H.RowIndex).Cells(Math.Max(dgv.FirstDisplayedScrollingColumnIndex, 0))
            SetSelectRows(dgv, H.RowIndex + 1, H.RowIndex + 1)
        End If
    End Sub

    Sub SetDGVStyle(ByVal dgv As DataGridView)
        With dgv
            ' Users cannot add, delete or resize rows, so only the program sets the row count.
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToResizeRows = False
            .EditMode = DataGridViewEditMode.EditProgrammatically
            ' Under Mono a keystroke still opens the grid's own editor unless the grid is read-only;
            ' the forms edit through their own text boxes.
            .ReadOnly = True
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.EnableResizing
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        End With
    End Sub

    ''' <summary>
    ''' DataGridViewCell.Displayed of the grid's current cell. Mono never sets Displayed, so it is
    ''' read from the part of the cell on screen.
    ''' </summary>
    Function CurrentCellDisplayed(ByVal dgv As DataGridView) As Boolean
        ' True clips the rectangle to the visible area, so a cell scrolled out of view gives width
        ' 0.
        Return dgv.GetCellDisplayRectangle(dgv.CurrentCell.ColumnIndex, dgv.CurrentCell.RowIndex, True).Width > 0
    End Function

    Function GetCellWidth(ByVal Title As String, ByVal L As Integer) As Integer
        ' The width in pixels is the title's columns plus 2, or L if that is larger, times
        ' CharWidth, plus 2. A title "氏名" (4 columns) with L = 3 gives 6 × CharWidth + 2.
        Return Math.Max(NLen(Title) + 2, L) * CharWidth + 2
    End Function

    Function GetFormWidth(ByVal dgv As DataGridView) As Integer
        Dim W As Integer = dgv.RowHeadersWidth + SystemInformation.VerticalScrollBarWidth
        For Each C As DataGridViewColumn In dgv.Columns
            W += C.Width
        Next
        ' The form's frame (Width minus ClientSize.Width) and 4 pixels are added to the row
        ' headers, the scroll bar and all columns. This gives a form width that shows every
        ' column, and it needs the grid to sit on a form already.
        Return W + dgv.FindForm.Width - dgv.FindForm.ClientSize.Width + 4
    End Function

    Sub SetComboDay(ByVal Cmb As ComboBox, ByVal D1 As Integer)
        Cmb.Items.Clear()
        ' Item k stands for day D1 + k, so a caller maps an index back to a day by adding D1.
        For I As Integer = D1 To NDay
            Cmb.Items.Add(DT(I) & "(" & DayName(DW(I)) & ")")
        Next
    End Sub

    Sub SetComboHour(ByVal Cmb As ComboBox, ByVal H1 As Integer)
        Cmb.Items.Clear()
        ' Item k stands for hour H1 + k, the same indexing as SetComboDay.
        For I As Integer = H1 To NHour
            Cmb.Items.Add(HourName(I))
        Next
    End Sub

    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    '++++  フォルダー
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public SysPath As String            'プログラムのフォルダー
    Public LocalAppDataPath As String   'このパソコンの利用者ごとのデータフォルダー
    Public LocalUserDataPath As String

    Sub GetAppPath()
        SysPath = My.Application.Info.DirectoryPath
        ' Local data sits under the local application data folder in ProjectName\VerMajor, one
        ' folder per major version. CreateDirectory makes any missing parents and does nothing
        ' when the folder exists, so this must run before anything writes there.
        LocalAppDataPath = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), ProjectName, VerMajor)
        IO.Directory.CreateDirectory(LocalAppDataPath)
        LocalUserDataPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
    End Sub

    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    '++++  不在届
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public LimitDay As Integer
    Public NReason As Integer
    Public Reason(10) As String

    Function EPlan(ByVal D As Integer) As Integer
        Return DP(D)
    End Function

    Function EWeek(ByVal D As Integer) As Integer
        Return DW(D)
    End Function

    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    '++++  製品登録とバージョン確認
    '  製品番号の方式はこのコードにないため、CheckRightUser はどの登録も認めない。
    '  登録されていない利用者は体験ユーザーとして、印刷（UsableA）と保存（UsableB）が使えない。
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public UserName As String
    Public ProductNo As String
    Public RightUserF As Boolean
    Public SchoolF As Boolean
    Public SchoolAllUserF As Boolean
    Public ServerF As Boolean
    Public UsableA As Boolean
    Public UsableB As Boolean
    Public LimitDate As String

    Sub GetID()
        ' The stored name and number are read first; CheckRightUser then sets RightUserF, SchoolF,
        ' UserName and ProductNo itself.
        UserName = GetSetting(ProjectSubFolder, "FormProduct", "UN", "")
        ProductNo = GetSetting(ProjectSubFolder, "FormProduct", "PN", "")
        CheckRightUser()
        ' Every permission flag below follows RightUserF, and SchoolAllUserF and ServerF need
        ' SchoolF as well.
        SchoolAllUserF = SchoolF And RightUserF
        ServerF = SchoolAllUserF
        UsableA = RightUserF
        UsableB = RightUserF
        LimitDate = ""
    End Sub

    '認められない利用者は体験ユーザーとする
    Sub CheckRightUser()
        RightUserF = False
        SchoolF = False
        UserName = "体験ユーザー"
        ProductNo = ""
    End Sub

    Sub SaveServerID()
        SaveSetting(ProjectSubFolder, "FormProduct", "UN", UserName)
        SaveSetting(ProjectSubFolder, "FormProduct", "PN", ProductNo)
        ' A server save sets SchoolAllUserF at once, and OkF tells the calling dialog that the
        ' save took place.
        SchoolAllUserF = True
        OkF = True
    End Sub

    Sub SaveComID()
        SaveSetting(ProjectSubFolder, "FormProduct", "UN", UserName)
        SaveSetting(ProjectSubFolder, "FormProduct", "PN", ProductNo)
        OkF = True
    End Sub

    Sub InputProduct()
        FormProduct.ShowDialog()
    End Sub

    Sub InputRemoveNo()
        ' OkF stays False when the user answers No.
        OkF = False
        If MsgYesNo("製品の登録を取り消しますか？") <> MsgBoxResult.Yes Then Exit Sub
        Try
            ' DeleteSetting throws when the section does not exist, and that is ignored so a
            ' second removal still goes on. GetID then works out every flag again.
            DeleteSetting(ProjectSubFolder, "FormProduct")
        Catch ex As Exception
        End Try
        GetID()
        OkF = True
    End Sub

    Function MessRightUser(ByVal F As Boolean) As String
        MessRightUser = "ユーザー名：" & UserName & vbCrLf & "製品番号：" & ProductNo
        ' When F is True, the line announcing the registration goes before the name and number.
        If F Then MessRightUser = "製品として登録しました。" & vbCrLf & MessRightUser
    End Function

    Sub DisplayVersion()
        FormVersion.ShowDialog()
    End Sub

    '保存した設定（DALVORIA10.dat）を消し、次の起動で標準の設定に戻す
    Sub InitEnv()
        If MsgYesNo("画面や印刷などの設定を初期化しますか？" & vbCrLf & "（次回の起動から標準の設定になります。）") <> MsgBoxResult.Yes Then Exit Sub
        ' File.Delete raises no error when the file is absent, and GetAppPath has already created
        ' the folder.
        IO.File.Delete(IO.Path.Combine(LocalAppDataPath, "DALVORIA10.dat"))
        LoadIniF = False
    End Sub

    '最新版の番号を設定（VerUp/URL）のアドレスの最後の行から読み、FileVer と比べる
    Sub VerUp(ByVal StartF As Boolean)
        Dim NewVer As String
        Try
            ' The address comes from the URL key of the VerUp section, and a Timeout of 5000 gives
            ' up after five seconds.
            Dim Req As Net.WebRequest = Net.WebRequest.Create(GetSetting(ProjectSubFolder, "VerUp", "URL", "http://localhost:8765/version.txt"))
            Req.Timeout = 5000
            Using R As New IO.StreamReader(Req.GetResponse.GetResponseStream)
                NewVer = R.ReadToEnd.Trim
                ' Only the last line of the reply is kept. With a one-line reply LastIndexOf gives
                ' -1, so the whole text is kept.
                NewVer = NewVer.Substring(NewVer.LastIndexOf(vbLf) + 1).Trim
            End Using
        Catch ex As Exception
            ' Any failure, from the address to the read, ends here, and at startup (StartF True)
            ' it stays silent.
            If Not StartF Then MsgOkE("更新サーバーに接続できないため、最新版を確認できません。")
            Exit Sub
        End Try
        ' Val reads each version as a number, so "10.04" is newer than "10.03". At startup only a
        ' newer version is announced.
        If Val(NewVer) > Val(FileVer) Then
            MsgOkI("新しいバージョン（Ver " & NewVer & "）が公開されています。" & vbCrLf & "（現在のバージョン：Ver " & FileVer & "）")
        ElseIf Not StartF Then
            MsgOkI("最新版（Ver " & FileVer & "）です。")
        End If
    End Sub

    Sub StartVerUp()
        ' This runs at startup only while the Help menu's check item is on. StartF True means no
        ' message appears unless a newer version is out.
        If FormMain.mnuHelpStartVerUp.Checked Then VerUp(True)
    End Sub

End Module

''' <summary>
''' The grid of the forms that handle its keys (Enter opens their own editor) or clear its selection
''' on Leave, as it behaves on Windows: under Mono a key the KeyDown handler has handled still goes
''' on to the grid's own processing (Enter moves the current cell down), and Leave comes while the
''' grid keeps the focus. Mono also moves the current cell and the selection to a cell pressed with
''' the right button, after the MouseDown handlers have read them for their context menu.
''' </summary>
Public Class DataGridViewKey
    Inherits DataGridView
    Protected Overrides Function ProcessDataGridViewKey(ByVal e As KeyEventArgs) As Boolean
        ' OrElse skips the grid's own processing for a key that a handler marked Handled, and
        ' returns True to report the key as processed.
        Return e.Handled OrElse MyBase.ProcessDataGridViewKey(e)
    End Function
    ''' <summary>
    ''' Only MyBase.OnLeave raises Leave, so while the grid is Focused the forms' Leave handlers do
    ''' not run at all.
    ''' </summary>
    Protected Overrides Sub OnLeave(ByVal e As EventArgs)
        ' Mono raises Leave when an MDI child that is already active is activated again, while the
        ' grid keeps the focus; the forms' Leave handlers would clear the selection.
        If Not Focused Then MyBase.OnLeave(e)
    End Sub
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        If e.Button <> MouseButtons.Right Then
            MyBase.OnMouseDown(e)
            Exit Sub
        End If
        ' A right press keeps the cells as the form's handlers left them, as on Windows: a handler
        ' added after theirs notes them before Mono moves them.
        Dim Cell As DataGridViewCell = Nothing, Cells As DataGridViewCell() = Nothing
        ' Handlers run in the order they were added. Keep is added last, so it sees CurrentCell
        ' and SelectedCells after the forms' handlers have run.
        Dim Keep As MouseEventHandler = Sub(S, A)
                                            Cell = CurrentCell
                                            Cells = SelectedCells.Cast(Of DataGridViewCell).ToArray
                                        End Sub
        AddHandler MouseDown, Keep
        MyBase.OnMouseDown(e)
        ' Keep is removed at once, so each right press adds just one handler.
        RemoveHandler MouseDown, Keep
        ' Setting CurrentCell changes the selection too, so the saved selection is rebuilt after
        ' it.
        If CurrentCell IsNot Cell Then CurrentCell = Cell
        ClearSelection()
        For Each C As DataGridViewCell In Cells : C.Selected = True : Next
    End Sub
End Class
