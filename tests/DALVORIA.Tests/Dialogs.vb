Imports System.Reflection

''' <summary>
''' Answers the program's modal windows while a test runs: a message box is recorded in Messages
''' and answered with the next of Answers (else OK or Yes); any other modal form is handed to
''' the next of Handlers (else cancelled).
''' </summary>
Public Module Dialogs
    Public Messages As New List(Of String)
    Public Answers As New Queue(Of DialogResult)
    Public Handlers As New Queue(Of Action(Of Form))
    Private ReadOnly Seen As New HashSet(Of Form)
    Private WithEvents Poll As Timer

    Sub StartDialogs()
        If Poll IsNot Nothing Then Exit Sub
        Poll = New Timer With {.Interval = 30}
        Poll.Start()
    End Sub

    Sub ClearDialogs()
        Messages.Clear() : Answers.Clear() : Handlers.Clear()
    End Sub

    Function LastMessage() As String
        If Messages.Count = 0 Then Return ""
        Return Messages(Messages.Count - 1)
    End Function

    Private Sub Poll_Tick(sender As Object, e As EventArgs) Handles Poll.Tick
        For Each F As Form In Application.OpenForms.Cast(Of Form).ToList
            If Not F.Visible OrElse Not F.Modal OrElse Seen.Contains(F) Then Continue For
            Seen.Add(F)
            ' The program shows the same form object again, so it is forgotten once hidden.
            Dim Forget As EventHandler = Nothing
            Forget = Sub(S, A)
                         If F.Visible Then Exit Sub
                         Seen.Remove(F)
                         RemoveHandler F.VisibleChanged, Forget
                     End Sub
            AddHandler F.VisibleChanged, Forget
            Dim T As FieldInfo = F.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If T IsNot Nothing Then
                Messages.Add(CStr(T.GetValue(F)))
                Dim B = CType(F.GetType.GetField("msgbox_buttons", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(F), MessageBoxButtons)
                If Answers.Count > 0 Then
                    F.DialogResult = Answers.Dequeue
                ElseIf B = MessageBoxButtons.YesNo Or B = MessageBoxButtons.YesNoCancel Then
                    F.DialogResult = DialogResult.Yes
                Else
                    F.DialogResult = DialogResult.OK
                End If
            ElseIf Handlers.Count > 0 Then
                ' Posted, not run here: the timer does not tick again while its handler runs.
                Dim H As Action(Of Form) = Handlers.Dequeue()
                F.BeginInvoke(Sub() H(F))
            Else
                Messages.Add("(" & F.Name & ")")
                F.Close()
            End If
        Next
    End Sub
End Module
