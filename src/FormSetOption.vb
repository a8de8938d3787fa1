' Lets the user toggle two startup options. The constructor copies the global TodayBaseF and
' CurrentBaseF into private fields, and Load shows them in check boxes. OK writes the checked
' states to settings under ProjectSubFolder but leaves the globals unchanged.
Option Strict Off
Option Explicit On
Partial Public Class FormSetOption
    Inherits System.Windows.Forms.Form

    Private TodayBaseF1 As Boolean
    Private CurrentBaseF1 As Boolean
    Private Sub SetOption_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        chkTodayBase.Checked = TodayBaseF1
        chkCurrentBase.Checked = CurrentBaseF1
    End Sub

    Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click

        TodayBaseF1 = chkTodayBase.Checked
        CurrentBaseF1 = chkCurrentBase.Checked

        ' CStr stores the Booleans as "True" or "False". The running session keeps its old values,
        ' as the message below says.
        SaveSetting(ProjectSubFolder, "Option", "TodayBaseF", CStr(TodayBaseF1))
        SaveSetting(ProjectSubFolder, "Option", "CurrentBaseF", CStr(CurrentBaseF1))

        MsgOkE("次回起動時から有効になります。")

        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click

        Me.Close()
    End Sub

    Public Sub New()
        MyBase.New()
        TodayBaseF1 = TodayBaseF
        CurrentBaseF1 = CurrentBaseF
        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
    End Sub
End Class
