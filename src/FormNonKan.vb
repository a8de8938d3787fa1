' Child window of FormMain that lists each teacher, day and hour where TKTable is 1 and the
' timetable entry S has DAC(S Mod 10000) above zero. SetData rebuilds the list box and the
' parallel NonKan array together, so list row k matches NonKan row k+1. Double-clicking a row
' opens FormModifyT on that teacher, or switches it if already open. LoadF tells other forms
' whether this window is open.
Partial Friend Class FormNonKan
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' True from Load until FormClosed.
    ''' </summary>
    Public LoadF As Boolean  '初期化中フラグ

    '未監督用配列
    Const MNonKan = 100
    Dim NNonKan As Integer
    ''' <summary>
    ''' Rows 1..NNonKan hold teacher number, day and hour in columns 0, 1 and 2; row 0 is unused.
    ''' </summary>
    Dim NonKan(MNonKan, 2) As Integer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'この呼び出しはWindows フォーム デザイナーで必要です。
        InitializeComponent()

        Me.MdiParent = FormMain
        FormMain.Show()
    End Sub

    Private Sub FormNonKan_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadForm(Me)
        List1.Font = ScreenFont
        LoadF = True
    End Sub

    Private Sub FormNonKan_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            System.Windows.Forms.Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, "未監督の表示.htm")
        End If
    End Sub

    Private Sub FormNonKan_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveForm(Me)
        LoadF = False
    End Sub

    Private Sub List1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles List1.DoubleClick
        Dim no2, no3 As Integer
        Dim N, TNo As Integer

        N = List1.SelectedIndex + 1
        ' Rejects no selection (N = 0) and the "....." overflow row, whose N of 101 exceeds
        ' NNonKan.
        If N >= 1 AndAlso N <= NNonKan Then
            TNo = NonKan(N, 0)
            no2 = NonKan(N, 1)
            no3 = NonKan(N, 2)
            ' If the teacher editor is open, only move its combo to this teacher through TP;
            ' otherwise set PosT to the teacher and show the editor.
            If FormModifyT.LoadF = True Then
                FormModifyT.Combo1.SelectedIndex = TP(TNo) - 1
            Else
                '********* 教師データ修正画面 **********
                PosT = TNo
                FormModifyT.Show() '教師データ修正
            End If
        End If
    End Sub

    Public Sub SetData()
        Dim d, t, i, S, TeacherNo As Integer

        List1.Items.Clear()
        NNonKan = 0
        ' Scan order is day, then teacher in TNo order, then hour, so rows are grouped by day.
        For d = 1 To NDay
            For i = 1 To NT
                TeacherNo = TNo(i)
                For t = 1 To NHour
                    If TKTable(TeacherNo, d, t) = 1 Then
                        S = TTable(TeacherNo, d, t)
                        If S > 0 Then
                            If DAC(S Mod 10000) > 0 Then
                                ' At most MNonKan (100) rows are kept; the 101st hit adds a
                                ' "....." marker and ends the scan.
                                If NNonKan < MNonKan Then
                                    NNonKan += 1
                                    NonKan(NNonKan, 0) = TeacherNo
                                    NonKan(NNonKan, 1) = d
                                    NonKan(NNonKan, 2) = t
                                    List1.Items.Add(UStr(TName(TeacherNo), LenT) + "　" + PlanD(0, EPlan(d)) + "　" + HourName(t) + "限")
                                Else
                                    List1.Items.Add(".....")
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                Next
            Next
        Next
    End Sub

End Class
