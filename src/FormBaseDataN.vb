' Shows a read-only table of eight data categories, comparing how many entries of each are in use
' with a fixed maximum and colouring the usage percentage by how full it is. Load restores the
' window position and any saved column widths, then fills one row per category from index-aligned
' arrays of counts, maxima and titles. FormClosing writes the position and widths back under the
' same keys, so the next Load picks them up. F1 or the help button opens the same help topic.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Friend Class FormBaseDataN
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Row count and column count of the grid; the arrays below start at index 1, and element 0 is
    ''' an unused placeholder.
    ''' </summary>
    Dim MMax As Integer = 8
    Dim JN As Integer = 3
	
    ' Me.Name is still empty while field initialisers run, so the name is written out.
    Dim FormName As String = "FormBaseDataN"
    '基本データ数
	Private Sub FormBaseDataN_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        '基本データ数、使用数、使用率（%）
        Dim MA() As Integer = New Integer() {0, 200, 100, 100, 300, 200, 200, 50, 3000}
        ' Current counts, taken from shared values, that line up by index with the maxima in MA
        ' and the titles in HEADER1.
        Dim MC() As Integer = New Integer() {0, NT, NC, NF, NS, NB, NR, NH, NA}

        Dim HEADER1() As String = New String() {"", "教師名", "クラス名", "特別教室名", "科目名", _
                               "選択科目名", "選択クラス名", "分類名", "コマデータ"}
        Dim HEADER2 As String() = {"", "使用数", "最大数", "使用率(%)"}
        Dim WP As Integer
        'フォーム位置の復元
        Call LoadForm(Me, Nothing)
        '一覧表の設定
        Call SetDGVStyle(DataGridView1)

        With DataGridView1

            .RowTemplate.DefaultCellStyle.ForeColor() = NormalCellForeColor

            .RowCount = MMax
            .ColumnCount = JN
            .TopLeftHeaderCell.Value = ""
            '行見出し幅
            .RowHeadersWidth = GetKeyInt(FormName, "ColWidth0", 18 * CharWidth + 2)
            '列見出し
            For WP = 1 To JN
                With .Columns(WP - 1)
                    .HeaderCell.Value = HEADER2(WP)
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                    ' Str puts a leading space before a positive number and Mid(...,2) drops it,
                    ' so the keys become "ColWidth1" to "ColWidth3", matching the ones FormClosing
                    ' saves; with no saved value, the width fits the header text.
                    .Width = GetKeyInt(FormName, "ColWidth" & Mid(Str(WP), 2), GetCellWidth(HEADER2(WP), 8))
                End With
            Next WP
            '行見出し・セル値
            Dim P As Integer
            For WP = 1 To MMax
                With .Rows(WP - 1)
                    .HeaderCell.Value = HEADER1(WP)
                    ' Usage percentage: for example, 150 teachers out of 200 gives 75. Every MA
                    ' entry from 1 to 8 is nonzero, so the division is always defined.
                    P = CInt(MC(WP) / MA(WP) * 100)
                    ' Above 90 is red and 71 to 90 is yellow, so exactly 90 stays yellow and
                    ' exactly 70 stays white.
                    Select Case P  '０８．１２．１４
                        Case Is > 90
                            .Cells(2).Style.BackColor = Color.Red
                        Case Is > 70
                            .Cells(2).Style.BackColor = Color.Yellow
                        Case Else
                            .Cells(2).Style.BackColor = Color.White
                    End Select

                    .Cells(0).Value = MC(WP)
                    .Cells(1).Value = MA(WP)
                    .Cells(2).Value = P

                End With
            Next WP


            ' Clears the default highlight on the first cell so no value looks selected; focus
            ' then goes to OK.
            .CurrentCell.Selected = False
        End With
        btnOK.Select()
    End Sub
    Private Sub FormBaseData_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case eventArgs.KeyCode
            Case System.Windows.Forms.Keys.F1
                Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, "基本データ数.htm")
        End Select
    End Sub
    Private Sub FormBaseData_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Call SaveForm(Me, Nothing)
        ' Uses the same keys that Load reads, so widths the user changes carry over to the next
        ' opening.
        Call SetKeyInt(FormName, "ColWidth0", DataGridView1.RowHeadersWidth)
        Dim WP As Integer
        For WP = 1 To JN
            Call SetKeyInt(FormName, "ColWidth" & Mid(Str(WP), 2), DataGridView1.Columns(WP - 1).Width)
        Next WP

    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, "基本データ数.htm")
    End Sub
	
	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()  '画面を消す
    End Sub
End Class
