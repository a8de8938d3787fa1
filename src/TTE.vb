''' <summary>
''' Carries out the Edit-menu actions on the grid of the active data window in FormDataA, keeps a
''' ring of undo records for them, and moves data between those grids and the program's global
''' arrays. EditDo reads the selection and changes cells through block, fill and row-shift helpers,
''' then hands the before and after text to SetDo. UnDo and ReDo replay such a record through GetDo,
''' which brings its window up and restores the scroll position. DoIndex and the Do arrays form one
''' shared ring of 101 slots (0 to 100), where a negated DoMenu entry marks an undone step. SetData
''' fills a window from the arrays and clears ChangeF, and GetData writes the grid back only when
''' ChangeF has been set since then.
''' </summary>
Module TTE
    ''' <summary>
    ''' Brings data window QW to the front, restoring it first if it is minimized; GetDo calls it
    ''' before an undo or redo step changes that window.
    ''' </summary>
    Public Sub FormEditShow(ByVal QW As Integer)
        With FormDataA(QW)
            If .WindowState = FormWindowState.Minimized Then .WindowState = FormWindowState.Normal
            .Show()
            ' Mono leaves a form shown again behind the other MDI children while its list of them
            ' has it in front, where BringToFront alone does nothing.
            .SendToBack()
            .BringToFront()
            .Activate()
        End With
    End Sub

    ''' <summary>
    ''' Only a form that has been loaded is replaced, and the new FormData gets the same slot number
    ''' QW, which EditDo later passes to SetDo as the window number of each undo record.
    ''' </summary>
    Public Sub ResetFormData(ByVal QW As Integer)
        If FormDataA(QW).LoadF Then
            FormDataA(QW).Close()
            ' Mono ignores that Close while a modal dialog is open (実授業時数の初期化), so the form
            ' then closes as the user's close does.
            If FormDataA(QW).Visible Then FormDataA(QW).FormData_FormClosing(Nothing, New FormClosingEventArgs(CloseReason.UserClosing, False))
            ' Nor does Mono then raise its Deactivate, so the number of the active data window is
            ' cleared here; the 編集 and print menus would otherwise read the new form never shown.
            If ActiveFormDataNo = QW Then ActiveFormDataNo = 0
            FormDataA(QW) = New FormData
            FormDataA(QW).FormNo = QW
        End If
    End Sub
    Public Sub SetCombo(ByVal ComboObj As ComboBox, ByVal DataNo As Integer)
        ' Refills ComboObj with the choices for column kind DataNo and always ends with a blank
        ' item; a DataNo with no Case here gives only that blank item.
        Dim J, I As Integer
        With ComboObj
            .Items.Clear()
            Select Case DataNo
                Case 0 'クラス
                    For J = 1 To DNC
                        .Items.Add(CName(J))
                    Next
                Case 1 'コース
                    For J = 1 To DNC
                        .Items.Add(CName(J))
                    Next
                    For J = 1 To DNR
                        .Items.Add(RName(J))
                    Next
                    .Items.Add("*")
                Case 2 '科目
                    For J = 1 To DNT
                        .Items.Add(TName(J))
                    Next
                Case 3 '講師
                    For J = 1 To DNS
                        .Items.Add(SName(J))
                    Next
                Case 4 '教室
                    For J = 1 To DNF
                        .Items.Add(FName(J))
                    Next
                Case 5 '行数
                    For J = 1 To 10
                        .Items.Add(CStr(J))
                    Next
                Case 8 '生徒
                    For J = 1 To DNB
                        .Items.Add(BName(J))
                    Next
                Case 9
                    For J = 1 To DNS
                        .Items.Add(SName(J))
                    Next
                    For J = 1 To DNB
                        .Items.Add(BName(J))
                    Next
                Case 10
                    For J = 1 To DNR
                        .Items.Add(RName(J))
                    Next
                Case 11 '-Hアルファベット
                    For J = 1 To DNH
                        .Items.Add(HName(J))
                    Next
                Case 12
                    If ModeNo = 1 Then
                        For I = 1 To NDay
                            For J = 1 To NHour
                                ' Str puts a leading space before a non-negative number and
                                ' Mid(...,2) drops it, so day 2 and hour 3 give the item "23";
                                ' two-digit values simply run together, e.g. day 1 and hour 12
                                ' give "112".
                                .Items.Add(Mid(Str(I), 2) & Mid(Str(J), 2))
                            Next
                        Next
                    End If
                    ' The star and plus items, bare and with the LunchP number appended, are added
                    ' whatever ModeNo is; with LunchP 4 they read "*4" and "+4".
                    .Items.Add("*")
                    .Items.Add("*" & Mid(Str(LunchP), 2))
                    .Items.Add("+")
                    .Items.Add("+" & Mid(Str(LunchP), 2))
            End Select
            .Items.Add("")
        End With
    End Sub
    '=== 10E
    Public Sub EditDo(ByVal Index As Integer)
        ' Runs Edit-menu item Index on the active data window. The selection is read once as
        ' 1-based bounds, rows ISM to IEM and columns JSM to JEM. Every branch that changes cells
        ' ends with SetDo, whose type number picks the restore step in UnDo and ReDo; copy (2) and
        ' the appending paste (3) change no cell and leave no record.
        Dim ISM, JSM, IEM, JEM, NRSM, NCSM As Integer
        Dim Str1, Str2 As String
        Dim I As Integer, RowNo, JJ As Integer
        Dim NumUp As Integer
        Dim StrN, StrM As String
        With FormDataA(ActiveFormDataNo)
            GetSelectCells(.DataGridView1, ISM, JSM, IEM, JEM)
            NRSM = IEM - ISM + 1
            NCSM = JEM - JSM + 1
            Select Case Index
                Case 1  '編集 | 消去
                    ' Cut keeps the removed block on the clipboard and also as undo text A, so
                    ' UnDo type 2 writes it back while ReDo only blanks the area again.
                    ClipT = GetBlockData(.DataGridView1, ISM, JSM, IEM, JEM)
                    SetClipData()
                    FillData(.DataGridView1, ISM, JSM, IEM, JEM, "")
                    Call SetDo(2, .FormNo, ISM, JSM, IEM, JEM, ClipT, "") '10U
                Case 2  '編集 | コピー
                    ClipT = GetBlockData(.DataGridView1, ISM, JSM, IEM, JEM)
                    SetClipData()
                Case 3  '編集 | 貼り付け()
                    Call GetClipData()
                    ' Item 3 appends the selected block to what is already on the clipboard;
                    ' AddNullData is first called on the narrower text with the column difference,
                    ' e.g. a 2-column clip and a 3-column selection give 1 for ClipT.
                    Str1 = GetBlockData(.DataGridView1, ISM, JSM, IEM, JEM)
                    Select Case ClipCN
                        Case Is < NCSM
                            Call AddNullData(ClipT, NCSM - ClipCN)
                        Case Is > NCSM
                            Call AddNullData(Str1, ClipCN - NCSM)
                    End Select
                    ClipT = ClipT & Str1
                    SetClipData()
                Case 4  '編集 | 範囲を貼り付け
                    Call GetClipData()
                    ' A single selected cell is grown to the clipboard's size, cut short at row
                    ' MMax and column JN. Str2 is read back from the grid after the write, so the
                    ' redo text is the area's content afterwards rather than the whole clip.
                    If ISM = IEM And JSM = JEM Then
                        IEM = ISM + ClipRN - 1
                        JEM = JSM + ClipCN - 1
                        If IEM > .MMax Then IEM = .MMax
                        If JEM > .JN Then JEM = .JN
                        With FormDataA(ActiveFormDataNo)
                            Call SetSelectCells(.DataGridView1, ISM, JSM, IEM, JEM)
                        End With
                        Str1 = GetBlockData(.DataGridView1, ISM, JSM, IEM, JEM)
                        With FormDataA(ActiveFormDataNo)
                            Call SetBlockData(.DataGridView1, ISM, JSM, IEM, JEM, ClipT)
                        End With
                        Str2 = GetBlockData(.DataGridView1, ISM, JSM, IEM, JEM)
                    Else
                        Str2 = ClipT
                        ' For a larger selection the clip is repeated enough times to cover its
                        ' rows, NumUp extra copies with NumUp = (NRSM-1)\ClipRN; e.g. 5 rows and a
                        ' 2-row clip give NumUp 2, three copies and 6 rows of text for a 5-row
                        ' area.
                        NumUp = (NRSM - 1) \ ClipRN
                        For I = 1 To NumUp
                            Str2 = Str2 & ClipT
                        Next
                        Str1 = GetBlockData(.DataGridView1, ISM, JSM, IEM, JEM)
                        With FormDataA(ActiveFormDataNo)
                            Call SetBlockData(.DataGridView1, ISM, JSM, IEM, JEM, Str2)
                        End With
                    End If
                    Call SetDo(3, .FormNo, ISM, JSM, IEM, JEM, Str1, Str2) '10U
                Case 5  '編集 | 繰り返して貼り付け()
                    ' Fill-down: the first selected row (ISM to ISM) is read and repeated NRSM
                    ' times, so every selected row gets the top row's values; Str1 is then reused
                    ' for the old content as undo text.
                    Str1 = GetBlockData(.DataGridView1, ISM, JSM, ISM, JEM)
                    Str2 = ""
                    For I = 1 To NRSM
                        Str2 = Str2 & Str1
                    Next
                    Str1 = GetBlockData(.DataGridView1, ISM, JSM, IEM, JEM)
                    With FormDataA(ActiveFormDataNo)
                        Call SetBlockData(.DataGridView1, ISM, JSM, IEM, JEM, Str2)
                    End With
                    Call SetDo(4, .FormNo, ISM, JSM, IEM, JEM, Str1, Str2) '10U
                Case 6  '編集 | クリア
                    ' Clear differs from cut only in leaving the clipboard unchanged; the old text
                    ' still goes to the undo record.
                    Str1 = GetBlockData(.DataGridView1, ISM, JSM, IEM, JEM)
                    FillData(.DataGridView1, ISM, JSM, IEM, JEM, "")
                    Call SetDo(5, .FormNo, ISM, JSM, IEM, JEM, Str1, "") '10U
                Case 7   '編集 | --- 行ケア
                Case 8  '編集 | 行を削除
                    ' Rows ISM to IEM are removed whole, so the rows below move up; RowF is passed
                    ' as 1 (True) and reaches SetSelectDGV on undo and redo.
                    ClipT = GetBlockData(.DataGridView1, ISM, JSM, IEM, JEM)
                    SetClipData()
                    Call DelRow(.DataGridView1, ISM, IEM)
                    Call SetDo(6, .FormNo, ISM, JSM, IEM, JEM, ClipT, "", 1)
                Case 9  '編集 | 行をコピーして貼り付け()
                    Call GetClipData()
                    If ISM = IEM Then
                        ' With one row selected, the insert height is the clip's row count, cut so
                        ' it ends at MMax; e.g. MMax 100, row 98 and a 5-row clip give 3 rows.
                        ' CheckSpace must pass before any row moves, since InsRow drops the bottom
                        ' rows off the grid.
                        If ISM + ClipRN - 1 > .MMax Then ClipRN = .MMax - ISM + 1
                        If CheckSpace(ClipRN) = 0 Then Exit Sub
                        IEM = ISM + ClipRN - 1
                        Call InsRow(.DataGridView1, ISM, IEM)
                        With FormDataA(ActiveFormDataNo)
                            Call SetSelectRows(.DataGridView1, ISM, IEM)
                        End With
                        With FormDataA(ActiveFormDataNo)
                            Call SetBlockData(.DataGridView1, ISM, JSM, IEM, JEM, ClipT)
                        End With
                    Else
                        ' With several rows selected, the selection's height is used and the clip
                        ' is written into it as it is.
                        If CheckSpace(NRSM) = 0 Then Exit Sub
                        Call InsRow(.DataGridView1, ISM, IEM)
                        With FormDataA(ActiveFormDataNo)
                            Call SetBlockData(.DataGridView1, ISM, JSM, IEM, JEM, ClipT)
                        End With
                    End If
                    Call SetDo(7, .FormNo, ISM, JSM, IEM, JEM, "", ClipT, 1)
                Case 10  '編集 | 行を挿入して貼り付け()
                    Call GetClipData()
                    If CheckSpace(NRSM) = 0 Then Exit Sub
                    Call InsRow(.DataGridView1, ISM, IEM)
                    With FormDataA(ActiveFormDataNo)
                        Call SetBlockData(.DataGridView1, ISM, JSM, IEM, JEM, ClipT)
                    End With
                    Call SetDo(8, .FormNo, ISM, JSM, IEM, JEM, "", ClipT, 1) '10U
                    ' After the insert, the first NRSM lines are cut from ClipT and the rest goes
                    ' back to the clipboard, so repeating item 10 pastes the following rows of the
                    ' clip; with fewer line breaks than NRSM the clipboard is left empty.
                    For I = 1 To NRSM
                        JJ = InStr(ClipT, vbCrLf)
                        If JJ = 0 Then
                            ClipT = ""
                            Exit For
                        End If
                        ClipT = Mid(ClipT, JJ + 2)
                    Next
                    Call SetClipData()
                Case 11  '編集 | 空行の挿入
                    ' Inserts NRSM blank rows; the record carries empty texts because undoing it
                    ' only deletes those rows again.
                    If CheckSpace(NRSM) = 0 Then Exit Sub
                    Call InsRow(.DataGridView1, ISM, IEM)
                    Call SetDo(9, .FormNo, ISM, JSM, IEM, JEM, "", "", 1) '10U
                Case 12  '編集 | 行の削除
                    ' Unlike item 8, this deletion keeps the removed rows only in the undo record,
                    ' not on the clipboard.
                    Str1 = GetBlockData(.DataGridView1, ISM, JSM, IEM, JEM)
                    Call DelRow(.DataGridView1, ISM, IEM)
                    Call SetDo(10, .FormNo, ISM, JSM, IEM, JEM, Str1, "", 1) '10U
                Case 13  '編集 | 行を複製
                    ' Item 13 handles each selected row as one item: its index from GetI goes to
                    ' Plus1 and is appended to UpKoma, stopping once NUpKoma reaches 3000. The
                    ' indices, joined with SetInt after their count, become one SetDoM record of
                    ' type 26, and the tables are redrawn.
                    NumUp = 0 : StrN = "" : StrM = ""
                    For RowNo = ISM To IEM
                        If NUpKoma >= 3000 Then
                            StrN = StrN & "未代入コマの数が多過ぎます。" & vbCrLf
                            Exit For
                        End If
                        I = GetI(RowNo)
                        Call Plus1(I)
                        NumUp = NumUp + 1
                        NUpKoma = NUpKoma + 1
                        UpKoma(NUpKoma) = I
                        StrM = StrM & SetInt(I)
                    Next
                    If NumUp > 0 Then
                        Call SetDoM(26, SetInt(NumUp) & StrM)
                        Call DisplayAllTable()
                    End If
                    ' A message appears only when the 3000 limit stopped the loop, giving how many
                    ' rows were done before it, or that none were.
                    If Len(StrN) > 0 Then
                        If NumUp > 0 Then
                            StrN = StrN & Mid(Str(NumUp), 2) & "個のコマを複製しました。"
                        Else
                            StrN = StrN & "コマを複製できませんでした。"
                        End If
                        MsgOkE(StrN)
                    End If
            End Select
        End With
    End Sub
    Public Sub UnDo()
        ' Undoes the record at DoIndex. Types above 10 go whole to UnDoM with 10 taken off; on
        ' that path neither DoIndex nor the sign of DoMenu is changed here.
        Dim I1, J1, I2, J2, PW, QW As Integer
        Dim RowF As Boolean
        Dim A As String = ""
        Dim B As String = ""
        PW = DoMenu(DoIndex)
        If PW > 10 Then
            Call UnDoM(PW - 10)
        Else
            Call GetDo(QW, I1, J1, I2, J2, A, B, RowF)
            ' Negating the type marks the slot as undone while keeping it for ReDo; the index then
            ' steps back, wrapping from 0 to 100.
            DoMenu(DoIndex) = -DoMenu(DoIndex)
            DoIndex = DoIndex - 1
            If DoIndex < 0 Then DoIndex = 100
            With FormDataA(QW)
                ' Record positions are 1-based, hence the -1 on the row and cell indexes.
                .DataGridView1.CurrentCell = .DataGridView1.Rows(I1 - 1).Cells(J1 - 1)
                Call SetSelectDGV(.DataGridView1, I1, J1, I2, J2, RowF)
                .ChangeF = True
                ' A holds the area's content before the edit: types 1 to 5 only write it back, 6
                ' and 10 re-insert the deleted rows before writing it, and 7, 8 and 9, which
                ' inserted rows, delete them again.
                Select Case PW
                    Case 1
                        Call SetBlockData(.DataGridView1, I1, J1, I2, J2, A)
                    Case 2
                        Call SetBlockData(.DataGridView1, I1, J1, I2, J2, A)
                    Case 3
                        Call SetBlockData(.DataGridView1, I1, J1, I2, J2, A)
                    Case 4
                        Call SetBlockData(.DataGridView1, I1, J1, I2, J2, A)
                    Case 5
                        Call SetBlockData(.DataGridView1, I1, J1, I2, J2, A)
                    Case 6
                        Call InsRow(.DataGridView1, I1, I2)
                        Call SetBlockData(.DataGridView1, I1, J1, I2, J2, A)
                    Case 7
                        Call DelRow(.DataGridView1, I1, I2)
                    Case 8
                        Call DelRow(.DataGridView1, I1, I2)
                    Case 9
                        Call DelRow(.DataGridView1, I1, I2)
                    Case 10
                        Call InsRow(.DataGridView1, I1, I2)
                        Call SetBlockData(.DataGridView1, I1, J1, I2, J2, A)
                End Select
            End With
            FormMain.SetMenuDo()
        End If
    End Sub
    Public Sub ReDo()
        ' Redoes the slot after DoIndex: the index moves forward (100 wraps to 0) and the type is
        ' negated back to positive before it is read.
        Dim I1, J1, I2, J2, PW, QW As Integer
        Dim RowF As Boolean
        Dim A As String = ""
        Dim B As String = ""
        DoIndex = DoIndex + 1
        If DoIndex > 100 Then DoIndex = 0
        DoMenu(DoIndex) = -DoMenu(DoIndex)
        PW = DoMenu(DoIndex)
        If PW > 10 Then
            Call ReDoM(PW - 10)
        Else
            Call GetDo(QW, I1, J1, I2, J2, A, B, RowF)
            With FormDataA(QW)
                .DataGridView1.CurrentCell = .DataGridView1.Rows(I1 - 1).Cells(J1 - 1)
                Call SetSelectDGV(.DataGridView1, I1, J1, I2, J2, RowF)
                .ChangeF = True
                ' B is the content after the edit; cut (2) and clear (5) were stored with an empty
                ' B, so they are redone by filling the area with empty strings, and the row types
                ' repeat their insert or delete.
                Select Case PW
                    Case 1
                        Call SetBlockData(.DataGridView1, I1, J1, I2, J2, B)
                    Case 2
                        FillData(.DataGridView1, I1, J1, I2, J2, "")
                    Case 3
                        Call SetBlockData(.DataGridView1, I1, J1, I2, J2, B)
                    Case 4
                        Call SetBlockData(.DataGridView1, I1, J1, I2, J2, B)
                    Case 5
                        FillData(.DataGridView1, I1, J1, I2, J2, "")
                    Case 6
                        Call DelRow(.DataGridView1, I1, I2)
                    Case 7
                        Call InsRow(.DataGridView1, I1, I2)
                        Call SetBlockData(.DataGridView1, I1, J1, I2, J2, B)
                    Case 8
                        Call InsRow(.DataGridView1, I1, I2)
                        Call SetBlockData(.DataGridView1, I1, J1, I2, J2, B)
                    Case 9
                        Call InsRow(.DataGridView1, I1, I2)
                    Case 10
                        Call DelRow(.DataGridView1, I1, I2)
                End Select
            End With
            FormMain.SetMenuDo()
        End If
    End Sub
    '===10E
    Private Function CheckSpace(ByVal L As Integer) As Integer
        ' Returns 1 when the last L rows, MMax-L+1 to MMax, are empty in every column, otherwise
        ' shows a message and returns 0; these are the rows InsRow pushes out of the grid. E.g.
        ' MMax 100 and L 3 check rows 98 to 100. An empty cell gives an empty string through CStr,
        ' which fails the > "" test.
        Dim I, J As Integer

        With FormDataA(ActiveFormDataNo)
            For I = .MMax - L + 1 To .MMax
                For J = 1 To .JN
                    If CStr(.DataGridView1.Rows(I - 1).Cells(J - 1).Value) > "" Then
                        MsgOkE("挿入のためのスペースが足りません。")
                        CheckSpace = 0
                        Exit Function
                    End If
                Next
            Next
        End With
        CheckSpace = 1
    End Function
    ''' <summary>
    ''' Deletes 1-based rows RowA to RowB without changing RowCount: each later row is copied up by
    ''' NRS and the last NRS rows are blanked. E.g. RowCount 10 and rows 3 to 4 give NRS 2, grid
    ''' rows 2 to 7 (0-based) take rows 4 to 9, and rows 8 and 9 become empty.
    ''' </summary>
    Public Sub DelRow(ByVal dgv As DataGridView, ByVal RowA As Integer, ByVal RowB As Integer)
        Dim II, JJ As Integer
        Dim NRS As Integer
        NRS = RowB - RowA + 1
        With dgv
            For II = RowA - 1 To .RowCount - NRS - 1
                For JJ = 0 To .ColumnCount - 1
                    .Rows(II).Cells(JJ).Value = .Rows(II + NRS).Cells(JJ).Value
                Next
            Next
            For II = .RowCount - NRS To .RowCount - 1
                For JJ = 0 To .ColumnCount - 1
                    .Rows(II).Cells(JJ).Value = ""
                Next
            Next
        End With
    End Sub
    ''' <summary>
    ''' Opens blank 1-based rows RowA to RowB without changing RowCount; the values of the last NRS
    ''' rows are lost, which is why EditDo runs CheckSpace first.
    ''' </summary>
    Public Sub InsRow(ByVal dgv As DataGridView, ByVal RowA As Integer, ByVal RowB As Integer)
        Dim II, JJ As Integer
        Dim NRS As Integer
        NRS = RowB - RowA + 1
        With dgv
            ' Copies from the bottom upward so no row is overwritten before it is read; e.g.
            ' RowCount 10 and rows 3 to 4 copy 0-based rows 7 down to 2 into 9 down to 4, then
            ' blank rows 2 and 3.
            For II = .RowCount - NRS - 1 To RowA - 1 Step -1
                For JJ = 0 To .ColumnCount - 1
                    .Rows(II + NRS).Cells(JJ).Value = .Rows(II).Cells(JJ).Value
                Next
            Next
            For II = RowA To RowB
                For JJ = 0 To .ColumnCount - 1
                    .Rows(II - 1).Cells(JJ).Value = ""
                Next
            Next
        End With
    End Sub
    '=== 10U  
    '【koB】
    Public Sub SetDo(ByVal PW As Integer, ByVal QW As Integer, ByVal Row1 As Integer, ByVal Col1 As Integer, _
                    ByVal Row2 As Integer, ByVal Col2 As Integer, ByVal A As String, ByVal B As String, _
                     Optional ByVal RowF As Boolean = False)
        ' Stores one undo record in the next ring slot (100 wraps to 0) and sets the following
        ' slot's type to 0, so an earlier undone step no longer sits right after the new record.
        ' With 101 slots, the 102nd record overwrites the oldest. The scroll position is saved and
        ' ChangeF set only when QW names a window.
        Dim I11 As Integer
        DoIndex = DoIndex + 1
        If DoIndex > 100 Then DoIndex = 0
        DoMenu(DoIndex) = PW
        DoFormNo(DoIndex) = QW
        DoIS(DoIndex) = Row1
        DoJS(DoIndex) = Col1
        DoIE(DoIndex) = Row2
        DoJE(DoIndex) = Col2
        DoA(DoIndex) = A
        DoB(DoIndex) = B
        DoRowF(DoIndex) = RowF
        I11 = DoIndex + 1
        If I11 > 100 Then I11 = 0
        DoMenu(I11) = 0
        If QW > 0 Then
            DoTopRow(DoIndex) = FormDataA(QW).DataGridView1.FirstDisplayedScrollingRowIndex
            DoLeftCol(DoIndex) = FormDataA(QW).DataGridView1.FirstDisplayedScrollingColumnIndex
            FormDataA(QW).ChangeF = True
        End If
        FormMain.SetMenuDo()
    End Sub
    '【koG】
    Public Sub GetDo(ByRef QW As Integer, ByRef I1 As Integer, ByRef J1 As Integer, _
                ByRef I2 As Integer, ByRef J2 As Integer, ByRef A As String, ByRef B As String, _
                 Optional ByRef RowF As Boolean = False)
        ' Reads the record at DoIndex into the ByRef arguments without moving the index; for a
        ' window number above 0 it then brings that window up and restores the scroll position
        ' saved by SetDo. Setting those indexes can throw when they no longer fit the grid, and
        ' such errors are ignored so the step still goes on.
        QW = DoFormNo(DoIndex)
        I1 = DoIS(DoIndex)
        I2 = DoIE(DoIndex)
        J1 = DoJS(DoIndex)
        J2 = DoJE(DoIndex)
        A = DoA(DoIndex)
        B = DoB(DoIndex)
        RowF = DoRowF(DoIndex)
        If QW = 0 Then Exit Sub
        Call FormEditShow(QW)
        With FormDataA(QW)
            Try
                .DataGridView1.FirstDisplayedScrollingRowIndex = DoTopRow(DoIndex)
                .DataGridView1.FirstDisplayedScrollingColumnIndex = DoLeftCol(DoIndex)
            Catch ex As Exception
            End Try
        End With
    End Sub
    Public Sub ResetDo() '【koR】
        ' Empties the undo history: the types, both texts and Shiori are cleared and the index
        ' returns to 0 before the menu state is refreshed.
        DoIndex = 0
        Array.Clear(DoMenu, 0, DoMenu.Length)
        Array.Clear(DoA, 0, DoA.Length)
        Array.Clear(DoB, 0, DoB.Length)
        Array.Clear(Shiori, 0, Shiori.Length)
        FormMain.SetMenuDo()
    End Sub
    Private Sub DoReadPara(ByRef A As String, ByRef B As String, _
                           ByRef QW As Integer, ByRef I As Integer, ByRef J1 As Integer, ByRef J2 As Integer, _
                           ByRef DA As String, ByRef DB As String)
        ' Reads four comma-separated numbers from the front of A, then a text up to the next
        ' carriage return from A and one from B; both are ByRef and are left holding what remains.
        QW = DoReadVal(A)
        I = DoReadVal(A)
        J1 = DoReadVal(A)
        J2 = DoReadVal(A)
        DA = DoReadStr(A)
        DB = DoReadStr(B)
    End Sub
    Public Function DoReadVal(ByRef A As String) As Integer
        Dim Str1 As String
        Dim I As Integer
        ' Takes the text before the first comma as the number and removes it with the comma from
        ' A; with no comma the whole rest is used and A becomes empty. E.g. "3,12,x" gives 3 and
        ' leaves "12,x"; Val gives 0 for text that does not start with a number.
        I = InStr(A, ",")
        If I = 0 Then
            Str1 = A : A = ""
        Else
            Str1 = Left(A, I - 1)
            A = Mid(A, I + 1)
        End If
        DoReadVal = Val(Str1)
    End Function
    Public Function DoReadStr(ByRef A As String) As String
        Dim Str1 As String
        Dim I As Integer
        ' Same scheme with vbCr as the separator; only the CR is removed, so after a CR-LF pair
        ' the LF stays at the start of A.
        I = InStr(A, vbCr)
        If I = 0 Then
            Str1 = A : A = ""
        Else
            Str1 = Left(A, I - 1)
            A = Mid(A, I + 1)
        End If
        DoReadStr = Str1
    End Function
    '================
    Public Sub SetData(ByRef QW As Integer) '【SBg】
        ' Loads window QW's grid from the global arrays and clears ChangeF, so GetData copies
        ' nothing back until ChangeF is set again. QW 1 keeps its existing row count, while QW 2
        ' to 4 size the grid to their data and set NoF 0 and IB 1.
        Dim I, J As Integer
        With FormDataA(QW)
            Select Case QW
                Case 1  '日課表
                    ' The day table shows DNA stored rows, blanks the rest up to MMax and starts
                    ' at IB = NA+1; e.g. NA 5 puts the current cell on row 6.
                    .NE = DNA
                    .IB = NA + 1
                    Call SetNo(QW)
                    For I = 1 To .NE
                        For J = 1 To .JN
                            .DataGridView1.Rows(I - 1).Cells(J - 1).Value = DataA(I, J)
                        Next
                    Next
                    For I = .NE + 1 To .MMax
                        For J = 1 To .JN
                            .DataGridView1.Rows(I - 1).Cells(J - 1).Value = ""
                        Next
                    Next
                Case 2  '予定表
                    .MMax = NDays
                    .NE = NDays
                    .NoF = 0
                    .IB = 1
                    SetDGVStyle(.DataGridView1)
                    With .DataGridView1
                        .RowCount = NDays
                        For I = 1 To NDays
                            ' Row header from PlanD(0,I) and the single value column from
                            ' PlanD(1,I); GetData writes back only PlanD(1,I).
                            .Rows(I - 1).HeaderCell.Value = PlanD(0, I)
                            .Rows(I - 1).Cells(0).Value = PlanD(1, I)
                        Next
                    End With
                Case 3  '科目基本設定
                    .MMax = NT
                    .NE = NT
                    .NoF = 0
                    .IB = 1
                    SetDGVStyle(.DataGridView1)
                    With .DataGridView1
                        .RowCount = NT
                        ' Rows follow the order in TNo; a base count of 0 or less shows as a blank
                        ' cell, which GetData reads back as 0.
                        For I = 1 To NT
                            .Rows(I - 1).HeaderCell.Value = TName(TNo(I))
                            If TKBase(TNo(I)) > 0 Then
                                .Rows(I - 1).Cells(0).Value = TKBase(TNo(I))
                            Else
                                .Rows(I - 1).Cells(0).Value = ""
                            End If
                        Next
                    End With
                Case 4  '合同授業設定
                    .MMax = NC
                    .NE = NC
                    .NoF = 0
                    .IB = 1
                    SetDGVStyle(.DataGridView1)
                    With .DataGridView1
                        .RowCount = NC
                        ' Columns 1 to NS show JisuuS and the NB columns after them JisuuB, with
                        ' zeros blank; GetData splits them at JNNS.
                        For I = 1 To NC
                            .Rows(I - 1).HeaderCell.Value = CName(I)
                            For J = 1 To NS
                                If JisuuS(I, J) > 0 Then
                                    .Rows(I - 1).Cells(J - 1).Value = JisuuS(I, J)
                                Else
                                    .Rows(I - 1).Cells(J - 1).Value = ""
                                End If
                            Next
                            For J = 1 To NB
                                If JisuuB(I, J) > 0 Then
                                    .Rows(I - 1).Cells(NS + J - 1).Value = JisuuB(I, J)
                                Else
                                    .Rows(I - 1).Cells(NS + J - 1).Value = ""
                                End If
                            Next
                        Next
                    End With
            End Select
            ' Row IB must exist, as the current cell is set on row IB, column 1.
            SetTopRow(.DataGridView1, .IB)
            .DataGridView1.CurrentCell = .DataGridView1.Rows(.IB - 1).Cells(0)
            .ChangeF = False
        End With
    End Sub
    '=== 10U  
    Private Sub SetNo(ByVal QW As Integer)
        ' Numbers the row headers 1 to MMax as text.
        Dim I, N As Integer
        N = FormDataA(QW).MMax
        With FormDataA(QW).DataGridView1
            For I = 1 To N
                .Rows(I - 1).HeaderCell.Value = I.ToString '10U
            Next
        End With
    End Sub
    Public Sub SetCellColor(ByRef I1 As Integer, ByRef I2 As Integer, ByVal Color1 As Color)
        ' Sets the text colour of rows I1 to I2 in the day table (window 1), first 8 columns only.
        Dim I, J As Integer
        With FormDataA(1).DataGridView1
            For I = I1 To I2
                For J = 1 To 8
                    .Rows(I - 1).Cells(J - 1).Style.ForeColor = Color1
                Next
            Next
        End With
    End Sub
    Public Sub GetData(ByRef QW As Integer) '【GDT】
        ' Writes window QW back into the global arrays only if ChangeF is set, raises the matching
        ' Changed flag, and clears ChangeF.
        Dim KNum, NBase As Integer
        Dim I, J As Integer
        With FormDataA(QW)
            If .ChangeF = False Then Exit Sub
            Select Case QW
                Case 1  '日課表
                    ' The day table's length becomes its last non-empty row, e.g. 40 if row 40 is
                    ' the lowest with any value; rows before IB are not read back.
                    .NE = GetDataN(QW)
                    DNA = .NE
                    For I = .IB To .NE
                        For J = 1 To .JN
                            DataA(I, J) = .DataGridView1.Rows(I - 1).Cells(J - 1).Value
                        Next
                    Next
                    ChangedNikkaF = True
                Case 2  '予定表
                    For I = 1 To .NE
                        PlanD(1, I) = .DataGridView1.Rows(I - 1).Cells(0).Value
                    Next
                    ChangedPlanF = True
                Case 3  '科目基本設定
                    ' Val of a blank or non-number cell is 0 and negatives become 0. TK moves by
                    ' the change of its base: base 4 to 6 with TK 10 gives TK 12.
                    For I = 1 To .NE
                        KNum = Val(.DataGridView1.Rows(I - 1).Cells(0).Value)
                        If KNum < 0 Then KNum = 0
                        NBase = TKBase(TNo(I))
                        TKBase(TNo(I)) = KNum
                        TK(TNo(I)) = TK(TNo(I)) + KNum - NBase
                    Next
                    ChangedKansuuF = True
                Case 4  '合同授業設定
                    ' Blank, zero or negative cells store 0; the JisuuB columns start right after
                    ' the first JNNS columns.
                    For I = 1 To .NE
                        For J = 1 To .JNNS
                            KNum = Val(.DataGridView1.Rows(I - 1).Cells(J - 1).Value)
                            If KNum > 0 Then
                                JisuuS(I, J) = KNum
                            Else
                                JisuuS(I, J) = 0
                            End If
                        Next
                        For J = 1 To .JNNB
                            KNum = Val(.DataGridView1.Rows(I - 1).Cells(.JNNS + J - 1).Value)
                            If KNum > 0 Then
                                JisuuB(I, J) = KNum
                            Else
                                JisuuB(I, J) = 0
                            End If
                        Next
                    Next
                    ChangedJisuuF = True
            End Select
            .ChangeF = False
        End With
    End Sub
    '=== 10U  
    Public Function GetDataN(ByRef QW As Integer) As Integer
        ' Returns the 1-based number of the lowest row up to MMax with any non-empty cell by
        ' scanning upward from MMax, or 0 when every row is empty.
        Dim J, I As Integer
        With FormDataA(QW)
            For I = .MMax To 1 Step -1 '10U
                For J = 1 To .JN
                    If CStr(.DataGridView1.Rows(I - 1).Cells(J - 1).Value) > "" Then
                        Return I
                    End If
                Next
            Next
        End With
        GetDataN = 0
    End Function
End Module
