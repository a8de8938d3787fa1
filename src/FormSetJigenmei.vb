' Edits the list of hour names. On load the form puts HourNameX into a text box. OK validates a
' changed text with CheckHourName, stores it in HourNameX, passes it to SetHourName and sets
' ChangedF. An unchanged text or Cancel just closes the form. Window placement is restored on load
' and saved on close through VBAll.
Option Strict Off
Option Explicit On
Partial Public Class FormSetJigenmei
    Inherits System.Windows.Forms.Form

    Public ChangedF As Boolean

    Private Sub FormSetJigenmei_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        VBAll.LoadForm(Me)

        txtHour.Text = HourNameX
        txtHour.Select()

        ' Reset on every load, so ChangedF reports only an edit made during this showing of the
        ' form.
        ChangedF = False
    End Sub

    '***************************************************************
    '   リサイズ処理
    '***************************************************************
    Private Sub FormSetJigenmei_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        ' Keeps the text box's right edge lined up with the Cancel button's right edge as the form
        ' is resized.
        txtHour.Width = btnCancel.Right - txtHour.Left
    End Sub

    Private Sub FormSetJigenmei_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            ' The help page name comes from the form's caption, so the caption must match a topic
            ' page in HelpFile.
            Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, Me.Text & ".htm")
        End If
    End Sub

    Private Sub FormSetJigenmei_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        VBAll.SaveForm(Me)
    End Sub

    '***************************************************************
    '   ボタンの処理
    '***************************************************************
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim S As String

        S = txtHour.Text

        ' If the text is unchanged, validation is skipped and ChangedF stays False.
        If S <> HourNameX Then
            If Not CheckHourName(S) Then   'チェック
                txtHour.Select()
                Exit Sub
            End If

            HourNameX = S                   '書類上の名を設定
            SetHourName(HourNameX)          'TimeTable上のHour名を設定
            ChangedF = True
        End If

        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click

        Me.Close()
    End Sub
    ''' <summary>
    ''' Splits W on commas and returns True once ten names pass. Each name must be one character, or
    ''' two characters that take two Shift_JIS bytes. Names after the tenth are never checked.
    ''' </summary>
    Private Function CheckHourName(ByVal W As String) As Boolean
        Dim BC As Integer
        Dim D As Integer
        Dim SS1 As String
        Const MSG71 As String = "時限名は漢字１文字か半角２文字以下でなければなりません。"
        Const MSG72 As String = "時限名が足りません。"

        ' The appended comma ends the last name, so InStr always finds one. An empty input or a
        ' doubled comma gives an empty name, which fails with MSG71.
        W = W & ","
        D = Len(W)
        Dim C As Integer = 0

        Dim B As Integer = 1
        Dim K As Integer
        Do
            K = InStr(B, W, ",") '次の,を捜す
            SS1 = Mid(W, B, K - B)          '時限名候補を切り出す
            Select Case Len(SS1)
                Case 1
                    '漢字なら合格
                    C = C + 1
                    B = K + 1                                   '次の,の次から検索する
                Case 2
                    BC = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(SS1)
                    If BC = 2 Then
                        C = C + 1
                        B = K + 1
                    Else
                        MsgOkE(MSG71)
                        Return False
                    End If
                'Case 0,3以上はエラー
                Case Else
                    MsgOkE(MSG71)
                    Return False
            End Select

        Loop Until C = 10 Or B > D

        ' For example, "1,2,3,4,5,6,7,8,9" leaves the loop with B past D and C = 9, so MSG72 is
        ' shown.
        If C < 10 Then
            MsgOkE(MSG72)
            Return False
        Else
            Return True
        End If
    End Function
End Class
