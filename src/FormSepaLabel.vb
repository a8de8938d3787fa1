' Lets the user switch a separator mark on or off for each entry of one of three label lists,
' chosen by VBMy.LabelNo (1, 2 or 3). Loading copies that list's flags into the local Sepa array
' and shows each name behind a one-character mark. Toggles change only Sepa and the shown text. OK
' writes Sepa back to the matching VBMy array, and only when something changed.
Option Strict Off
Option Explicit On
Friend Class FormSepaLabel
    Inherits System.Windows.Forms.Form
    Public ChangeF As Boolean
    ''' <summary>
    ''' Mark prefixes indexed by a separator flag: 0 gives a full-width space, 1 gives the separator
    ''' mark. Flags must stay 0 or 1 to index this array.
    ''' </summary>
    Dim M() As String = {"　", "∟"}
    ''' <summary>
    ''' Working copy of the flags, 1-based to match the VBMy arrays. Slot 0 is never set, so it
    ''' stays 0.
    ''' </summary>
    Dim Sepa(300) As Integer
    Private Sub FormSepaLabel_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim I As Integer
        VBAll.LoadForm(Me, Nothing)
        List1.Font = VBMy.ScreenFont
        List1.Items.Clear()
        Select Case VBMy.LabelNo
            Case 1
                For I = 1 To VBMy.NT
                    ' For example, flag 1 and name "A" give the item "∟A".
                    List1.Items.Add(M(VBMy.TSepa(I)) & VBMy.TName(VBMy.TNo(I)))
                    Sepa(I) = VBMy.TSepa(I)
                Next I
            Case 2
                For I = 1 To VBMy.NC
                    List1.Items.Add(M(VBMy.CSepa(I)) & VBMy.CName(VBMy.CNo(I)))
                    Sepa(I) = VBMy.CSepa(I)
                Next I
            Case 3
                For I = 1 To VBMy.NF
                    List1.Items.Add(M(VBMy.FSepa(I)) & VBMy.FName(VBMy.FNo(I)))
                    Sepa(I) = VBMy.FSepa(I)
                Next I
        End Select
        If List1.Items.Count > 0 Then List1.SelectedIndex = 0
        List1.Select()
        ChangeF = False
        ' The caller sees OkF False unless OK is pressed after at least one toggle.
        VBMy.OkF = False
    End Sub

    Private Sub FormSepaLabel_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            ' The constant selector means only the Case 2 topic is ever shown.
            Select Case 2
                Case 1
                    Help.ShowHelp(FormMain, VBAll.HelpFile, HelpNavigator.Topic, "時間割の印刷.htm#区切り線の設定")
                Case 2
                    Help.ShowHelp(FormMain, VBAll.HelpFile, HelpNavigator.Topic, "印刷.htm#区切り線の設定")
            End Select
        End If
    End Sub

    Private Sub FormSepaLabel_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        VBAll.SaveForm(Me, Nothing)
    End Sub

    Private Sub List1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles List1.SelectedIndexChanged
        Dim N As Integer
        ' With no selection N is 0, and Sepa(0) is 0, so the button offers to set a separator.
        N = List1.SelectedIndex + 1
        If Sepa(N) = 0 Then
            btnSepa.Text = "区切り線の設定"
        Else
            btnSepa.Text = "区切り線の解除"
        End If
    End Sub

    Private Sub List1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles List1.DoubleClick
        SetSepa()
    End Sub

    Private Sub btnSepa_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSepa.Click
        SetSepa()
    End Sub

    Private Sub SetSepa()
        Dim N As Integer
        N = List1.SelectedIndex + 1
        ' An empty list has nothing to toggle.
        If N = 0 Then Exit Sub
        If Sepa(N) = 0 Then
            Sepa(N) = 1
        Else
            Sepa(N) = 0
        End If
        ' Mid from position 2 drops the old one-character mark before the new mark is added, so
        ' the name is kept.
        List1.Items.Item(N - 1) = M(Sepa(N)) & Mid(CStr(List1.Items.Item(N - 1)), 2)
        ' This flag is what lets btnOK_Click copy the flags back.
        ChangeF = True
    End Sub

    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        Dim I As Integer
        ' Unchanged flags are not copied back, and OkF stays False.
        If ChangeF Then
            Select Case VBMy.LabelNo
                Case 1
                    For I = 1 To VBMy.NT
                        VBMy.TSepa(I) = Sepa(I)
                    Next I
                Case 2
                    For I = 1 To VBMy.NC
                        VBMy.CSepa(I) = Sepa(I)
                    Next I
                Case 3
                    For I = 1 To VBMy.NF
                        VBMy.FSepa(I) = Sepa(I)
                    Next I
            End Select
            ' Set before Close. Unlike FormSelectDH, no closing handler here clears OkF.
            VBMy.OkF = True
        End If
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
