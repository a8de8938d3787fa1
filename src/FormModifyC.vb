' Shows and edits one class's timetable: Picture1 draws that class's cells for days DayTop to
' DayBottom and hours 1 to NHour, and Picture2 lists the UpKoma entries that belong to the class.
' Both are painted into the off-screen Bitmap1 and Bitmap2 through the shared GraphicsA and copied
' out in the Paint handlers, while cursor outlines also go straight to the screen. Mouse and key
' handlers either act at once or start a pending step held in SettingNo. SettingOn locks the form
' for that step, and SettingOff or SettingCancel end it, with SetPos placing the cursor by
' ModifyNo. Edits record their change through SetDoM and redraw through DisplayAllTable.
Option Strict Off
Imports System.Drawing.Graphics
Imports System.Math
Imports VB = Microsoft.VisualBasic

''' <summary>
''' Keeps little state of its own. It reads and writes module-level values such as PosC, NC, DayTop,
''' DayBottom, SettingNo, SettingF, OkF and the cell tables, which other modify forms also see.
''' </summary>
Friend Class FormModifyC
  Inherits System.Windows.Forms.Form
  '-------------------------------------------------------------------------------
  Public LoadF As Boolean
  '-------------------------------------------------------------------------------
  Private PD As Integer       '現在位置(D,H)
  ''' <summary>
  ''' Together with PD, holds the cursor cell in Picture1 as an absolute day number and an hour. The
  ''' HScroll1 handler keeps PD inside DayTop..DayBottom, because DrawPos places the outline by D -
  ''' DayTop.
  ''' </summary>
  Private PH As Integer
  ''' <summary>
  ''' Start cell of a move, a suggestion or a Shift-drag range. SettingOff redraws it in normal
  ''' colours when PosKomaF is set, and SetPos moves the cursor back to it when ModifyNo is 1.
  ''' </summary>
  Private SD As Integer       '開始位置(D,H)
  ''' <summary>
  ''' Hour of the start cell; always paired with SD.
  ''' </summary>
  Private SH As Integer
  ''' <summary>
  ''' Tells which picture shows the cursor outline: 0 none, 1 Picture1, 2 Picture2. Scroll handlers
  ''' redraw the outline only for the picture named here.
  ''' </summary>
  Private PicPos As Integer   '点線位置
  ''' <summary>
  ''' Class number (already mapped through CNo, not a combo index) whose CTable row DisplayKoma and
  ''' KomaColor read. Only DisplayTable sets it.
  ''' </summary>
  Private CurrentC As Integer '現在表示中のクラス番号
  ''' <summary>
  ''' First argument KomaDown receives when SettingNo 2 is completed by Return or a left click.
  ''' MenuModify sets it to 1 for item 15 and to 2 for item 17.
  ''' </summary>
  Private DownNo As Integer
  '--- 表示用未代入コマ ---
  Private KomaA As Integer
  ''' <summary>
  ''' KomaA and KomaB are the first and last list indexes visible in Picture2. DisplayUpTable takes
  ''' KomaA from HScroll2.Value and clips KomaB to KomaN.
  ''' </summary>
  Private KomaB As Integer
  ''' <summary>
  ''' Number of filled entries in UpI, UpJ and UpKomaP for the shown class; 0 leaves Picture2
  ''' disabled.
  ''' </summary>
  Private KomaN As Integer
  ''' <summary>
  ''' Cursor index in the Picture2 list, 1..KomaN. DisplayUpTable clamps it into KomaA..KomaB after
  ''' every page change.
  ''' </summary>
  Private KomaP As Integer
  ''' <summary>
  ''' KomaP saved when a drop from Picture2 starts, so that SetPos can put the cursor back on that
  ''' entry when ModifyNo is 2.
  ''' </summary>
  Private KomaQ As Integer
  '-------------------------------------------------------------------------------
  Private DragF1 As Boolean
  ''' <summary>
  ''' DragF2 is set by a left press in Picture2 and used up by Picture2_MouseUp. DragF1 (above) is
  ''' set only by a left press on a Picture1 cell whose value lies from 1 to 9999.
  ''' </summary>
  Private DragF2 As Boolean
  ''' <summary>
  ''' True once any cell has been drawn with style 3, so CancelMarkedKoma knows the whole table must
  ''' be redrawn to remove the highlight.
  ''' </summary>
  Private MarkedKomaF As Boolean
  ''' <summary>
  ''' The source cell at SD,SH is drawn in mark colours; SettingOff clears this by redrawing it with
  ''' style 0.
  ''' </summary>
  Private PosKomaF As Boolean
  ''' <summary>
  ''' Same as PosKomaF for the Picture2 entry at KomaP; SettingOff redraws that entry with style 0.
  ''' </summary>
  Private PosUpKomaF As Boolean
  ''' <summary>
  ''' Set only when the last left press in Picture1 landed on a valid cell; the double-click handler
  ''' does nothing without it.
  ''' </summary>
  Private PosOkF As Boolean
  ''' <summary>
  ''' Set by a left press with Shift held and no step pending; Picture1_MouseUp then treats the
  ''' release cell as the far corner of a range.
  ''' </summary>
  Private ShiftDragF As Boolean
  ''' <summary>
  ''' Pixel distance from the top of Picture1 to the top of Picture2, set in RefreshForm. A Picture1
  ''' release with Y &gt;= YD lies over Picture2 and is shifted by -YD; a Picture2 release with
  ''' negative Y is shifted by +YD into Picture1 coordinates.
  ''' </summary>
  Private YD As Integer
  '-----------
  '-- 未代入コマ --
  Private UpKomaP(3000) As Integer
  ''' <summary>
  ''' Filled by SetUpKoma per list index: UpI holds the UpKoma value, UpJ the block index M where
  ''' the class matched, and UpKomaP the index into UpKoma. Index 0 is left unused. UpC and GUp
  ''' refuse to add to UpKoma once NUpKoma reaches 3000.
  ''' </summary>
  Private UpI(3000) As Integer
  ''' <summary>
  ''' UpJ is what DisplayUpKoma names the entry by and what KomaDown and DownSettingC receive.
  ''' </summary>
  Private UpJ(3000) As Integer
  '-----------
  Private Bitmap1 As New Bitmap(1, 1)
  ''' <summary>
  ''' One-pixel placeholders until RefreshForm replaces both bitmaps with ones sized for the grid
  ''' and the strip.
  ''' </summary>
  Private Bitmap2 As New Bitmap(1, 1)
  ''' <summary>
  ''' Graphics1 and Graphics2 draw into Bitmap1 and Bitmap2. Drawing code points GraphicsA at one of
  ''' them before it draws, since GraphicsA is shared.
  ''' </summary>
  Private Graphics1 As Graphics = Graphics.FromImage(Bitmap1)
  ''' <summary>
  ''' RefreshForm disposes and recreates this together with Bitmap2, so the two always match.
  ''' </summary>
  Private Graphics2 As Graphics = Graphics.FromImage(Bitmap2)
  '-------------------------------------------------------------------------------
#Region "フォーム全体"
  '-------------------------------------------------------------------------------
  Private Sub FormModifyC_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
    '-------------------------------------------------------------------------------
    Left = (10 + KomaL * DispDays) * CharWidth
    Top = 0
    ' Width and left offset both come from 10 character columns plus KomaL columns per shown day;
    ' height from 11 rows plus 2 rows per hour. These defaults are set before LoadForm(Me) runs.
    Width = (10 + KomaL * DispDays) * CharWidth
    Height = (11 + 2 * NHour) * CharHeight
    LoadForm(Me)
    ' The cursor starts on day 1, hour 1.
    PD = 1
    ' PH pairs with PD as the cursor cell.
    PH = 1
    '-------------------------------------------------------------------------------
    RefreshForm()
    ' Focus on Picture1 lets GotFocus draw the cursor outline when DrawPosF is set.
    Picture1.Select()
    ' Set last: other modify forms sync their scroll bars to this one only while LoadF is true,
    ' and FormClosed saves the layout only when it is set.
    LoadF = True
  End Sub
  '-------------------------------------------------------------------------------
  Public Sub RefreshForm()
    '-------------------------------------------------------------------------------
    Combo1.Font = ScreenFont
    ' Wide enough for a class name of LenT characters plus one, and about one and a half
    ' scroll-bar widths for the drop-down button.
    Combo1.Width = (LenT + 1) * CharWidth + 1.5 * VScroll1.Width
    ' Picture1, its two scroll bars, Picture2 and HScroll2 are stacked from the combo downward,
    ' each placed from the one above.
    Picture1.Top = Combo1.Top + Combo1.Height
    ' Three label columns plus KomaL columns per day, plus 5 pixels of margin. For example KomaL 4
    ' and DispDays 6 give 27 character widths plus 5 pixels.
    Picture1.Width = (3 + KomaL * DispDays) * CharWidth + 5
    ' Two header rows plus two rows per hour (subject and teacher lines), plus 5 pixels.
    Picture1.Height = (2 + 2 * NHour) * CharHeight + 5
    ' VScroll1 sits flush right of Picture1 with the same top and height.
    VScroll1.Top = Picture1.Top
    ' Left edge of VScroll1 is the right edge of Picture1.
    VScroll1.Left = Picture1.Left + Picture1.Width
    ' Same height as Picture1.
    VScroll1.Height = Picture1.Height
    ' HScroll1 runs under Picture1 across its full width.
    HScroll1.Top = Picture1.Top + Picture1.Height
    ' Aligned with Picture1's left edge.
    HScroll1.Left = Picture1.Left
    ' Same width as Picture1.
    HScroll1.Width = Picture1.Width
    ' The strip sits below HScroll1; YD is measured from these positions.
    Picture2.Top = HScroll1.Top + HScroll1.Height
    ' Aligned with Picture1.
    Picture2.Left = Picture1.Left
    ' Seven label columns for the row titles, then KomaL columns per strip entry shown.
    Picture2.Width = (7 + KomaL * UpKomaCols) * CharWidth + 5
    ' Three text rows: subject, teacher and attribute.
    Picture2.Height = 3 * CharHeight + 5
    ' HScroll2 scrolls the strip and sits under Picture2.
    HScroll2.Left = Picture1.Left
    ' Placed directly below Picture2.
    HScroll2.Top = Picture2.Top + Picture2.Height
    ' Same width as Picture2.
    HScroll2.Width = Picture2.Width
    ' Graphics objects are disposed before their bitmaps, since each draws into one of them.
    Graphics1.Dispose()
    ' Graphics2 belongs to Bitmap2.
    Graphics2.Dispose()
    ' Old bitmaps are dropped; font or size settings may have changed since the last call.
    Bitmap1.Dispose()
    ' Bitmap2 is rebuilt below at the strip's new size.
    Bitmap2.Dispose()
    ' Width matches Picture1; height is a fixed 22 text rows plus 5 pixels, whatever NHour is.
    Bitmap1 = New Bitmap((3 + KomaL * DispDays) * CharWidth + 5, 22 * CharHeight + 5)
    ' Same size as Picture2.
    Bitmap2 = New Bitmap((7 + KomaL * UpKomaCols) * CharWidth + 5, 3 * CharHeight + 5)
    ' New graphics must be bound after the new bitmaps exist, or drawing would go to the disposed
    ' ones.
    Graphics1 = Graphics.FromImage(Bitmap1)
    ' Graphics2 is bound to the new Bitmap2.
    Graphics2 = Graphics.FromImage(Bitmap2)
    ' GraphicsA is pointed at Bitmap1 before the fill, as every fill in this file does.
    GraphicsA = Graphics1
    ' Clears the whole bitmap to the background so no part of an earlier, differently sized grid
    ' remains.
    FillBox(0, 0, Bitmap1.Width, Bitmap1.Height, PicBackColor)
    '-- クラス --
    Combo1.Items.Clear()
    ' Loop index over class positions.
    Dim I As Integer
    ' Combo item i-1 shows class CNo(i), so the combo index plus one is a position like PosC, and
    ' CNo(PosC) is the class number.
    For I = 1 To NC
      ' Each item shows the name of the class at that position.
      Combo1.Items.Add(CName(CNo(I)))
    Next
    ' Maximum equals NC so VScroll1.Value can stand for PosC directly.
    VScroll1.Maximum = NC
    '-- 時間 --
    If NDay < DispDays Then HScroll1.Maximum = 1 Else HScroll1.Maximum = NDay
    ' With LargeChange equal to DispDays, a WinForms scroll bar stops at Maximum - LargeChange +
    ' 1. For NDay 10 and DispDays 5, Value runs 1..6, and day 6 shows days 6..10.
    HScroll1.LargeChange = DispDays
    '-- 未代入コマ --
    HScroll2.LargeChange = UpKomaCols
    '-------------------------------------------------------------------------------
    Combo1.SelectedIndex = PosC - 1
    ' Used by both MouseUp handlers to map a drag from one picture into the other.
    YD = Picture2.Top - Picture1.Top
    ' No step is pending after a refresh.
    SettingNo = 0
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub FormModifyC_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
    '-------------------------------------------------------------------------------
    SetFormOrder(2)
    '-------------------------------------------------------------------------------
    ActiveFormModifyNo = 2
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub FormModifyC_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
    '-------------------------------------------------------------------------------
    ActiveFormModifyNo = 0
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub FormModifyT_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
    '-------------------------------------------------------------------------------
    If eventArgs.KeyCode = Keys.F1 Then Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, Me.Text & "の表示.htm")
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub FormModifyC_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseClick
    '-------------------------------------------------------------------------------
    SettingCancel()
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub FormModifyC_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
    '-------------------------------------------------------------------------------
    If SettingF Then eventArgs.Cancel = True
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub FormModifyC_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
    '-------------------------------------------------------------------------------
    ' Mono closes at exit also an MDI child never shown, which holds no place to keep.
    If Not LoadF Then Exit Sub
    ' Stores the form layout only for a form that really loaded.
    SaveForm(Me)
    ' Cleared so other forms stop writing to this form's scroll bars.
    LoadF = False
  End Sub
#End Region
  '-------------------------------------------------------------------------------
#Region "上段"
  '-------------------------------------------------------------------------------
  Private Sub Picture1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture1.Click, Picture2.Click
    '-------------------------------------------------------------------------------
    FormMain.MenuRepeat()
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub Combo1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo1.SelectedIndexChanged
    '-------------------------------------------------------------------------------
    PosC = Combo1.SelectedIndex + 1
    ' Setting VScroll1.Value raises its ValueChanged, which writes the same index back to Combo1;
    ' an unchanged index raises no further event, so the loop stops.
    VScroll1.Value = PosC
    ' The table is drawn from CTable before SetUpKoma rebuilds the strip for the same class
    ' number.
    DisplayTable(CNo(PosC))
    '---
    SetUpKoma(CNo(PosC))
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub Combo1_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Combo1.PreviewKeyDown
    '-------------------------------------------------------------------------------
    If e.KeyCode = Keys.Tab Then
      ' Shift+Tab goes back to Picture2 only when it has entries, since it is disabled when KomaN
      ' is 0; otherwise it goes to Picture1.
      If e.Shift Then
        ' Picture2 when it has entries, else Picture1.
        If KomaN > 0 Then Picture2.Select() Else Picture1.Select()
      Else
        ' Plain Tab moves forward to Picture1.
        Picture1.Select()
      End If
      ' Marking Tab as an input key stops the default focus move from running on top of the Select
      ' above.
      e.IsInputKey = True
    End If
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub VScroll1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScroll1.ValueChanged
    If Not IsHandleCreated Then Exit Sub ' Mono raises ValueChanged when InitializeComponent sets Minimum
    '-------------------------------------------------------------------------------
    PosC = VScroll1.Value
    '------
    Combo1.SelectedIndex = PosC - 1
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub HScroll1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScroll1.ValueChanged
    If Not IsHandleCreated Then Exit Sub ' Mono raises ValueChanged when InitializeComponent sets Minimum
    '-------------------------------------------------------------------------------
    DayTop = HScroll1.Value
    ' Last shown day; for NDay 3, DispDays 5 and DayTop 1, this gives 7, clipped below to 3.
    DayBottom = DayTop + DispDays - 1
    ' Clipping keeps DisplayTable from reading days past NDay.
    If DayBottom > NDay Then DayBottom = NDay
    '------
    GraphicsA = Graphics1
    ' Leftover cells from the previous scroll position are wiped before the redraw.
    FillBox(0, 0, Bitmap1.Width, Bitmap1.Height, PicBackColor)
    ' Redraws all visible cells for the current class.
    DisplayTable(CNo(PosC))
    '-- 点線のメンテナンス --
    If PD < DayTop Then
      ' Keeps the cursor day inside the new visible range; a day before DayTop is pulled up to
      ' DayTop.
      PD = DayTop
    ElseIf PD > DayBottom Then
      ' A day past DayBottom is pulled back to DayBottom.
      PD = DayBottom
    End If
    ' The outline is drawn only when Picture1 holds the cursor.
    If PicPos = 1 Then DrawPos(PD, PH, PosColor)
    '----- 連動 -----
    If FormModifyT.LoadF Then FormModifyT.HScroll1.Value = HScroll1.Value
    ' Same sync for FormModifyF.
    If FormModifyF.LoadF Then FormModifyF.HScroll1.Value = HScroll1.Value
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub HScroll2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScroll2.ValueChanged
    If Not IsHandleCreated Then Exit Sub ' Mono raises ValueChanged when InitializeComponent sets Minimum
    '-------------------------------------------------------------------------------
    DisplayUpTable()
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub Picture1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture1.GotFocus
    '-------------------------------------------------------------------------------
    If DrawPosF Then
      ' DrawPosF is false while SettingOn disables controls, so focus moves caused by that do not
      ' draw or erase the outline.
      PicPos = 1
      ' Draws the outline on both the bitmap and the screen.
      DrawPos(PD, PH, PosColor)
    End If
    '------
    ActivePictureNo = 1
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub Picture2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture2.GotFocus
    '-------------------------------------------------------------------------------
    If DrawPosF Then
      ' Picture2 now owns the cursor outline.
      PicPos = 2
      ' Outline around the list entry KomaP.
      DrawPosK(KomaP, PosColor)
    End If
    '------
    ActivePictureNo = 2
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub Picture1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture1.LostFocus
    '-------------------------------------------------------------------------------
    If DrawPosF Then
      ' The outline is erased by drawing over it in the background colour.
      PicPos = 0
      ' Erases the Picture1 outline.
      DrawPos(PD, PH, PicBackColor)
    End If
    '------
    ActivePictureNo = 0
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub Picture2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture2.LostFocus
    '-------------------------------------------------------------------------------
    If DrawPosF Then
      ' No picture holds the cursor now.
      PicPos = 0
      ' Erases the Picture2 outline.
      DrawPosK(KomaP, PicBackColor)
    End If
    '------
    ActivePictureNo = 0
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub Picture1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseWheel
    '-------------------------------------------------------------------------------
    Dim I As Integer
    '-------------------------------------------------------------------------------
    If Not SettingF Then
      ' Wheel down (negative Delta) goes to the next class and wheel up to the previous one,
      ' within VScroll1's range. Nothing happens while SettingF is set.
      I = VScroll1.Value
      ' Negative Delta means the wheel turned toward the user.
      If e.Delta < 0 Then
        ' Stops at the last class position.
        If I < VScroll1.Maximum Then I += 1
      Else
        ' Stops at the first class position.
        If I > VScroll1.Minimum Then I -= 1
      End If
      ' The value change raises VScroll1's handler, which switches the class.
      VScroll1.Value = I
    End If
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub Picture2_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture2.MouseWheel
    '-------------------------------------------------------------------------------
    '-- 未代入コマ --
    '-------------------------------------------------------------------------------
    Dim I As Integer = HScroll2.Value
    ' Wheel down moves the strip one entry right.
    If e.Delta < 0 Then
      ' The upper bound is the last start index that still fills the strip. For KomaN 12 and
      ' UpKomaCols 5 it is 8, showing entries 8..12.
      If I < HScroll2.Maximum - UpKomaCols + 1 Then I += 1
    Else
      ' Stops at the first entry.
      If I > HScroll2.Minimum Then I -= 1
    End If
    ' The value change makes HScroll2's handler redraw the strip.
    HScroll2.Value = I
    '-------------------------------------------------------------------------------
  End Sub
#End Region
  '-------------------------------------------------------------------------------
#Region "下段"
  '-------------------------------------------------------------------------------
  Private Sub Picture1_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Picture1.PreviewKeyDown
    '-------------------------------------------------------------------------------
    Dim Code As Integer = e.KeyCode
    '-------------------------------------------------------------------------------
    If e.Shift Then
      ' Shift combinations work only when no step is pending, so the class or view cannot change
      ' in the middle of one.
      If SettingNo = 0 Then
        ' Shift+Up and Shift+Down change the class; Shift+Left and Shift+Right scroll one day.
        Select Case Code
          ' Previous class.
          Case Keys.Up
            ' Stops at the first class.
            If PosC > 1 Then
              ' PosC is the shared class position.
              PosC = PosC - 1
              ' Setting VScroll1 raises its handler, which updates Combo1 and redraws.
              VScroll1.Value = PosC
            End If
            '------
            e.IsInputKey = True
          ' Next class.
          Case Keys.Down
            ' Stops at the last class.
            If PosC < NC Then
              ' Moves to the next position.
              PosC = PosC + 1
              ' Redraw follows through VScroll1's handler.
              VScroll1.Value = PosC
            End If
            '------
            e.IsInputKey = True
          ' Scrolls one day later.
          Case Keys.Right
            ' Allowed only while days remain beyond DayBottom; HScroll1's handler redraws the
            ' grid.
            If DayBottom < NDay Then HScroll1.Value = HScroll1.Value + 1
            ' The arrow is taken as input, so focus does not move.
            e.IsInputKey = True
          ' Scrolls one day earlier.
          Case Keys.Left
            ' Allowed only while DayTop is past day 1.
            If DayTop > 1 Then HScroll1.Value = HScroll1.Value - 1
            '------
            e.IsInputKey = True
          ' Shift+Tab goes back to Combo1.
          Case Keys.Tab
            ' Moves focus to the class list.
            Combo1.Select()
            '------
            e.IsInputKey = True
        End Select
      End If
    Else
      ' Keys without Shift move the cursor or act on the pending step.
      Select Case Code
        ' Arrow keys move the cursor one cell.
        Case Keys.Up, Keys.Down, Keys.Left, Keys.Right
          ' The old outline is erased before PUp, PDown, PLeft or PRight are given PD and PH, then
          ' the outline is drawn at the resulting PD,PH.
          DrawPos(PD, PH, PicBackColor)
          ' Chooses the move routine by key.
          Select Case Code
            ' Passes the cursor cell to PUp.
            Case Keys.Up
              ' Passes the cursor cell to PUp.
              PUp(PD, PH)
            ' Passes the cursor cell to PDown.
            Case Keys.Down
              ' Passes the cursor cell to PDown.
              PDown(PD, PH)
            ' Passes the cursor cell to PLeft.
            Case Keys.Left
              ' Passes the cursor cell to PLeft.
              PLeft(PD, PH)
            ' Passes the cursor cell to PRight.
            Case Keys.Right
              ' Passes the cursor cell to PRight.
              PRight(PD, PH)
          End Select
          ' Draws the outline at the new cursor cell.
          DrawPos(PD, PH, PosColor)
          ' Keeps the arrow from being used for focus navigation.
          e.IsInputKey = True
        ' Return completes the pending step at the cursor cell, just as a left click does.
        Case Keys.Return
          ' TableNo is set to 2 before any of the calls below run.
          TableNo = 2
          ' 1 moves the cell at SD,SH to the cursor, 2 drops strip entry KomaP there, 3 calls
          ' SuggestC and 4 calls SuggestSure. Only 1 and 2 end the step here.
          Select Case SettingNo
            ' Completes a move.
            Case 1
              ' Moves the cell from SD,SH to the cursor cell.
              MoveC(CNo(PosC), SD, SH, PD, PH)
              ' SettingOff ends the step and places the cursor through SetPos.
              SettingOff()
            ' Completes a drop from the strip.
            Case 2
              ' Arguments are the DownNo chosen from the menu, the list index, its UpKoma index
              ' and its UpJ block, then the target cell.
              KomaDown(DownNo, KomaP, UpKomaP(KomaP), UpJ(KomaP), PD, PH)
              ' Ends the drop step.
              SettingOff()
            ' Suggestion step.
            Case 3
              ' Passes the start SD,SH, the cursor cell and the strip entry to SuggestC.
              SuggestC(CNo(PosC), SD, SH, PD, PH, KomaP, UpKomaP(KomaP))
            ' Step 4 goes to SuggestSure.
            Case 4
              ' Passes the cursor cell.
              SuggestSure(PD, PH)
          End Select
          '---
          e.IsInputKey = True
        ' Escape abandons any pending step.
        Case Keys.Escape
          ' SettingCancel redraws and unlocks the form.
          SettingCancel()
          '---
          e.IsInputKey = True
        ' Tab moves between the three panes.
        Case Keys.Tab
          ' Tab does nothing while a step is pending, so focus stays on Picture1 for choosing a
          ' cell; the key is still taken as input.
          If SettingNo = 0 Then
            ' Goes to Picture2 only when it has entries.
            If KomaN > 0 Then Picture2.Select() Else Combo1.Select()
          End If
          ' Stops the default Tab navigation.
          e.IsInputKey = True
      End Select
    End If
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub Picture2_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Picture2.PreviewKeyDown
    '-------------------------------------------------------------------------------
    Dim Code As Integer = e.KeyCode
    '-------------------------------------------------------------------------------
    Select Case Code
      ' Arrow keys move through the list of entries.
      Case Keys.Up, Keys.Down, Keys.Left, Keys.Right
        '-- 未代入コマ --
        DrawPosK(KomaP, PicBackColor)
        ' Left and Right step one entry; Up and Down page by UpKomaCols.
        Select Case Code
          ' One entry right.
          Case Keys.Right
            ' KRight may scroll the strip.
            KRight()
          ' One entry left.
          Case Keys.Left
            ' KLeft may scroll the strip.
            KLeft()
          ' One page back.
          Case Keys.Up
            ' KUp pages by setting HScroll2.
            KUp()
          ' One page forward.
          Case Keys.Down
            ' KDown pages by setting HScroll2.
            KDown()
        End Select
        ' Paging goes through HScroll2's handler, which has already redrawn the strip and clamped
        ' KomaP before this outline is drawn.
        DrawPosK(KomaP, PosColor)
        '------
        e.IsInputKey = True
      ' Tab moves out of the strip.
      Case Keys.Tab
        ' Shift+Tab goes back to Picture1, Tab forward to Combo1.
        If e.Shift Then Picture1.Select() Else Combo1.Select()
        '------
        e.IsInputKey = True
    End Select
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub Picture1_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseDown
    '-------------------------------------------------------------------------------
    Dim X As Integer = eventArgs.X
    ' Y is compared with YD to tell Picture1 from Picture2.
    Dim Y As Integer = eventArgs.Y
    ' D and H receive the day and hour from GetPos.
    Dim D As Integer
    ' Hour filled by GetPos.
    Dim H As Integer
    ' Holds the cell value for the drag test.
    Dim A As Integer
    '-------------------------------------------------------------------------------
    PosOkF = False
    '-- クラス時間表 --'
    Select Case eventArgs.Button
      ' A left press moves the cursor, then starts a drag or completes the pending step.
      Case System.Windows.Forms.MouseButtons.Left
        ' GetPos turns pixel X,Y into day and hour; a result below 1 means the press missed the
        ' cells.
        GetPos(X, Y, D, H)
        ' Presses on headers or margins are ignored, leaving PosOkF false.
        If D < 1 Or H < 1 Then Exit Sub
        ' Activate brings this form forward before its controls take focus.
        Activate()
        ' Focus on Picture1 so later keys go to the grid.
        Picture1.Select()
        ' Marks a valid press for the double-click handler.
        PosOkF = True
        ' Erases the old outline.
        DrawPos(PD, PH, PicBackColor)
        ' Moves the cursor to the pressed cell.
        PD = D
        ' PH follows the pressed hour.
        PH = H
        ' Draws the outline on the new cell.
        DrawPos(PD, PH, PosColor)
        ' TableNo is set to 2 before any edit call below.
        TableNo = 2
        ' With no step pending the press may start a drag; otherwise it completes the step as
        ' Return does.
        Select Case SettingNo
          ' No step pending.
          Case 0
            ' Shift held at the press starts a range selection instead of a move drag.
            If My.Computer.Keyboard.ShiftKeyDown Then
              ' Picture1_MouseUp finishes the range.
              ShiftDragF = True
            Else
              ' Value of the pressed cell for the current class.
              A = CTable(CNo(PosC), PD, PH)
              ' Only values 1..9999 can be dragged; these are the ones DisplayKoma draws in free
              ' colours.
              If A > 0 And A < 10000 Then DragF1 = True
            End If
          ' Completes a pending move at the clicked cell.
          Case 1
            ' Moves from SD,SH to the clicked cell.
            MoveC(CNo(PosC), SD, SH, PD, PH)
            ' Ends the move step.
            SettingOff()
          ' Completes a pending drop at the clicked cell.
          Case 2
            ' Same arguments as the Return path.
            KomaDown(DownNo, KomaP, UpKomaP(KomaP), UpJ(KomaP), PD, PH)
            ' Ends the drop step.
            SettingOff()
          ' Suggestion from SD,SH to the clicked cell.
          Case 3
            ' Passes the strip entry as well.
            SuggestC(CNo(PosC), SD, SH, PD, PH, KomaP, UpKomaP(KomaP))
          ' Step 4.
          Case 4
            ' Passes the clicked cell.
            SuggestSure(PD, PH)
        End Select
      ' A right press opens the cell menu when idle, or cancels the pending step.
      Case System.Windows.Forms.MouseButtons.Right
        ' Menu only when no step is pending.
        If SettingNo = 0 Then
          ' Same hit test as the left button.
          GetPos(X, Y, D, H)
          ' Ignores presses outside the cells.
          If D < 1 Or H < 1 Then Exit Sub
          ' Brings the form forward.
          Activate()
          ' Focus to the grid.
          Picture1.Select()
          ' Erases the old outline.
          DrawPos(PD, PH, PicBackColor)
          ' Cursor follows the press.
          PD = D
          ' PH follows the pressed hour.
          PH = H
          ' Draws the new outline.
          DrawPos(PD, PH, PosColor)
          ' Hours past DayHour(PD) are drawn as ※ and get no menu.
          If PH <= DayHour(PD) Then
            ' PopUpMenuC chooses the visible menu items from the cell value before the menu opens.
            PopUpMenuC()
            ' Opens the shared context menu at the click point.
            FormMain.ContextMenuStripM.Show(Picture1, New Point(X, Y))
          End If
        Else
          ' A right click during a step cancels it.
          SettingCancel()
        End If
    End Select
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub Picture1_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseUp
    '-------------------------------------------------------------------------------
    Dim X As Integer = eventArgs.X
    ' Y may lie outside Picture1 when the drag ended over Picture2.
    Dim Y As Integer = eventArgs.Y
    ' Day filled by GetPos.
    Dim D As Integer
    ' Hour filled by GetPos.
    Dim H As Integer
    ' PHM is declared and not read in this handler.
    Dim PHM As Integer
    '-------------------------------------------------------------------------------
    If DragF1 Then
      ' The drag ends on any release.
      DragF1 = False
      ' Y < YD means the release is still over Picture1, not over Picture2.
      If Y < YD Then
        ' Maps the release point to a cell.
        GetPos(X, Y, D, H)
        ' A day below 1 means the release missed the cells and the drag is dropped.
        If D > 0 Then
          ' An hour of 1 or more is a cell; otherwise the release hit the day's header row.
          If H > 0 Then
            ' Releasing on the pressed cell is a plain click and changes nothing.
            If PD = D And PH = H Then Exit Sub
            ' Erases the outline at the source.
            DrawPos(PD, PH, PicBackColor)
            ' TableNo is set to 2 before MoveC.
            TableNo = 2
            ' The pressed cell becomes the source SD,SH and the release cell the target PD,PH.
            SD = PD
            ' SH keeps the source hour.
            SH = PH
            ' PD takes the target day.
            PD = D
            ' PH takes the target hour.
            PH = H
            ' ModifyNo 1 makes SetPos return the cursor to SD,SH unless OkF is set.
            ModifyNo = 1
            ' Moves the source cell to the release cell.
            MoveC(CNo(PosC), SD, SH, PD, PH)
            ' Places the cursor and clears the step state.
            SetPos()
          Else
            ' Header-row release: asks for suggestions starting at hour 1 of that day.
            DrawPos(PD, PH, PicBackColor)
            ' TableNo is set to 2 before SuggestC.
            TableNo = 2
            ' The pressed cell is the source.
            SD = PD
            ' Source hour.
            SH = PH
            ' Target day is the released day.
            PD = D
            ' Hour 1 is the start for the suggestion.
            PH = 1
            '----
            ModifyNo = 1
            ' Source SD,SH, start PD,1 and the strip entry go to SuggestC.
            SuggestC(CNo(PosC), SD, SH, PD, PH, KomaP, UpKomaP(KomaP))
            '----
          End If
        End If
      Else
        '-- 未代入コマ --
        CheckPosK(X, Y - YD)
        ' CheckPosK has tested the release point mapped into Picture2 coordinates; when it sets
        ' OkF, the cursor cell is pulled up into the strip.
        If OkF Then UpC(CNo(PosC), PD, PH)
      End If
    ElseIf ShiftDragF Then
      ' The range ends on any release.
      ShiftDragF = False
      ' Far corner of the range.
      GetPos(X, Y, D, H)
      ' Both corners must be real cells.
      If D > 0 And H > 0 Then
        ' A range of one cell opens no menu.
        If PD = D And PH = H Then Exit Sub
        ' TableNo is set to 2 before the menu.
        TableNo = 2
        ' SD,SH keep the pressed corner.
        SD = PD
        ' Pressed hour.
        SH = PH
        ' PD,PH take the released corner.
        PD = D
        ' Released hour.
        PH = H
        '------
        OpenMenuG()
        ' Three items of the range menu are hidden for this form.
        With FormMain
          ' Hidden here.
          .pumGFuzai.Visible = False
          ' Hidden here.
          .pumGNonFuzai.Visible = False
          ' Hidden here.
          .pumGNonKantoku.Visible = False
          ' The range menu opens at the release point.
          .ContextMenuStripG.Show(Picture1, New Point(X, Y))
        End With
      End If
    End If
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub OpenMenuG()
    '-------------------------------------------------------------------------------
    Dim I As Integer
    ' Hour loop index.
    Dim J As Integer
    '-------------------------------------------------------------------------------
    GDayS = SD
    ' Range corners come from SD,SH and PD,PH.
    GDayE = PD
    ' Start hour.
    GHourS = SH
    ' End hour.
    GHourE = PH
    ' Corners are sorted so loops run upward. A drag from day 4, hour 5 to day 2, hour 1 gives
    ' days 2..4 and hours 1..5.
    If GDayS > GDayE Then Swap(GDayS, GDayE)
    ' Hours are sorted the same way.
    If GHourS > GHourE Then Swap(GHourS, GHourE)
    '-------------------------------------------------------------------------------
    For I = GDayS To GDayE
      ' Every cell of the range gets the cursor outline.
      For J = GHourS To GHourE
        ' CloseMenuG erases the same cells later.
        DrawPos(I, J, PosColor)
      Next
    Next
    '-------------------------------------------------------------------------------
    LabelSelectedN = 1
    ' The selection is just the current class position, so the range routines loop over one class.
    LabelSelectedNo(1) = PosC
    '----
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Public Sub CloseMenuG()
    '-------------------------------------------------------------------------------
    Dim I As Integer
    Dim J As Integer
    '-------------------------------------------------------------------------------
    For I = GDayS To GDayE
      ' Erases the range outlines drawn by OpenMenuG, using the same GDay and GHour bounds.
      For J = GHourS To GHourE
        ' Background colour removes the outline.
        DrawPos(I, J, PicBackColor)
      Next
    Next
    '---
    DrawPos(PD, PH, PosColor)
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub Picture1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Picture1.DoubleClick
    '-------------------------------------------------------------------------------
    Dim A As Integer
    ' B is declared and not read here.
    Dim B As Integer
    '-------------------------------------------------------------------------------
    If SettingNo = 0 Then
      ' Acts only when the press landed on a cell and no step is pending.
      If PosOkF Then
        ' Current cell value.
        A = CTable(CNo(PosC), PD, PH)
        ' Over 30000 does nothing; 1 to 30000 goes to FixC, which refuses 10001..19999; 0 and -1
        ' go to SuppressC.
        Select Case A
          ' Left alone.
          Case Is > 30000
          ' Cells with a koma.
          Case Is > 0
            ' FixC handles the cell.
            FixC(CNo(PosC), PD, PH)
          ' Empty or -1.
          Case 0, -1
            ' SuppressC switches between 0 and -1.
            SuppressC(CNo(PosC), PD, PH)
        End Select
      End If
      ' Double-click comes before the second MouseUp, so clearing DragF1 here keeps that release
      ' from being taken as a move.
      DragF1 = False
    End If
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Public Sub MenuModify(ByRef Index As Integer)
    '-------------------------------------------------------------------------------
    Dim A As Integer
    ' Class-side values.
    Dim B As Integer
    ' Resolved hour.
    Dim I As Integer
    ' Resolved index.
    Dim J As Integer
    '-------------------------------------------------------------------------------
    If Index < 4 Then
      A = CTable(CNo(PosC), PD, PH)
      ' B from the low four digits of the value.
      B = DAT(A Mod 10000)
      ' Value from TTable.
      A = TTable(B, PD, PH)
      ' J from GetI.
      J = GetI(A)
      ' Hour from FindTop.
      I = FindTop(J, B, PD, PH)
      ' When CheckKomaKan is true, the action is refused.
      If CheckKomaKan(J, PD, I) Then
        ' Items 1 and 2 get the move message; item 3 gets the pull-out message.
        If Index < 3 Then
          ' Move refusal message.
          MsgOkE("監督が付いているため、移動できません。")
        Else
          ' Pull-out refusal message.
          MsgOkE("監督が付いているため、抜けません。")
        End If
        ' Leaves without starting anything.
        Exit Sub
      End If
    End If
    '-------------------------------------------------------------------------------
    Select Case Index
      ' Move to a chosen cell: MoveSettingC marks the source and sets SettingNo 1; SD,SH record
      ' it.
      Case 1
        ' P 0 selects the destination message.
        MoveSettingC(0, CNo(PosC), PD, PH)
        ' Source day.
        SD = PD
        ' Source hour.
        SH = PH
      ' Same marking with the search-start message, then SettingNo 3 so the next Return or click
      ' calls SuggestC.
      Case 2
        ' P 1 selects the search-start message.
        MoveSettingC(1, CNo(PosC), PD, PH)
        ' Replaces the 1 set by MoveSettingC.
        SettingNo = 3 '-- 強制移動 --
        ' Source day.
        SD = PD
        ' Source hour.
        SH = PH
      ' Pulls the cursor cell up into the strip.
      Case 3
        ' Passes the class number, not the position.
        UpC(CNo(PosC), PD, PH)
      ' Fix.
      Case 4
        ' Cursor cell.
        FixC(CNo(PosC), PD, PH)
      ' Semi-fix.
      Case 6
        ' Cursor cell.
        FlexC(CNo(PosC), PD, PH)
      ' Suppress.
      Case 8
        ' Cursor cell.
        SuppressC(CNo(PosC), PD, PH)
      ' 14 passes the DAT value of the cell to EraseHason.
      Case 14
        ' Cursor cell.
        EraseHason(DAT(CTable(CNo(PosC), PD, PH) Mod 10000), PD, PH)
      ' Drop to a chosen cell: DownSettingC sets SettingNo 2, and DownNo 1 is what KomaDown will
      ' receive.
      Case 15
        ' Marks the entry and locks the form.
        DownSettingC(0, KomaP)
        ' DownNo for item 15.
        DownNo = 1
        ' KomaQ lets SetPos return to this entry.
        KomaQ = KomaP
      ' Drop with a search start: SettingNo 3 replaces the 2 set by DownSettingC.
      Case 16
        ' P 1 selects the search-start message.
        DownSettingC(1, KomaP)
        ' Next click calls SuggestC.
        SettingNo = 3
        ' Entry to return to.
        KomaQ = KomaP
      ' Like 15, but KomaDown will receive DownNo 2.
      Case 17
        ' P 0 selects the destination message.
        DownSettingC(0, KomaP)
        ' DownNo for item 17.
        DownNo = 2
        ' Entry to return to.
        KomaQ = KomaP
      ' PA and PB both get the UpKoma index before RepairKoma.
      Case 19
        ' UpKoma index of the cursor entry.
        PA = UpKomaP(KomaP)
        ' Same index.
        PB = PA
        ' RepairKoma uses PA and PB.
        RepairKoma()
      ' Copy; source chosen by PictureNo.
      Case 20
        ' PictureNo 1 comes from the grid menus (SetMenuMove, PopUpMenuC) and 2 from the strip
        ' menus.
        If PictureNo = 1 Then
          ' Cell value.
          A = CTable(CNo(PosC), PD, PH)
          ' DAT value.
          B = DAT(A Mod 10000)
          ' CopyKomaA from the grid cell.
          CopyKomaA(B, PD, PH)
        Else
          ' UpKoma index of the entry.
          PA = UpKomaP(KomaP)
          ' Same index.
          PB = PA
          ' Copies the strip entry.
          CopyKoma()
        End If
      ' Scrap; same source choice as copy.
      Case 21
        ' Grid or strip by PictureNo.
        If PictureNo = 1 Then
          ' Cell value.
          A = CTable(CNo(PosC), PD, PH)
          ' DAT value.
          B = DAT(A Mod 10000)
          ' ScrapKomaA on the grid cell.
          ScrapKomaA(B, PD, PH)
        Else
          ' UpKoma index.
          PA = UpKomaP(KomaP)
          ' Same index.
          PB = PA
          ' Scraps the strip entry.
          ScrapKoma()
        End If
    End Select
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub Picture2_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture2.MouseDown
    '-------------------------------------------------------------------------------
    Dim X As Integer = eventArgs.X
    ' Y is passed to the menu position only.
    Dim Y As Integer = eventArgs.Y
    ' R receives the list index.
    Dim R As Integer
    '-------------------------------------------------------------------------------
    Select Case eventArgs.Button
      ' Left press picks an entry and starts a drag.
      Case System.Windows.Forms.MouseButtons.Left
        ' GetPosK maps X to list index R counting from KomaA.
        GetPosK(X, KomaA, R)
        ' Ignores presses outside the visible entries.
        If R < KomaA Or R > KomaB Then Exit Sub
        ' Brings the form forward.
        Activate()
        ' Focus to the strip.
        Picture2.Select()
        ' Erases the old outline.
        DrawPosK(KomaP, PicBackColor)
        ' Cursor to the pressed entry.
        KomaP = R
        ' Draws the new outline.
        DrawPosK(KomaP, PosColor)
        ' Picture2_MouseUp checks where the drag ends.
        DragF2 = True
      ' Right press opens the entry menu.
      Case System.Windows.Forms.MouseButtons.Right
        ' Only when no step is pending.
        If SettingNo = 0 Then
          ' Same hit test as the left button.
          GetPosK(X, KomaA, R)
          ' Ignores misses.
          If R < KomaA Or R > KomaB Then Exit Sub
          ' Brings the form forward.
          Activate()
          ' Focus to the strip.
          Picture2.Select()
          ' Erases the old outline.
          DrawPosK(KomaP, PicBackColor)
          ' Cursor to the pressed entry.
          KomaP = R
          ' Draws the new outline.
          DrawPosK(KomaP, PosColor)
          ' PopUpMenuK sets the strip menu items and PictureNo 2.
          PopUpMenuK()
          ' Opens the shared menu over Picture2.
          FormMain.ContextMenuStripM.Show(Picture2, New Point(X, Y))
        End If
    End Select
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub Picture2_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture2.MouseUp
    '-------------------------------------------------------------------------------
    Dim X As Integer = eventArgs.X
    ' Negative Y means the release is above Picture2.
    Dim Y As Integer = eventArgs.Y
    ' Day filled by GetPos.
    Dim D As Integer
    ' Hour filled by GetPos.
    Dim H As Integer
    '-------------------------------------------------------------------------------
    If DragF2 Then
      ' The drag ends on any release.
      DragF2 = False
      ' Above the strip, so it may be over Picture1.
      If Y < 0 Then
        ' Adding YD turns Picture2 coordinates into Picture1 ones before the cell hit test.
        GetPos(X, Y + YD, D, H)
        ' A day below 1 drops the drag.
        If D > 0 Then
          ' An hour of 1 or more is a cell; otherwise the header row.
          If H > 0 Then
            ' Erases the old outline.
            DrawPos(PD, PH, PicBackColor)
            ' TableNo is set to 2 before KomaDown.
            TableNo = 2
            ' Cursor to the target day.
            PD = D
            ' Target hour.
            PH = H
            ' KomaQ lets SetPos return focus and cursor to this entry.
            KomaQ = KomaP
            ' Always passes 1 as the first KomaDown argument, not DownNo.
            KomaDown(1, KomaP, UpKomaP(KomaP), UpJ(KomaP), PD, PH)
            ' Places the cursor and clears step state.
            SetPos()
          Else
            ' Header-row release: the entry is drawn marked, and PosUpKomaF makes SettingOff
            ' unmark it.
            DisplayUpKoma(KomaP, 2)
            ' Shows the mark.
            Picture2.Refresh()
            ' Flags the mark.
            PosUpKomaF = True
            ' Erases the old outline.
            DrawPos(PD, PH, PicBackColor)
            ' TableNo is set to 2 before SuggestC.
            TableNo = 2
            ' Start day is the released day.
            PD = D
            ' Hour 1 is the start.
            PH = 1
            ' Focus to the grid.
            Picture1.Select()
            ' Entry to return to.
            KomaQ = KomaP
            ' ModifyNo 2 makes SetPos go back to the strip.
            ModifyNo = 2
            ' Start and end are both the released day at hour 1.
            SuggestC(CNo(PosC), PD, PH, PD, PH, KomaP, UpKomaP(KomaP))
          End If
        End If
      End If
    End If
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Public Sub SetMenuMove()
    ' Menu captions are reset first, then switched to their undo wording by the cell value.
    Dim A As Integer = CTable(CNo(PosC), PD, PH)
    ' Edits the main menu items.
    With FormMain
      ' Base caption.
      .mnuFix.Text = "固定(&F)"
      ' Base caption.
      .mnuFlex.Text = "半固定(&Q)"
      ' Base caption.
      .mnuSuppress.Text = "禁止(&P)"
      ' Base caption.
      .mnuFuzai.Text = "不在(&O)"
      ' Base caption.
      .mnuKantoku.Text = "監督(&K)"
      ' Hours past DayHour(PD) leave the reset captions and enable nothing.
      If PH > DayHour(PD) Then Exit Sub
      ' 20001..30000 enables unfix, 10001..20000 un-semi-fix, 1..10000 move, fix and semi-fix, 0
      ' suppress, -1 unsuppress. Over 30000 enables nothing.
      Select Case A
        ' Nothing enabled.
        Case Is > 30000
        ' Unfix caption.
        Case Is > 20000
          ' Caption.
          .mnuFix.Text = "固定解除(&F)"
          ' Enabled.
          .mnuFix.Enabled = True
        ' Un-semi-fix caption.
        Case Is > 10000
          ' Caption.
          .mnuFlex.Text = "半固定解除(&Q)"
          ' Enabled.
          .mnuFlex.Enabled = True
        ' Free cell: move and fix items.
        Case Is > 0
          ' Enabled.
          .mnuMove.Enabled = True
          ' Enabled.
          .mnuMoveSearch.Enabled = True
          ' Enabled.
          .mnuPopUp.Enabled = True
          ' Enabled.
          .mnuFix.Enabled = True
          ' Enabled.
          .mnuFlex.Enabled = True
        ' Empty cell.
        Case 0
          ' Enabled.
          .mnuSuppress.Enabled = True
        ' Unsuppress caption.
        Case -1
          ' Caption.
          .mnuSuppress.Text = "禁止解除(&P)"
          ' Enabled.
          .mnuSuppress.Enabled = True
      End Select
      ' Any positive value also enables copy, scrap and data, and marks the grid as their source.
      If A > 0 Then
        ' Enabled.
        .mnuKomaCopy.Enabled = True
        ' Enabled.
        .mnuKomaScrap.Enabled = True
        ' Enabled.
        .mnuKomaData.Enabled = True
        ' MenuModify reads PictureNo.
        PictureNo = 1
      End If
    End With
  End Sub
  '-------------------------------------------------------------------------------
  Public Sub SetMenuDown()
    ' All strip actions are enabled, and PictureNo 2 points copy and scrap at the strip entry.
    With FormMain
      ' Enabled.
      .mnuPushDown.Enabled = True
      ' Enabled.
      .mnuPushSearch.Enabled = True
      ' Enabled.
      .mnuPushManual.Enabled = True
      ' Enabled.
      .mnuKomaRepair.Enabled = True
      ' Enabled.
      .mnuKomaCopy.Enabled = True
      ' Enabled.
      .mnuKomaScrap.Enabled = True
      ' Enabled.
      .mnuKomaData.Enabled = True
      ' MenuModify reads PictureNo.
      PictureNo = 2
    End With
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub PopUpMenuC()
    '-------------------------------------------------------------------------------
    Dim A As Integer = CTable(CNo(PosC), PD, PH)
    '-------------------------------------------------------------------------------
    With FormMain
      ' Hides every item before showing the ones for this cell value.
      .PopUpMenuMClear()
      ' Uses the same value bands as SetMenuMove; over 30000 shows only the erase item.
      Select Case A
        ' Erase item.
        Case Is > 30000
          ' Visible.
          .pumEraseHasonKoma.Visible = True
        ' Unfix.
        Case Is > 20000
          ' Visible.
          .pumNonFix.Visible = True
        ' Un-semi-fix.
        Case Is > 10000
          ' Visible.
          .pumNonFlex.Visible = True
        ' Free cell.
        Case Is > 0
          ' Visible.
          .pumMove.Visible = True
          ' Visible.
          .pumMoveSearch.Visible = True
          ' Visible.
          .pumPopUp.Visible = True
          ' Visible.
          .pumFix.Visible = True
          ' Visible.
          .pumFlex.Visible = True
        ' Empty cell.
        Case 0
          ' Visible.
          .pumSuppress.Visible = True
        ' -1.
        Case -1
          ' Visible.
          .pumNonSuppress.Visible = True
        ' -2 shows nothing more, not even the shared items below.
        Case -2
          ' Leaves the items hidden.
          Exit Sub
      End Select
      ' Positive values add the copy, scrap, table and data items.
      If A > 0 Then
        ' Visible.
        .pumSepaM2.Visible = True
        ' Visible.
        .pumKomaCopy.Visible = True
        ' Visible.
        .pumKomaScrap.Visible = True
        ' Visible.
        .pumSepaM4.Visible = True
        ' Visible.
        .pumTableT.Visible = True
        ' Visible.
        .pumTableC.Visible = True
        ' Visible.
        .pumSepaM5.Visible = True
        ' Visible.
        .pumSameKoma.Visible = True
        ' Visible.
        .pumKomaData.Visible = True
        ' Enabled.
        .pumTableT.Enabled = True
        ' Enabled.
        .pumTableC.Enabled = True
        ' Enabled.
        .pumSameKoma.Enabled = True
        ' Enabled.
        .pumKomaData.Enabled = True
        ' Passes the GetI value of the cell to SetMenuTC.
        .SetMenuTC(GetI(A), 0)
        ' Grid is the source.
        PictureNo = 1
      End If
    End With
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub PopUpMenuK()
    '-------------------------------------------------------------------------------
    With FormMain
      ' Hides all items first.
      .PopUpMenuMClear()
      ' Visible.
      .pumPushDown.Visible = True
      ' Visible.
      .pumPushSearch.Visible = True
      ' Visible.
      .pumPushManual.Visible = True
      ' Visible.
      .pumSepaM2.Visible = True
      ' Visible.
      .pumKomaRepair.Visible = True
      ' Visible.
      .pumKomaCopy.Visible = True
      ' Visible.
      .pumKomaScrap.Visible = True
      ' Visible.
      .pumSepaM4.Visible = True
      ' Visible.
      .pumTableT.Visible = True
      ' Visible.
      .pumTableC.Visible = True
      ' Visible.
      .pumSepaM5.Visible = True
      ' The same-koma item is hidden for strip entries.
      .pumSameKoma.Visible = False
      ' Visible.
      .pumKomaData.Visible = True
      ' Enabled.
      .pumTableT.Enabled = True
      ' Enabled.
      .pumTableC.Enabled = True
      ' Enabled.
      .pumKomaData.Enabled = True
      ' SetMenuTC gets the UpKoma value behind the cursor entry.
      .SetMenuTC(UpKoma(UpKomaP(KomaP)), 0)
      ' Strip is the source.
      PictureNo = 2
    End With
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub MoveSettingC(ByVal P As Integer, ByVal PosC As Integer, ByVal D As Integer, ByVal H As Integer)
    '-------------------------------------------------------------------------------
    Dim I As Integer
    ' A is the cell value.
    Dim A As Integer
    '-------------------------------------------------------------------------------
    CancelMarkedKoma()
    ' Here PosC is the parameter, a class number from CNo, which hides the module-level PosC.
    A = CTable(PosC, D, H)
    ' Below 1 has no koma; over 20000, which includes over 30000, is fixed; 10001..20000 is
    ' semi-fixed. Only 1..10000 starts the step.
    Select Case A
      ' Refused.
      Case Is < 1
        ' Message.
        MsgOkE("コマがありません。")
      ' Refused.
      Case Is > 20000
        ' Message.
        MsgOkE("固定コマです。")
      ' Refused.
      Case Is > 10000
        ' Message.
        MsgOkE("半固定コマです。")
      Case Else
        ' A loaded FormModifyT is switched to show the low four digits of the value.
        If FormModifyT.LoadF Then
          ' Low four digits.
          I = A Mod 10000
          ' Switches the teacher form.
          FormModifyT.ChangeTTable(I)
        End If
        ' Marks the source cell; PosKomaF tells SettingOff to redraw it normal.
        DisplayKoma(D, H, 2)
        ' Shows the mark.
        Picture1.Refresh()
        ' Flags the mark.
        PosKomaF = True
        ' SettingOn locks the form before the step number is set.
        SettingOn()
        ' Step 1.
        SettingNo = 1
        ' SetPos returns to SD,SH unless the step succeeds.
        ModifyNo = 1
        ' P picks the message; callers set SettingNo 3 afterward for the search variant.
        If P = 0 Then
          ' Destination message.
          SetMess("移動先を指定してください。")
        Else
          ' Search-start message.
          SetMess("移動候補の検索開始位置を指定してください。")
        End If
    End Select
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub DownSettingC(ByVal P As Integer, ByVal R As Integer)
    '-------------------------------------------------------------------------------
    CancelMarkedKoma()
    ' A loaded FormModifyT is switched to the entry's UpJ block.
    If FormModifyT.LoadF Then FormModifyT.ChangeTTable(UpJ(R))
    ' Marks the entry.
    DisplayUpKoma(R, 2)
    ' Shows the mark.
    Picture2.Refresh()
    ' SettingOff redraws it normal.
    PosUpKomaF = True
    ' Locks the form.
    SettingOn()
    ' SettingOn has set DrawPosF again, so this focus change draws the grid cursor.
    Picture1.Focus()
    ' Step 2.
    SettingNo = 2
    ' SetPos returns to the strip unless the step succeeds.
    ModifyNo = 2
    '-------------------------------------------------------------------------------
    If P = 0 Then
      ' Destination message.
      SetMess("代入先を指定してください。")
    Else
      ' Search-start message.
      SetMess("代入候補の検索開始位置を指定してください。")
    End If
  End Sub
  '-------------------------------------------------------------------------------
  Public Sub UpC(ByVal PosC As Integer, ByVal D As Integer, ByVal H As Integer)
    '-------------------------------------------------------------------------------
    Dim I As Integer
    ' J is the resolved koma.
    Dim J As Integer
    ' B is the DAT value.
    Dim B As Integer
    ' A is the cell value.
    Dim A As Integer
    '-------------------------------------------------------------------------------
    If NUpKoma >= 3000 Then
      ' Message.
      MsgOkE("未代入コマの数が多過ぎます。")
      ' Leaves.
      Exit Sub
    End If
    '-------------------------------------------------------------------------------
    A = CTable(PosC, D, H)
    ' Only values 1..10000 can be pulled up; the others get a message.
    Select Case A
      ' Refused.
      Case Is < 1
        ' Message.
        MsgOkE("コマがありません。")
        ' Leaves.
        Exit Sub
      ' Refused.
      Case Is > 20000
        ' Message.
        MsgOkE("固定コマです。")
        ' Leaves.
        Exit Sub
      ' Refused.
      Case Is > 10000
        ' Message.
        MsgOkE("半固定コマです。")
        ' Leaves.
        Exit Sub
      ' Allowed values.
      Case Else
        ' Resolves through DAT, TTable and GetI. H is replaced by FindTop's result, so the check,
        ' PullUp and the record all use that hour, not the clicked one.
        B = DAT(A Mod 10000)
        ' TTable value.
        A = TTable(B, D, H)
        ' J.
        J = GetI(A)
        ' Resolved hour.
        H = FindTop(J, B, D, H)
        ' Refused when CheckKomaKan is true.
        If CheckKomaKan(J, D, H) Then
          ' Message.
          MsgOkE("監督が付いているため、抜けません。")
          ' Leaves.
          Exit Sub
        End If
        ' PullUp runs before the append, and the new entry goes at index NUpKoma.
        PullUp(J, D, H)
        ' Grows the count.
        NUpKoma += 1
        ' Appends J.
        UpKoma(NUpKoma) = J
        ' Record code 4 with a count of 1 and one triple, the same layout GUp writes for several.
        SetDoM(4, SetInt(1) & SetInt3(J, D, H))
        ' Redraws through DisplayAllTable.
        DisplayAllTable()
    End Select
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Public Sub FixC(ByVal PosC As Integer, ByVal D As Integer, ByVal H As Integer)
    '-------------------------------------------------------------------------------
    Dim A As Integer
    ' J is the resolved koma.
    Dim J As Integer
    ' B is the record code.
    Dim B As Integer
    ' C is the DAT value.
    Dim C As Integer
    '-------------------------------------------------------------------------------
    A = CTable(PosC, D, H)
    ' Below 1 and 10001..19999 are refused; values under 10000 record code 5, the rest code 6,
    ' matching the codes GMenu gives for fixing and unfixing a range.
    Select Case A
      ' Refused.
      Case Is < 1
        ' Message.
        MsgOkE("コマがありません。")
        ' Leaves.
        Exit Sub
      ' Refused.
      Case 10001 To 19999
        ' Message.
        MsgOkE("半固定コマです。")
        ' Leaves.
        Exit Sub
      ' Code 5.
      Case Is < 10000
        ' Code 5.
        B = 5
      ' Other values.
      Case Else
        ' Code 6.
        B = 6
    End Select
    '-------------------------------------------------------------------------------
    C = DAT(A Mod 10000)
    ' Same resolution as in UpC; H becomes FindTop's hour.
    A = TTable(C, D, H)
    ' J.
    J = GetI(A)
    ' Resolved hour.
    H = FindTop(J, C, D, H)
    ' ChangeFix is applied to the resolved koma and hour.
    ChangeFix(J, D, H)
    ' One triple with count 1.
    SetDoM(B, SetInt(1) & SetInt3(J, D, H))
    ' Redraws.
    DisplayAllTable()
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Public Sub FlexC(ByVal PosC As Integer, ByVal D As Integer, ByVal H As Integer)
    '-------------------------------------------------------------------------------
    Dim A As Integer
    ' J is the resolved koma.
    Dim J As Integer
    ' B is the record code.
    Dim B As Integer
    ' C is the DAT value.
    Dim C As Integer
    '-------------------------------------------------------------------------------
    A = CTable(PosC, D, H)
    ' Over 20000 is refused; values under 10000 record code 7, others code 8, the pair GMenu uses
    ' for a range.
    Select Case A
      ' Refused.
      Case Is < 1
        ' Message.
        MsgOkE("コマがありません。")
        ' Leaves.
        Exit Sub
      ' Refused.
      Case Is > 20000
        ' Message.
        MsgOkE("固定コマです。")
        ' Leaves.
        Exit Sub
      ' Code 7.
      Case Is < 10000
        ' Code 7.
        B = 7
      ' Other values.
      Case Else
        ' Code 8.
        B = 8
    End Select
    '-------------------------------------------------------------------------------
    C = DAT(A Mod 10000)
    ' Same resolution as FixC.
    A = TTable(C, D, H)
    ' J.
    J = GetI(A)
    ' Resolved hour.
    H = FindTop(J, C, D, H)
    ' ChangeFlex is applied to the resolved koma.
    ChangeFlex(J, D, H)
    ' One triple with count 1.
    SetDoM(B, SetInt(1) & SetInt3(J, D, H))
    ' Redraws.
    DisplayAllTable()
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Public Sub SuppressC(ByVal PosC As Integer, ByVal D As Integer, ByVal H As Integer)
    '-------------------------------------------------------------------------------
    Dim A As Integer = CTable(PosC, D, H)
    ' B is the record code.
    Dim B As Integer
    '-------------------------------------------------------------------------------
    If A > 0 Or A = -2 Then
      ' Positive values and -2 are refused.
      MsgOkE("コマがあります。")
    Else
      ' 0 becomes -1 with code 9; any other allowed value becomes 0 with code 10. CTable is
      ' written here directly, unlike the fix routines.
      If A = 0 Then
        ' Sets -1.
        CTable(PosC, D, H) = -1
        ' Code 9.
        B = 9
      Else
        ' Sets 0.
        CTable(PosC, D, H) = 0
        ' Code 10.
        B = 10
      End If
      ' The record starts with SetInt(2) before the count, the same layout GChangeSuppress writes.
      SetDoM(B, SetInt(2) & SetInt(1) & SetInt3(PosC, D, H))
      ' Redraws.
      DisplayAllTable()
    End If
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Public Sub GMenu(ByVal Index As Integer)
    '-------------------------------------------------------------------------------
    Select Case Index
      ' Index 1 pulls the range up. Indexes 2..5 pass ChangeState a required band and an offset;
      ' for example index 2 picks values 1..9999 (band 0) with +20000. Indexes 6 and 7 switch 0
      ' and -1.
      Case 1
        ' Pull-up of the range.
        GUp()
      ' Fix.
      Case 2
        ' Band 0 with +20000.
        GChangeState(5, 0, 20000)
      ' Unfix.
      Case 3
        ' Band 2 with -20000.
        GChangeState(6, 2, -20000)
      ' Semi-fix.
      Case 4
        ' Band 0 with +10000.
        GChangeState(7, 0, 10000)
      ' Un-semi-fix.
      Case 5
        ' Band 1 with -10000.
        GChangeState(8, 1, -10000)
      ' Suppress.
      Case 6
        ' 0 becomes -1.
        GChangeSuppress(9, 0, -1)
      ' Unsuppress.
      Case 7
        ' -1 becomes 0.
        GChangeSuppress(10, -1, 0)
    End Select
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub GUp()
    '-------------------------------------------------------------------------------
    Dim S As String = ""
    ' J loops over the selected classes.
    Dim J As Integer
    ' D loops over days.
    Dim D As Integer
    ' H loops over hours.
    Dim H As Integer
    Dim I As Integer
    ' A is the cell value.
    Dim A As Integer
    ' B is the DAT value.
    Dim B As Integer
    ' C is the resolved koma.
    Dim C As Integer
    ' T is the resolved hour.
    Dim T As Integer
    ' Counts refusals for a full UpKoma.
    Dim Na As Integer = 0
    '-------------------------------------------------------------------------------
    GNOk = 0
    ' Walks each selected class over the sorted range rectangle.
    For J = 1 To LabelSelectedN
      ' Class number of the selected position.
      I = CNo(LabelSelectedNo(J)) '-- I = ｸﾗｽ No --
      ' Days of the range.
      For D = GDayS To GDayE
        ' Hours of the range.
        For H = GHourS To GHourE
          ' Cell value.
          A = CTable(I, D, H)
          ' Only values 1..9999 are pulled up.
          If A > 0 And A < 10000 Then
            ' DAT value.
            B = DAT(A Mod 10000)
            ' TTable value.
            A = TTable(B, D, H)
            ' Resolved koma.
            C = GetI(A)
            ' FindTop's hour.
            T = FindTop(C, B, D, H)
            ' Acts only on the cell whose hour equals FindTop's result, and only when T + DLH(C)
            ' stays within GHourE. For example T 2 with DLH 1 needs GHourE of at least 3.
            If H = T And T + DLH(C) <= GHourE Then
              ' Cells where CheckKomaKan is true are skipped silently.
              If CheckKomaKan(C, D, T) = False Then
                ' A full UpKoma ends only the hour loop; later days repeat the test, and the
                ' message below shows once.
                If NUpKoma >= 3000 Then
                  ' Counts the refusal.
                  Na += 1
                  ' Leaves the hour loop.
                  Exit For
                End If
                ' Counts each pulled koma for the record.
                GNOk += 1
                ' Pulls the koma up.
                PullUp(C, D, T)
                ' Grows the count.
                NUpKoma += 1
                ' Appends C.
                UpKoma(NUpKoma) = C
                ' One triple per koma, in loop order.
                S = S & SetInt3(C, D, T)
              End If
            End If
          End If
        Next H
      Next D
    Next J
    '-------------------------------------------------------------------------------
    If Na > 0 Then
      ' Shown once however many koma were refused.
      MsgOkE("未代入コマの数が多過ぎます。")
    End If
    '------
    If GNOk > 0 Then
      ' Nothing is recorded or redrawn when no koma qualified.
      SetDoM(4, SetInt(GNOk) & S)
      ' Redraws.
      DisplayAllTable()
    End If
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub GChangeState(ByVal DoNo As Integer, ByVal M1 As Integer, ByVal M2 As Integer)
    '-------------------------------------------------------------------------------
    Dim S As String = ""
    ' J loops over the selected classes.
    Dim J As Integer
    ' D loops over days.
    Dim D As Integer
    ' H loops over hours.
    Dim H As Integer
    Dim I As Integer
    ' C is the resolved koma.
    Dim C As Integer
    ' T is the resolved hour.
    Dim T As Integer
    ' B is the DAT value.
    Dim B As Integer
    ' A is the cell value.
    Dim A As Integer
    '-------------------------------------------------------------------------------
    GNOk = 0
    ' Same traversal as GUp, over the selected classes and the range rectangle.
    For J = 1 To LabelSelectedN
      ' Class number.
      I = CNo(LabelSelectedNo(J)) '-- I = ｸﾗｽ No --
      ' Days of the range.
      For D = GDayS To GDayE
        ' Hours of the range.
        For H = GHourS To GHourE
          ' Cell value.
          A = CTable(I, D, H)
          ' Only positive values.
          If A > 0 Then
            ' Integer division gives the band; 23456 \ 10000 is 2, so only cells in band M1 are
            ' changed.
            If A \ 10000 = M1 Then
              ' DAT value.
              B = DAT(A Mod 10000)
              ' TTable value.
              A = TTable(B, D, H)
              ' Resolved koma.
              C = GetI(A)
              ' FindTop's hour.
              T = FindTop(C, B, D, H)
              ' Same containment test as GUp.
              If H = T And T + DLH(C) <= GHourE Then
                ' Counts each change for the record.
                GNOk += 1
                ' M2 is handed to ChangeState for the resolved koma.
                ChangeState(C, D, T, M2)
                ' Appends one triple.
                S = S & SetInt3(C, D, T)
              End If
            End If
          End If
        Next H
      Next D
    Next J
    '-------------------------------------------------------------------------------
    If GNOk > 0 Then
      ' The caller's code, the count and the triples, written only when something changed.
      SetDoM(DoNo, SetInt(GNOk) & S)
      ' Redraws.
      DisplayAllTable()
    End If
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub GChangeSuppress(ByVal DoNo As Integer, ByVal M1 As Integer, ByVal M2 As Integer)
    '-------------------------------------------------------------------------------
    Dim S As String = ""
    ' J loops over the selected classes.
    Dim J As Integer
    ' D loops over days.
    Dim D As Integer
    ' H loops over hours.
    Dim H As Integer
    Dim I As Integer
    ' A is the cell value.
    Dim A As Integer
    '-------------------------------------------------------------------------------
    GNOk = 0
    ' Same traversal, but each cell stands alone with no koma resolution.
    For J = 1 To LabelSelectedN
      ' Class number.
      I = CNo(LabelSelectedNo(J)) '-- I = ｸﾗｽ No --
      ' Days of the range.
      For D = GDayS To GDayE
        ' Hours of the range.
        For H = GHourS To GHourE
          ' Hours past DayHour(D) are skipped.
          If H <= DayHour(D) Then
            ' Cell value.
            A = CTable(I, D, H)
            ' Only cells equal to M1 change.
            If A = M1 Then
              ' Counts the change.
              GNOk += 1
              ' CTable is written directly.
              CTable(I, D, H) = M2
              ' The triple holds the class number itself.
              S = S & SetInt3(I, D, H)
            End If
          End If
        Next H
      Next D
    Next J
    '-------------------------------------------------------------------------------
    If GNOk > 0 Then
      ' Prefixed with SetInt(2) like SuppressC's record.
      SetDoM(DoNo, SetInt(2) & SetInt(GNOk) & S)
      ' Redraws.
      DisplayAllTable()
    End If
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Public Sub CancelMarkedKoma()
    '-------------------------------------------------------------------------------
    If MarkedKomaF Then DisplayTable(CurrentC)
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Public Sub DisplayTable(ByVal C As Integer)
    '-------------------------------------------------------------------------------
    Dim I As Integer
    ' Hour loop index.
    Dim J As Integer
    '-------------------------------------------------------------------------------
    CurrentC = C
    ' Redrawn cells start unmarked; DisplayKoma sets this again for style 3.
    MarkedKomaF = False
    '----
    GraphicsA = Graphics1
    ' DrawFrame draws the grid lines for KomaL-wide columns.
    DrawFrame(KomaL, 2)
    ' Only the visible days.
    For I = DayTop To DayBottom
      ' Every hour.
      For J = 1 To NHour
        ' Each cell's style comes from MovedF(I,J).
        DisplayKoma(I, J, MovedF(I, J))
      Next
    Next I
    ' Copies the bitmap to the screen.
    Picture1.Refresh()
    ' Any source mark has been overwritten.
    PosKomaF = False
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Public Sub DisplaySameKoma(ByVal P As Integer)
    '-------------------------------------------------------------------------------
    Dim B As Integer
    Dim I As Integer
    ' J loops over hours.
    Dim J As Integer
    '-------------------------------------------------------------------------------
    MarkedKomaF = False
    ' Covers ParaDateS..ParaDateE rather than DayTop..DayBottom; KomaColor returns style 3 for
    ' matches and 0 otherwise.
    For I = ParaDateS To ParaDateE
      ' Every hour.
      For J = 1 To NHour
        ' Style for the cell.
        B = KomaColor(P, I, J)
        ' Draws the cell with that style.
        DisplayKoma(I, J, B)
      Next
    Next
    ' Shows the result.
    Picture1.Refresh()
    ' Source mark overwritten.
    PosKomaF = False
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Private Function KomaColor(ByVal P As Integer, ByVal D As Integer, ByVal H As Integer) As Integer
    '-------------------------------------------------------------------------------
    Dim K As Integer
    ' Indexes into the cursor's blocks and the cell's blocks.
    Dim I As Integer
    ' Cell block index.
    Dim J As Integer
    ' Offset in the cursor's blocks.
    Dim II As Integer
    ' Offset in the cell's blocks.
    Dim JJ As Integer
    ' Loops over the cursor block's GC range.
    Dim M As Integer
    ' Loops over the cell block's GC range.
    Dim N As Integer
    ' A is the cursor cell's low four digits.
    Dim A As Integer
    ' B is the cell value.
    Dim B As Integer
    '-------------------------------------------------------------------------------
    KomaColor = 0
    '-------------------------------------------------------------------------------
    B = CTable(CurrentC, D, H)
    ' Non-positive cells stay 0.
    If B > 0 Then
      ' A is the cursor cell's low four digits, K the same for the cell being drawn.
      A = CTable(CurrentC, PD, PH) Mod 10000
      ' K.
      K = B Mod 10000
      ' P picks the match rule.
      Select Case P
        ' Rule 1: same low four digits as the cursor cell.
        Case 1
          ' Match.
          If A = K Then
            ' Highlight.
            KomaColor = 3
            ' Leaves.
            Exit Function
          End If
        ' Rule 2: compares each index A..A+DBQ(A) with each K..K+DBQ(K).
        Case 2
          ' Cursor side.
          For II = 0 To DBQ(A)
            ' Index I.
            I = A + II
            ' A pair matches when DDS is positive and equal on both sides, and both have some GC
            ' entry in DSC1..DSC2 equal to CurrentC.
            If DDS(I) > 0 Then
              ' Cell side.
              For JJ = 0 To DBQ(K)
                ' Index J.
                J = K + JJ
                ' Equal DDS.
                If DDS(I) = DDS(J) Then
                  ' Cursor's GC range.
                  For M = DSC1(I) To DSC2(I)
                    ' Current class found.
                    If GC(M) = CurrentC Then
                      ' Cell's GC range.
                      For N = DSC1(J) To DSC2(J)
                        ' Current class found.
                        If GC(N) = CurrentC Then
                          ' Highlight.
                          KomaColor = 3
                          ' Leaves.
                          Exit Function
                        End If
                      Next
                    End If
                  Next
                End If
              Next
            End If
          Next
        ' Rule 3 is the same walk using DDK.
        Case 3
          ' Cursor side.
          For II = 0 To DBQ(A)
            ' Index I.
            I = A + II
            ' Positive DDK.
            If DDK(I) > 0 Then
              ' Cell side.
              For JJ = 0 To DBQ(K)
                ' Index J.
                J = K + JJ
                ' Equal DDK.
                If DDK(I) = DDK(J) Then
                  ' Cursor's GC range.
                  For M = DSC1(I) To DSC2(I)
                    ' Current class found.
                    If GC(M) = CurrentC Then
                      ' Cell's GC range.
                      For N = DSC1(J) To DSC2(J)
                        ' Current class found.
                        If GC(N) = CurrentC Then
                          ' Highlight.
                          KomaColor = 3
                          ' Leaves.
                          Exit Function
                        End If
                      Next
                    End If
                  Next
                End If
              Next
            End If
          Next
      End Select
    End If
    '-------------------------------------------------------------------------------
  End Function
  '-------------------------------------------------------------------------------
  Public Sub DisplayKoma(ByVal D As Integer, ByVal H As Integer, ByVal P As Integer)
    '-------------------------------------------------------------------------------
    Dim DC As Integer
    ' BC is the border colour.
    Dim BC As Integer
    ' FC is the first text line colour.
    Dim FC As Integer
    ' FC2 is the second text line colour.
    Dim FC2 As Integer
    ' T is declared and not read.
    Dim T As Integer
    ' X1,Y1 and X2,Y2 are the fill corners in pixels.
    Dim X1 As Integer
    ' Fill top.
    Dim Y1 As Integer
    ' Fill right.
    Dim X2 As Integer
    ' Fill bottom.
    Dim Y2 As Integer
    ' X and Y are the text position in character cells.
    Dim X As Integer
    ' Text row.
    Dim Y As Integer
    ' Cell value.
    Dim A As Integer
    ' Low four digits.
    Dim I As Integer
    '-------------------------------------------------------------------------------
    GraphicsA = Graphics1
    ' Column 4 plus KomaL per day from DayTop, row 2 plus two per hour. With KomaL 4, day DayTop+1
    ' and hour 3, this gives X 8 and Y 6.
    X = 4 + (D - DayTop) * KomaL
    ' Text row.
    Y = 2 + (H - 1) * 2
    ' Hours past DayHour(D) get only a ※ mark, with no fill.
    If DayHour(D) < H Then
      ' Draws ※.
      PrintD(X, Y, PicForeColor, "※")
      ' Leaves.
      Exit Sub
    End If
    ' Cell value for the current class.
    A = CTable(CurrentC, D, H)
    ' Style 0 colours by value band, 1 and 3 use the moved colours (3 also sets MarkedKomaF), and
    ' 2 uses the mark colours.
    Select Case P
      ' Style 0.
      Case 0
        ' By band.
        Select Case A
          ' Over 30000 uses fixed black on red, not a setting.
          Case Is > 30000
            '-------------------------------------------------------------------------------
            FC = RGB(0, 0, 0)
            ' Black text.
            FC2 = RGB(0, 0, 0)
            ' Red fill.
            DC = RGB(240, 0, 0)
            '-------------------------------------------------------------------------------
          Case Is > 20000
            ' Colour.
            FC = FixForeColor
            ' Colour.
            FC2 = FixForeColor2
            ' Colour.
            DC = FixBackColor
          ' Semi-fixed colours.
          Case Is > 10000
            ' Colour.
            FC = FlexForeColor
            ' Colour.
            FC2 = FlexForeColor2
            ' Colour.
            DC = FlexBackColor
          ' Free colours.
          Case Is > 0
            ' Colour.
            FC = FreeForeColor
            ' Colour.
            FC2 = FreeForeColor2
            ' Colour.
            DC = FreeBackColor
          ' Zero and negative values use plain colours.
          Case Else
            ' Colour.
            FC = PicForeColor
            ' Colour.
            FC2 = PicForeColor
            ' Colour.
            DC = PicBackColor
        End Select
      ' Moved colours.
      Case 1
        ' Colour.
        FC = MovedForeColor
        ' Colour.
        FC2 = MovedForeColor2
        ' Colour.
        DC = MovedBackColor
      ' Same colours, and flags the mark for CancelMarkedKoma.
      Case 3
        ' Colour.
        FC = MovedForeColor
        ' Colour.
        FC2 = MovedForeColor2
        ' Colour.
        DC = MovedBackColor
        ' Flags the mark.
        MarkedKomaF = True
      ' Mark colours.
      Case 2
        ' Colour.
        FC = MarkForeColor
        ' Colour.
        FC2 = MarkForeColor2
        ' Colour.
        DC = MarkBackColor
    End Select
    ' The border uses the fill colour.
    BC = DC
    ' Pixel box from column 3 plus KomaL per day, inset 2 pixels on each side; DrawPos puts its
    ' outline 1 pixel outside this box.
    X1 = LineLeft + (3 + (D - DayTop) * KomaL) * CharWidth + 2
    ' Top edge.
    Y1 = LineTop + (2 + (H - 1) * 2) * CharHeight + 2
    ' Right edge.
    X2 = LineLeft + (3 + (D - DayTop + 1) * KomaL) * CharWidth - 2
    ' Bottom edge.
    Y2 = LineTop + (2 + H * 2) * CharHeight - 2
    ' Fills the cell.
    FillBox(X1, Y1, X2, Y2, DC)
    ' Pen for the border.
    Dim MyPen As New Pen(System.Drawing.ColorTranslator.FromOle(BC))
    ' Draws the border.
    GraphicsA.DrawRectangle(MyPen, X1, Y1, X2 - X1, Y2 - Y1)
    ' Releases the pen.
    MyPen.Dispose()
    ' Names are looked up by the low four digits.
    I = A Mod 10000
    ' Positive values show subject and teacher; -1 a row of stars; -2 a centred star.
    Select Case A
      ' Positive.
      Case Is > 0
        ' Subject line.
        PrintD(X, Y, FC, UStr(GetSBName(I), LenK))
        ' Teacher line.
        PrintD(X, Y + 1, FC2, UStr(GetTBName(I), LenK))
      ' -1.
      Case -1
        ' Stars.
        PrintD(X, Y, FC, StrDup(LenK, "*"c))
      ' -2.
      Case -2
        ' Centred star.
        PrintD(X, Y, FC, UStr(" ＊ ", LenK))
    End Select
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
#Region "未代入コマ表"
  '-------------------------------------------------------------------------------
  Public Sub SetUpKoma(ByVal PosC As Integer)
    '-------------------------------------------------------------------------------
    Dim I As Integer
    ' M walks the blocks of an entry.
    Dim M As Integer
    ' J counts blocks.
    Dim J As Integer
    ' N loops over a block's GC range.
    Dim N As Integer
    ' A is the UpKoma value.
    Dim A As Integer
    '-------------------------------------------------------------------------------
    KomaN = 0
    ' Rebuilds the list from scratch; the parameter PosC is a class number and hides the
    ' module-level PosC.
    For I = 1 To NUpKoma
      ' Entry value.
      A = UpKoma(I)
      ' Walk starts at A.
      M = A
      ' Walks DLN(A)+1 blocks from M = A and looks for the class in GC over DBC1(M)..DBC2(M).
      For J = 0 To DLN(A)
        ' GC range of the block.
        For N = DBC1(M) To DBC2(M)
          ' The class is found.
          If PosC = GC(N) Then
            ' Grows the list.
            KomaN += 1
            ' Stores the value.
            UpI(KomaN) = A
            ' Stores the matching block.
            UpJ(KomaN) = M
            ' Stores the UpKoma index.
            UpKomaP(KomaN) = I
            ' Setting J to its last value and leaving the N loop ends the J loop after this pass,
            ' so each UpKoma entry is listed at most once.
            J = DLN(A)
            ' Leaves the N loop.
            Exit For
          End If
        Next N
        ' Next block starts past this one's run; for M 10 with DBQ(10) 1, the next M is 12.
        M = M + DBQ(M) + 1
      Next J
    Next I
    '-------------------------------------------------------------------------------
    Dim K As Integer = HScroll2.Value
    ' When the list fits, the bar has one position; otherwise the value is clamped so the last
    ' page stays full (KomaN 12, 5 columns: at most 8). DisplayUpTable is called only when the
    ' value did not change, since a change already redraws through the handler.
    If KomaN <= UpKomaCols Then
      ' One position.
      HScroll2.Maximum = UpKomaCols
      ' Start at 1.
      HScroll2.Value = 1
    Else
      ' One position per entry.
      HScroll2.Maximum = KomaN
      ' Last full-page start.
      Dim T As Integer = KomaN - UpKomaCols + 1
      ' Clamps the value.
      If HScroll2.Value > T Then HScroll2.Value = T
    End If
    '-------------------------------------------------------------------------------
    If HScroll2.Value = K Then DisplayUpTable()
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub DisplayUpTable()
    '-------------------------------------------------------------------------------
    Dim I As Integer
    ' T is declared and not read.
    Dim T As Integer
    '-------------------------------------------------------------------------------
    GraphicsA = Graphics2
    ' First visible entry.
    KomaA = HScroll2.Value
    ' Last visible entry.
    KomaB = KomaA + UpKomaCols - 1
    ' For value 8, 5 columns and KomaN 10, the strip shows 8..10.
    If KomaB > KomaN Then KomaB = KomaN
    ' Clears the strip.
    FillBox(0, 0, Bitmap2.Width, Bitmap2.Height, PicBackColor)
    ' Draws the frame.
    DrawFrameK()
    ' Row titles in the first columns.
    PrintD(1, 0, TitleColor, "科  目")
    ' Title.
    PrintD(1, 1, TitleColor, "教  師")
    ' Title.
    PrintD(1, 2, TitleColor, "属  性")
    '-------------------------------------------------------------------------------
    For I = KomaA To KomaB
      ' Draws each visible entry.
      DisplayUpKoma(I, 0)
    Next
    '-------------------------------------------------------------------------------
    If KomaP < KomaA Then
      ' Keeps the cursor on the visible page.
      KomaP = KomaA
    ElseIf KomaP > KomaB Then
      ' Upper clamp.
      KomaP = KomaB
    End If
    '-------------------------------------------------------------------------------
    If Not SureF Then
      ' Skipped while SureF is set (SettingCancel), leaving focus and enabling to SettingOff.
      If KomaN = 0 Then
        ' Focus leaves Picture2 before it is disabled.
        If PicPos = 2 Then Picture1.Select()
        ' Disabled.
        Picture2.Enabled = False
      Else
        ' Enabled.
        Picture2.Enabled = True
        ' Redraws the outline if Picture2 holds the cursor.
        If PicPos = 2 Then DrawPosK(KomaP, PosColor)
      End If
    End If
    ' Every entry was redrawn unmarked.
    PosUpKomaF = False
    ' Shows the strip.
    Picture2.Refresh()
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Public Sub DisplayUpKoma(ByVal R As Integer, ByVal P As Integer)
    '-------------------------------------------------------------------------------
    Dim FC As Integer
    ' Fill colour.
    Dim DC As Integer
    ' Column within the page.
    Dim T As Integer
    ' X1,Y1 and X2,Y2 are pixel corners.
    Dim X1 As Integer
    ' Top.
    Dim Y1 As Integer
    ' Text column.
    Dim X As Integer
    ' Right.
    Dim X2 As Integer
    ' Bottom.
    Dim Y2 As Integer
    ' UpI value.
    Dim I As Integer
    ' UpJ value.
    Dim J As Integer
    '-------------------------------------------------------------------------------
    GraphicsA = Graphics2
    ' Column within the visible page.
    T = R - KomaA
    ' Text starts at column 8 plus KomaL per column.
    X = 8 + T * KomaL
    ' Style 0 is free colours, anything else mark colours.
    If P = 0 Then
      ' Colour.
      FC = FreeForeColor
      ' Colour.
      DC = FreeBackColor
    Else
      ' Colour.
      FC = MarkForeColor
      ' Colour.
      DC = MarkBackColor
    End If
    ' Box from column 7, inset 2 pixels, three rows high.
    X1 = LineLeft + (7 + T * KomaL) * CharWidth + 2
    ' Top.
    Y1 = LineTop + 2
    ' Right.
    X2 = LineLeft + (7 + (T + 1) * KomaL) * CharWidth - 2
    ' Bottom.
    Y2 = LineTop + 3 * CharHeight - 2
    ' Fills the entry.
    FillBox(X1, Y1, X2, Y2, DC)
    '-------------------------------------------------------------------------------
    I = UpI(R)
    ' Subject and teacher come from UpJ; the attribute uses both UpI and UpJ.
    J = UpJ(R)
    ' Subject.
    PrintD(X, 0, FC, UStr(GetSBName(J), LenK))
    ' Teacher.
    PrintD(X, 1, FC, UStr(GetTBName(J), LenK))
    ' Attribute.
    PrintD(X, 2, FC, GetZokusei(I, J))
    '-------------------------------------------------------------------------------
  End Sub
#End Region
  '-------------------------------------------------------------------------------
  Public Sub GetKomaNo()
    '-------------------------------------------------------------------------------
    Dim A As Integer
    '-------------------------------------------------------------------------------
    Select Case Me.ActiveControl.Name
      ' Source follows the focused picture; an empty grid cell leaves KomaNo unchanged.
      Case "Picture1"
        ' Cell value.
        A = CTable(CNo(PosC), PD, PH)
        ' GetI value.
        If A > 0 Then KomaNo = GetI(A)
      ' Strip cursor.
      Case "Picture2"
        ' UpKoma value.
        KomaNo = UpKoma(UpKomaP(KomaP))
    End Select
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Public Sub DrawPos(ByVal D As Integer, ByVal H As Integer, ByVal Color1 As Integer)
    '-------------------------------------------------------------------------------
    Dim Width As Integer
    ' Outline height.
    Dim Height As Integer
    ' Outline left.
    Dim X1 As Integer
    ' Outline top.
    Dim Y1 As Integer
    '-------------------------------------------------------------------------------
    Dim MyPen As New Pen(System.Drawing.ColorTranslator.FromOle(Color1))
    ' Outline sits 1 pixel inside the cell's grid box, just outside DisplayKoma's fill.
    X1 = LineLeft + (3 + (D - DayTop) * KomaL) * CharWidth + 1
    ' Top.
    Y1 = LineTop + (2 + (H - 1) * 2) * CharHeight + 1
    ' Width.
    Width = KomaL * CharWidth - 2
    ' Height.
    Height = 2 * CharHeight - 2
    '----
    GraphicsA = Graphics1
    ' Drawn on the bitmap so Paint keeps it, and on the screen below so it shows at once without a
    ' Refresh.
    GraphicsA.DrawRectangle(MyPen, X1, Y1, Width, Height)
    '----
    Using ScreenG As Graphics = Picture1.CreateGraphics()
      ' This leaves GraphicsA on Bitmap1. The drawing routines here set GraphicsA
      ' again before they draw.
      ScreenG.DrawRectangle(MyPen, X1, Y1, Width, Height)
    End Using
    '-------------------------------------------------------------------------------
    MyPen.Dispose()
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub DrawPosK(ByVal R As Integer, ByVal Color1 As Integer)
    '-------------------------------------------------------------------------------
    Dim X1 As Integer
    ' Top.
    Dim Y1 As Integer
    ' Width.
    Dim Width As Integer
    ' Height.
    Dim Height As Integer
    ' Column within the page.
    Dim T As Integer
    '-------------------------------------------------------------------------------
    Dim MyPen As New Pen(System.Drawing.ColorTranslator.FromOle(Color1))
    ' Column within the visible page, matching DisplayUpKoma's layout.
    T = R - KomaA
    ' Left.
    X1 = LineLeft + (7 + T * KomaL) * CharWidth + 1
    ' Top.
    Y1 = LineTop + 1
    ' Width.
    Width = KomaL * CharWidth - 2
    ' Height.
    Height = 3 * CharHeight - 2
    '----
    GraphicsA = Graphics2
    ' Bitmap copy for Paint.
    GraphicsA.DrawRectangle(MyPen, X1, Y1, Width, Height)
    '----
    Using ScreenG As Graphics = Picture2.CreateGraphics
      ' Immediate screen copy.
      ScreenG.DrawRectangle(MyPen, X1, Y1, Width, Height)
    End Using
    '-------------------------------------------------------------------------------
    MyPen.Dispose()
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub KRight()
    '-------------------------------------------------------------------------------
    If KomaP < KomaN Then
      ' Stops at the last entry.
      KomaP += 1
      ' Past the page end, the page moves by one and HScroll2's handler redraws.
      If KomaP > KomaB Then
        ' One step right.
        KomaA += 1
        ' Raises the redraw.
        HScroll2.Value = KomaA
      End If
    End If
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub KLeft()
    '-------------------------------------------------------------------------------
    If KomaP > 1 Then
      ' Stops at entry 1; before the page start, the page moves back by one.
      KomaP -= 1
      ' Before the page start.
      If KomaP < KomaA Then
        ' One step left.
        KomaA -= 1
        ' Raises the redraw.
        HScroll2.Value = KomaA
      End If
    End If
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub KDown()
    '-------------------------------------------------------------------------------
    If KomaB < KomaN Then
      ' Pages forward by UpKomaCols, clamped to the last full page. With KomaN 12 and 5 columns,
      ' KomaA goes 1, 6, then 8.
      KomaA += UpKomaCols
      ' Clamp.
      If KomaA > HScroll2.Maximum - UpKomaCols + 1 Then KomaA = HScroll2.Maximum - UpKomaCols + 1
      ' DisplayUpTable clamps KomaP into the new page.
      HScroll2.Value = KomaA
    End If
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub KUp()
    '-------------------------------------------------------------------------------
    If KomaA > 1 Then
      ' Pages back, stopping at 1.
      KomaA -= UpKomaCols
      ' Clamp.
      If KomaA < 1 Then KomaA = 1
      ' Raises the redraw.
      HScroll2.Value = KomaA
    End If
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Public Sub DispNextCTable()
    '-------------------------------------------------------------------------------
    If PosC < NC Then
      ' Next position through VScroll1, which redraws.
      PosC = PosC + 1
      ' Raises the switch.
      VScroll1.Value = PosC
    End If
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Public Sub DispBackCTable()
    '-------------------------------------------------------------------------------
    If PosC > 1 Then
      ' Previous position.
      PosC = PosC - 1
      ' Raises the switch.
      VScroll1.Value = PosC
    End If
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Public Sub ChangeCTable(ByVal J As Integer)
    '-------------------------------------------------------------------------------
    '-- J: DBC ID --
    '-------------------------------------------------------------------------------
    Dim I As Integer
    '-------------------------------------------------------------------------------
    I = DBC1(J)
    ' Class from the first GC slot of block J; CP(I) becomes the scroll value.
    I = GC(I)
    ' Only when a class was found.
    If I > 0 Then VScroll1.Value = CP(I)
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Public Sub SettingOn()
    '-------------------------------------------------------------------------------
    DrawPosF = False
    ' DrawPosF is off during AllEnabledOff so focus changes do not touch the outline.
    AllEnabledOff(Me.Name)
    ' Back on for the step.
    DrawPosF = True
    ' The class, view and strip are locked for the step.
    Combo1.Enabled = False
    ' Disabled.
    Picture2.Enabled = False
    ' Disabled.
    VScroll1.Enabled = False
    ' Disabled.
    HScroll1.Enabled = False
    ' Disabled.
    HScroll2.Enabled = False
    ' SettingF blocks closing, the wheel and Shift keys.
    SettingF = True
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub SettingCancel()
    '-------------------------------------------------------------------------------
    DisplayTable(CNo(PosC))
    ' SureF stops DisplayUpTable from changing Picture2 focus or enabling; SetPos handles that.
    SureF = True
    ' Rebuilds the strip.
    SetUpKoma(CNo(PosC))
    ' Cleared after the rebuild.
    SureF = False
    ' OkF false makes SetPos restore the cursor by ModifyNo.
    OkF = False
    ' Unlocks the form.
    SettingOff()
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Public Sub SettingOff()
    '-------------------------------------------------------------------------------
    AllEnabledOn()
    ' Unmarks the source cell, then the strip entry, before SetPos moves the cursor.
    If PosKomaF Then
      ' Normal style.
      DisplayKoma(SD, SH, 0)
      ' Shows it.
      Picture1.Refresh()
      ' Clears the flag.
      PosKomaF = False
    End If
    ' Strip entry.
    If PosUpKomaF Then
      ' Normal style.
      DisplayUpKoma(KomaP, 0)
      ' Shows it.
      Picture2.Refresh()
      ' Clears the flag.
      PosUpKomaF = False
    End If
    ' Re-enables the controls SettingOn disabled.
    Combo1.Enabled = True
    ' Enabled.
    VScroll1.Enabled = True
    ' Enabled.
    HScroll1.Enabled = True
    ' Enabled.
    HScroll2.Enabled = True
    '-------------------------------------------------------------------------------
    SetPos()
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub SetPos()
    '-------------------------------------------------------------------------------
    If KomaN = 0 Then Picture2.Enabled = False Else Picture2.Enabled = True
    ' OkF puts the cursor at PD,PH in Picture1.
    If OkF Then
      ' Picture1 holds the cursor.
      PicPos = 1
      ' Outline.
      DrawPos(PD, PH, PosColor)
      ' Focus.
      Picture1.Select()
    Else
      ' 0 stays put, 1 goes back to SD,SH, 2 goes back to strip entry KomaQ.
      Select Case ModifyNo
        ' Stay put.
        Case 0
          ' Outline.
          DrawPos(PD, PH, PosColor)
          ' Focus.
          Picture1.Select()
        ' Back to the source.
        Case 1
          ' Erases.
          DrawPos(PD, PH, PicBackColor)
          ' Source day.
          PD = SD
          ' Source hour.
          PH = SH
          ' Outline.
          DrawPos(PD, PH, PosColor)
          ' Focus.
          Picture1.Select()
        ' Back to the strip.
        Case 2
          ' Erases.
          DrawPos(PD, PH, PicBackColor)
          ' Saved entry.
          KomaP = KomaQ
          ' Outline.
          DrawPosK(KomaP, PosColor)
          ' Focus.
          Picture2.Select()
      End Select
    End If
    '------
    ClearMess()
    ' The step state is cleared after placing the cursor, ready for the next step.
    ModifyNo = 0
    ' Cleared.
    SettingNo = 0
    ' Cleared.
    SuggestedF = False
    ' Cleared.
    SettingF = False
    ' Cleared.
    DrawPosF = True
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub Picture1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture1.Paint
    '-------------------------------------------------------------------------------
    If Not Bitmap1 Is Nothing Then e.Graphics.DrawImage(Bitmap1, 0, 0)
    '-------------------------------------------------------------------------------
  End Sub
  '-------------------------------------------------------------------------------
  Private Sub Picture2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture2.Paint
    '-------------------------------------------------------------------------------
    If Not Bitmap2 Is Nothing Then e.Graphics.DrawImage(Bitmap2, 0, 0)
    '-------------------------------------------------------------------------------
  End Sub
#End Region
  '-------------------------------------------------------------------------------
End Class
