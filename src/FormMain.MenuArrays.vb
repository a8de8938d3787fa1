' Declares part of the main Windows Forms window: its constructor, its disposal, the menu items
' for the File, Edit, View and Process menus, and several arrays of labels, menu items and
' integers. WithEvents on each menu field lets handlers in other parts of the class bind to its
' events with Handles clauses. The constructor must finish InitializeComponent before any code
' reads these controls. Option Strict Off allows late binding and implicit narrowing conversions
' across the class.
Option Strict Off
Option Explicit On
Partial Friend Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' DebuggerNonUserCode makes the debugger step over this constructor.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is True only when called through Dispose(), so owned components are released
        ' then and not during finalization.
        If Disposing Then
            ' The Nothing check skips disposal when components was never assigned.
            If Not components Is Nothing Then components.Dispose()
        End If
        ' The base form must always be disposed, whichever path is taken above.
        MyBase.Dispose(Disposing)
    End Sub

#Region "Menuitem"
#Region "   File"
    ''' <summary>
    ''' Separators here and below only split the menu into groups and raise no commands.
    ''' </summary>
    Public WithEvents mnuReLoad As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tssFile1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tssFile2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuPrintTableT As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPrintTableC As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPrintChangedList As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tssPrint1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuPrintData As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tssPrint2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuPrintJisuuWeek As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPrintJisuuT As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPrintJisuuC As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPrint As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEnd As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MenuFile As System.Windows.Forms.ToolStripMenuItem
#End Region
#Region "   Edit"
    Public WithEvents mnuUndo As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuRedo As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEditSepa1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuBookMark As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuRestore As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuReplay As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEraseProcess As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEditSepa2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents MenuEdit As System.Windows.Forms.ToolStripMenuItem
#End Region
#Region "    View"
    Public WithEvents mnuTableT As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuTableC As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuTableF As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuViewSepa1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuUpKoma As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuViewSepa2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuLabelT As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuLabelC As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuLabelF As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MenuView As System.Windows.Forms.ToolStripMenuItem
#End Region
#Region "    Process"
#Region "    Main"
    Public WithEvents mnuAutoKan As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuManualKan As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tssMain0 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuSetPara As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tssMain2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuAppendData As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuMakeKoma As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tssMain3 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuSetFileName As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSetPlan As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuKanN As System.Windows.Forms.ToolStripMenuItem
#End Region
#End Region
#End Region
#Region "その他の配列"
    ''' <summary>
    ''' Holds 37 labels, indices 0 to 36; entries 0, 27, 29 and 30 are empty, and some labels
    ''' repeat, such as 25 and 31 or 34 and 36, so a label does not identify a single index.
    ''' </summary>
    Public WA() As String = {"", "入力", "切り取り", "貼り付け", "下へ複写", "削除", "行切取削除", "行挿入貼付", "行順次挿入", "行挿入", "行削除", "移動", "代入", "手代入", "引き抜き", "固定", "固定解除", "半固定", "半固定解除", "禁止", "禁止解除", "不在", "不在解除", "監督", "監督解除", "コマ複製", "コマ廃棄", "", "コマ貼り付け", "", "", "コマ複製", "コマ廃棄", "コマ修正", "コマ追加", "時限追加", "コマ追加"}
    ''' <summary>
    ''' A VB bound of 7 gives eight slots, 0 to 7; each slot is Nothing until assigned.
    ''' </summary>
    Public MenuDo(7) As ToolStripMenuItem
    ''' <summary>
    ''' Bound 8 gives nine slots, 0 to 8.
    ''' </summary>
    Public MenuParaModify(8) As ToolStripMenuItem
    ''' <summary>
    ''' Bound 22 gives 23 slots, 0 to 22.
    ''' </summary>
    Public mnuModify(22) As ToolStripMenuItem
    ''' <summary>
    ''' Bound 200 gives 201 integers, 0 to 200, all starting at zero.
    ''' </summary>
    Public TPos(200) As Integer
    ''' <summary>
    ''' Bound 100 gives 101 integers, 0 to 100, all starting at zero.
    ''' </summary>
    Public CPos(100) As Integer
#End Region
End Class
