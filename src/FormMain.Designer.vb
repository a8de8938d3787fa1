Partial Class FormMain
    Inherits System.Windows.Forms.Form

    Public WithEvents MenuMain As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSetScreenFont As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSetKoma As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuToolSepa1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuDisplayToolBar As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MenuTool As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
    Public WithEvents tsbKeyRight As System.Windows.Forms.ToolStripButton
    Public WithEvents tsbKeyDown As System.Windows.Forms.ToolStripButton
    Public WithEvents tsbKeyStop As System.Windows.Forms.ToolStripButton
    Public WithEvents tsbUndo As System.Windows.Forms.ToolStripButton
    Public WithEvents tsbRedo As System.Windows.Forms.ToolStripButton
    Public WithEvents tsSepa2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents tsbBookMark As System.Windows.Forms.ToolStripButton
    Public WithEvents tsbRestore As System.Windows.Forms.ToolStripButton
    Public WithEvents tsbReplay As System.Windows.Forms.ToolStripButton
    Public WithEvents tsSepa3 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents tsbSetPara As System.Windows.Forms.ToolStripButton
    Public WithEvents Toolbar2 As System.Windows.Forms.ToolStrip
    Public WithEvents ImageList1 As System.Windows.Forms.ImageList
End Class
