' Gives the main form's menu items event hookups and intercepts command keys, so that Ctrl+letter
' and Delete keystrokes run the edit menu's drop-down-opening handler before normal shortcut
' processing, but only while the edit menu is enabled and VBAll.TextF is False.
Partial Friend Class FormMain
    Inherits System.Windows.Forms.Form

    Public WithEvents pumUpKomaPush As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuVerify As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pumGPopUp As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pumGFix As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pumGNonFix As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pumGFlex As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pumGNonFlex As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pumGSuppress As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pumGNonSuppress As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuLabelAppend As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDataT As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDataC As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDataF As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDataS As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDataB As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDataR As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDataH As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuCleanUp As System.Windows.Forms.ToolStripMenuItem

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        If MenuEdit.Enabled = True And VBAll.TextF = False Then '//66
            Select Case keyData
                ' Keys values combine flag bits, so the range covers only Ctrl alone plus a
                ' letter: Control is &H20000 and A to Z are 65 to 90, giving &H20041 to &H2005A,
                ' while Ctrl+Shift+A (&H30041) falls outside it.
                Case Keys.Control Or Keys.A To Keys.Control Or Keys.Z, Keys.Delete
                    ' Runs with a new Object as sender and empty EventArgs, before the base call
                    ' dispatches the key.
                    MenuEdit_DropDownOpening(New Object(), New System.EventArgs())

                    Return MyBase.ProcessCmdKey(msg, keyData)
                Case Else
            End Select
        End If
        ' Reached by every other key and state, returning False without calling the base method.
        Return False
    End Function
End Class
