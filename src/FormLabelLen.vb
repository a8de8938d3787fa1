Option Strict Off
Option Explicit On
Partial Public Class FormLabelLen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs LoadForm first, then fills the boxes from the current LenT, LenC, LenF and LenS and
    ''' puts the cursor in txtLenT.
    ''' </summary>
    Private Sub FormLabelLen_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Call LoadForm(Me)

        txtLenT.Text = CStr(LenT)
        txtLenC.Text = CStr(LenC)
        txtLenF.Text = CStr(LenF)
        txtLenS.Text = CStr(LenS)

        txtLenT.Select()

    End Sub

    Private Sub FormLabelLen_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            ' The help topic is named after the form's caption; a caption X opens "X.htm" in
            ' HelpFile.
            Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, Me.Text & ".htm")
        End If
    End Sub

    Private Sub FormLabelLen_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        ' Pairs with LoadForm in Load, and runs on OK and Cancel alike.
        SaveForm(Me)

    End Sub

    Private Sub btnDefault_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnDefault.Click

        ' Only the boxes change here; LenT to LenS keep their values until OK passes every check.
        txtLenT.Text = CStr(iLenT)
        txtLenC.Text = CStr(iLenC)
        txtLenF.Text = CStr(iLenF)
        txtLenS.Text = CStr(iLenS)

    End Sub

    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        Dim T, C, F, S As Integer

        ' Boxes are checked in the order T, C, F, S. The first bad one ends OK with nothing
        ' stored, so no length changes in part.
        If Not CheckLen(txtLenT, T) Then Exit Sub
        If Not CheckLen(txtLenC, C) Then Exit Sub
        If Not CheckLen(txtLenF, F) Then Exit Sub
        If Not CheckLen(txtLenS, S) Then Exit Sub

        ' Unchanged lengths leave the open windows as they are. SaveIni keeps the new ones at exit.
        If T <> LenT Or C <> LenC Or F <> LenF Or S <> LenS Then

            ' The globals are set before the three calls below.
            LenT = T
            LenC = C
            LenF = F
            LenS = S

            Call SetLabelLen()
            Call SetTTD()
            Call RefreshFormAll()

        End If

        ' Closing raises FormClosed, so SaveForm runs whether or not the lengths changed.
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Returns False, with a message and the box selected, when the text is not a length within
    ''' MinLenLabel..MaxLenLabel; a text that is not a number counts as 0.
    ''' </summary>
    Private Function CheckLen(ByVal Box As TextBox, ByRef N As Integer) As Boolean
        ' N is set even when False is returned, but btnOK_Click exits without using it.
        N = IVal(Box.Text)
        If N < MinLenLabel Or N > MaxLenLabel Then
            MsgOkE(ErrOutNum)
            Box.Select()
            Return False
        End If
        Return True
    End Function

End Class
