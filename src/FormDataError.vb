''' <summary>
''' An MDI child of the main form that lists data errors and jumps to the grid cell of one when it
''' is double-clicked. LoadF is set on Load and checked on close, so SaveForm runs only for a window
''' that was loaded. F1 opens the help topic named after the window caption.
''' </summary>
Friend Class FormDataError
    Inherits System.Windows.Forms.Form
    Public LoadF As Boolean

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.MdiParent = My.Forms.FormMain
        My.Forms.FormMain.Show()
    End Sub

    '********************************************************************************
    Private Sub FormDataError_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadForm(Me)
        List1.Font = ScreenFont
        LoadF = True
    End Sub
    Private Sub FormDataError_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim KeyCode As Integer = eventArgs.KeyCode

        If KeyCode = System.Windows.Forms.Keys.F1 Then
            'HELP
            Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, Me.Text & ".htm")
        End If
    End Sub
    Friend Sub FormDataError_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Mono closes at exit also an MDI child never shown, which holds no place to keep.
        If Not LoadF Then Exit Sub
        SaveForm(Me)
        LoadF = False
    End Sub
    Private Sub List1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles List1.DoubleClick
        Dim No As Integer
        Dim X As Integer

        ' SelectedIndex is zero-based, so adding one turns it into the one-based row of DataError.
        X = List1.SelectedIndex + 1
        If X <= 1000 Then
            ' DataError holds the form number in column 0 and the one-based grid row and column in
            ' columns 1 and 2.
            No = DataError(X, 0)
            SetTopRow(FormDataA(No).DataGridView1, DataError(X, 1))
            ' Grid rows and cells are zero-based, so row 5, column 3 selects Rows(4).Cells(2).
            FormDataA(No).DataGridView1.CurrentCell = FormDataA(No).DataGridView1.Rows(DataError(X, 1) - 1).Cells(DataError(X, 2) - 1)
            TTE.FormEditShow(No)
        Else
            ' Only the first 1000 entries can be jumped to; the message says there are too many
            ' data errors to jump.
            MsgOkE("データエラー数が多いためジャンプできません。")
        End If
    End Sub
End Class
