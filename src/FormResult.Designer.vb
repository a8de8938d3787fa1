Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class FormResult
    Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナで生成されたコード "
	'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーロードします。
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Windows フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer
    Public WithEvents List1 As System.Windows.Forms.ListBox
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container
    Me.List1 = New System.Windows.Forms.ListBox
    Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.pumResultMarking1 = New System.Windows.Forms.ToolStripMenuItem
    Me.pumResultMarking2 = New System.Windows.Forms.ToolStripMenuItem
    Me.pumResultMarking3 = New System.Windows.Forms.ToolStripMenuItem
    Me.pumResultMarking4 = New System.Windows.Forms.ToolStripMenuItem
    Me.pumResultMarking5 = New System.Windows.Forms.ToolStripMenuItem
    Me.pumResultMarking6 = New System.Windows.Forms.ToolStripMenuItem
    Me.ContextMenuStrip1.SuspendLayout()
    Me.SuspendLayout()
    '
    'List1
    '
    Me.List1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.List1.Location = New System.Drawing.Point(0, 0)
    Me.List1.Name = "List1"
    Me.List1.Size = New System.Drawing.Size(135, 277)
    Me.List1.TabIndex = 0
    '
    'ContextMenuStrip1
    '
    Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.pumResultMarking1, Me.pumResultMarking2, Me.pumResultMarking3, Me.pumResultMarking4, Me.pumResultMarking5, Me.pumResultMarking6})
    Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
    Me.ContextMenuStrip1.Size = New System.Drawing.Size(153, 158)
    '
    'pumResultMarking1
    '
    Me.pumResultMarking1.Name = "pumResultMarking1"
    Me.pumResultMarking1.Size = New System.Drawing.Size(152, 22)
    Me.pumResultMarking1.Tag = "1"
    Me.pumResultMarking1.Text = "◎"
    '
    'pumResultMarking2
    '
    Me.pumResultMarking2.Name = "pumResultMarking2"
    Me.pumResultMarking2.Size = New System.Drawing.Size(152, 22)
    Me.pumResultMarking2.Tag = "2"
    Me.pumResultMarking2.Text = "○"
    '
    'pumResultMarking3
    '
    Me.pumResultMarking3.Name = "pumResultMarking3"
    Me.pumResultMarking3.Size = New System.Drawing.Size(152, 22)
    Me.pumResultMarking3.Tag = "3"
    Me.pumResultMarking3.Text = "△"
    '
    'pumResultMarking4
    '
    Me.pumResultMarking4.Name = "pumResultMarking4"
    Me.pumResultMarking4.Size = New System.Drawing.Size(152, 22)
    Me.pumResultMarking4.Tag = "4"
    Me.pumResultMarking4.Text = "×"
    '
    'pumResultMarking5
    '
    Me.pumResultMarking5.Name = "pumResultMarking5"
    Me.pumResultMarking5.Size = New System.Drawing.Size(152, 22)
    Me.pumResultMarking5.Tag = "5"
    Me.pumResultMarking5.Text = "※"
    '
    'pumResultMarking6
    '
    Me.pumResultMarking6.Name = "pumResultMarking6"
    Me.pumResultMarking6.Size = New System.Drawing.Size(152, 22)
    Me.pumResultMarking6.Tag = "6"
    '
    'FormResult
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(135, 277)
    Me.Controls.Add(Me.List1)
    Me.KeyPreview = True
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "FormResult"
    Me.Text = "適正化の結果"
    Me.ContextMenuStrip1.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents pumResultMarking1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pumResultMarking2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pumResultMarking3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pumResultMarking4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pumResultMarking5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pumResultMarking6 As System.Windows.Forms.ToolStripMenuItem
#End Region 
End Class
