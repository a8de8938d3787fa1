' Declares part of the main Windows Forms window as a designer-generated partial class: menu
' items, separators and one context menu, each held in a WithEvents field so that methods of the
' class can bind their events with Handles clauses. Option Strict Off allows late binding and
' implicit narrowing conversions throughout this file.
Option Strict Off
Option Explicit On


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class FormMain
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuStartNendo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStartJisuu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tssMain1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSetJigenmei As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Assigning a new object to a WithEvents field such as this one detaches its Handles-bound
    ''' handlers from the old object and attaches them to the new one.
    ''' </summary>
    Friend WithEvents ContextMenuStripG As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents pumGFuzai As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pumGNonFuzai As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pumGNonKantoku As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLoad As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Despite its prefix, tsbPrintKanN is typed as a ToolStripMenuItem, the same as mnuPrintKanN
    ''' below it.
    ''' </summary>
    Friend WithEvents tsbPrintKanN As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrintKanN As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAddJigen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMoveJigen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuJigenCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuJigenCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuJigenPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuLabelChange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuChangeDH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAutoPass As System.Windows.Forms.ToolStripMenuItem

    '=========================================================

    Dim WinPath As String
    ''' <summary>
    ''' Dim at class level makes this a private field; NForm starts at zero until assigned.
    ''' </summary>
    Dim NForm As Integer



    '=========================================================

End Class
