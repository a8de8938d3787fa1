' An MDI child window that lists results and restores and saves its layout through VBAll.
' Selecting a row runs JustExe for that row's item and opens the matching modify form at the right
' page. The LoadF flag links Load and FormClosed, so the layout is saved only for a window that
' was actually loaded. The shared flags SettingF and ExecutingF block list interaction while they
' are set, and ExecutingF also blocks closing by the user.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Friend Class FormResult

    Public LoadF As Boolean

    Private Sub FormResult_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        VBAll.LoadForm(Me, Nothing)

        List1.Font = ScreenFont

        LoadF = True
    End Sub


    Private Sub FormResult_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            Dim S As String

            S = "Verify"

            ' F1 opens the fixed "Verify.htm" topic of HelpFile, with FormMain as the owner.
            Call System.Windows.Forms.Help.ShowHelp(FormMain, HelpFile, System.Windows.Forms.HelpNavigator.Topic, S & ".htm")

        End If
    End Sub

    Private Sub FormResult_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a user close is cancelled while execution runs. Other close reasons, such as
        ' application exit, still go through.
        If eventArgs.CloseReason = System.Windows.Forms.CloseReason.UserClosing And ExecutingF Then
            eventArgs.Cancel = True
        End If
    End Sub

    Private Sub FormResult_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Mono closes at exit also an MDI child never shown, which holds no place to keep.
        If Not LoadF Then Exit Sub
        VBAll.SaveForm(Me, Nothing)

        LoadF = False
    End Sub

    ''' <summary>
    ''' Creating this form attaches it to FormMain and makes FormMain visible, so the main window is
    ''' shown whenever this form is constructed.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.MdiParent = FormMain
        FormMain.Show()
    End Sub

    Private Sub List1_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown

        If SettingF Or ExecutingF Then
            Exit Sub
        End If

        Me.Activate()
        List1.Select()

    End Sub
    Private Sub List1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles List1.SelectedIndexChanged

        If SettingF Or ExecutingF Then
            Exit Sub
        End If

        Dim k As Integer, p As Integer
        Dim n As Integer

        ' The index is turned into a 1-based row number. With no selection, SelectedIndex is -1,
        ' so k becomes 0.
        k = List1.SelectedIndex + 1

        p = CheckedP(k)

        n = CheckedW(k)

        ParaP = UsedParaP
        MenuNo = n
        JustifyNo = 3

        Call SetSBL()

        Call GetPara(ParaP)

        ' n selects the target: 1 uses TP and FormModifyT, 2 uses CP and FormModifyC, 3 uses FP
        ' and FormModifyF. Any other value only clears the arrays below.
        Select Case n
            Case 1
                Call JustExe(MenuNo, TP(p))

                FormExe.Close()

                If FormModifyT.LoadF = False Then
                    FormModifyT.Show()
                End If

                ' If the scroll bar already shows the target page, the table is redrawn directly.
                ' Otherwise, setting the zero-based combo index triggers the redisplay. For
                ' example, TP(p)=4 sets SelectedIndex to 3.
                If FormModifyT.VScroll1.Value = TP(p) Then
                    FormModifyT.DisplayTable(p)
                Else
                    FormModifyT.Combo1.SelectedIndex = TP(p) - 1 '再表示
                End If

            Case 2
                Call JustExe(MenuNo, CP(p))

                FormExe.Close()

                If FormModifyC.LoadF = False Then FormModifyC.Show()

                If FormModifyC.VScroll1.Value = CP(p) Then
                    FormModifyC.DisplayTable(p)
                Else
                    FormModifyC.Combo1.SelectedIndex = CP(p) - 1 '再表示
                End If

            Case 3
                Call JustExe(MenuNo, FP(p))

                FormExe.Close()

                If FormModifyF.LoadF = False Then FormModifyF.Show()

                If FormModifyF.VScroll1.Value = FP(p) Then
                    FormModifyF.DisplayTable(p)
                Else
                    FormModifyF.Combo1.SelectedIndex = FP(p) - 1 '再表示
                End If
        End Select

        ' MovedF and TableB are cleared after every jump, whichever branch ran.
        Array.Clear(MovedF, 0, MovedF.Length)
        Array.Clear(TableB, 0, TableB.Length)

    End Sub

End Class
